' Drives Form1 as a user does: clicks, key presses, menu items, and the answer to a message box.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module UI
    Public Function Shown() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function

    Private Sub Raise(target As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Public Sub Click(cell As Control)
        Raise(cell, "OnClick", EventArgs.Empty)
    End Sub

    Public Sub Press(form As Form, key As Char)
        Raise(form, "OnKeyPress", New KeyPressEventArgs(key))
    End Sub

    ' The i-th cell, counting row by row from 0.
    Public Function Cell(form As Form1, i As Integer) As Label
        Return form.Labels(i Mod 9 + 1, i \ 9 + 1)
    End Function

    ' Types puzzle, 81 digits row by row with 0 or . for an empty cell, into its cells.
    Public Sub Enter(form As Form1, puzzle As String)
        For i As Integer = 0 To 80
            If puzzle(i) <> "0"c AndAlso puzzle(i) <> "."c Then
                Click(Cell(form, i))
                Press(form, puzzle(i))
            End If
        Next
    End Sub

    Public Function Item(form As Form, menu As String, text As String) As ToolStripMenuItem
        Dim top As ToolStripMenuItem = form.MainMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = menu)
        Return If(text Is Nothing, top, top.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = text))
    End Function

    ' Runs action; a message box that comes meanwhile is answered with the button named reply.
    ' Returns the box's caption, or Nothing when no box came.
    Public Function Answer(reply As String, action As Action) As String
        Dim caption As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If TypeOf box IsNot Form1 Then
                        timer.Stop()
                        caption = box.Text
                        Dim button = box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = reply)
                        If button Is Nothing Then box.Close() Else button.PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return caption
    End Function
End Module
