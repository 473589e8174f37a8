''' <summary>
''' A Windows Forms Sudoku board that builds a 9×9 grid of labels at load, lets the user select a
''' cell and type digits that are checked against its row, column and 3×3 box, and solves the puzzle
''' by recursive backtracking. Initialize copies the label texts into the Number grid and Count
''' fills each empty cell's candidate flags; Execute then fills the cell with the fewest candidates,
''' recurses, and undoes the placement on failure. Each placement is pushed on Stack at Pointer, so
''' after a successful search Stack(1..Unknown) holds the fill order that the step-by-step menu item
''' replays. NowX and NowY carry the selected cell between the click and key handlers.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Execute sets this once every empty cell holds a value, and each recursion level checks it
    ''' after its inner call so the search unwinds without undoing the finished grid.
    ''' </summary>
    Public Success As Boolean = False
    Public Counter As Integer
    Public TimerM As Integer
    Public TimerS As Integer
    ''' <summary>
    ''' Initialize resets this to 81 and subtracts one per given digit, so it is the number of cells
    ''' Execute must fill; 0 means the grid was already full.
    ''' </summary>
    Public Unknown As Short = 81

    ''' <summary>
    ''' One grid cell: Possible(1..9) flags the digits still allowed, PossNum counts the True flags,
    ''' Value is 0 while empty, and Stable marks a digit the user entered before solving.
    ''' </summary>
    Structure Node
        Dim Possible() As Boolean
        Dim Stable As Boolean
        Dim PossNum As Short
        Dim Value As Short
        Dim Order As Short
    End Structure
    Structure Pol
        Dim x As Short
        Dim y As Short
    End Structure
    ''' <summary>
    ''' Both grids are indexed 1 to 9 and row and column 0 stay unused; x is the column (label Left)
    ''' and y the row (label Top).
    ''' </summary>
    Public Number(9, 9) As Node
    Public Labels(9, 9) As Label
    ''' <summary>
    ''' Stack(Pointer) is the cell placed at search depth Pointer; a backtrack lowers Pointer so the
    ''' next placement overwrites the abandoned entry.
    ''' </summary>
    Public Stack(81) As Pol
    Public Pointer As Short = 0
    ''' <summary>
    ''' A zero in either coordinate means no cell is selected, which is why the handlers test NowX *
    ''' NowY.
    ''' </summary>
    Public NowX As Short
    Public NowY As Short
    Public Now As Short
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Have a confirmation when closing the form.
        e.Cancel = (MsgBox("Are you sure to exit？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exit") = MsgBoxResult.No)
    End Sub


    Private Sub Form1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If (NowX * NowY <> 0) And (e.KeyChar >= "0") And (e.KeyChar <= "9") Then
            'Detect whether the input digit is correct
            Dim [Continue] As Boolean = True
            Dim Counter As Integer
            For Counter = 1 To 9
                ' Covers the selected cell too, so a digit equal to its current text also counts
                ' as a clash; the check below uses that to skip the flash.
                If ((Labels(NowX, Counter).Text = e.KeyChar) Or (Labels(Counter, NowY).Text = e.KeyChar)) Then
                    [Continue] = False
                End If
            Next Counter
            ' Same box bounds as in Count, for example NowX = 7 gives columns 7 to 9.
            For i As Integer = ((NowX + 2) \ 3) * 3 - 2 To ((NowX + 2) \ 3) * 3
                For Counter = ((NowY + 2) \ 3) * 3 - 2 To ((NowY + 2) \ 3) * 3
                    If ((Labels(i, Counter).Text = e.KeyChar) And ((i <> NowX) Or (Counter <> NowY))) Then
                        [Continue] = False
                    End If
                Next Counter
            Next i
            If [Continue] Then
                Labels(NowX, NowY).BackColor = System.Drawing.Color.Transparent
                Labels(NowX, NowY).Text = e.KeyChar
                NowX = 0
                NowY = 0
            Else
                ' A clash only with the cell's own digit leaves it unchanged; any real clash
                ' flashes red and returns to blue, keeping the cell selected.
                If Labels(NowX, NowY).Text <> e.KeyChar Then
                    Labels(NowX, NowY).BackColor = System.Drawing.Color.Red
                    ' Paints the red colour before Sleep blocks the UI thread for half a second.
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    Labels(NowX, NowY).BackColor = System.Drawing.Color.Blue
                End If
            End If
        ElseIf (e.KeyChar = vbBack) And (NowX * NowY <> 0) Then
            Labels(NowX, NowY).BackColor = System.Drawing.Color.Transparent
            Labels(NowX, NowY).Text = ""
            NowX = 0
            NowY = 0
        End If
    End Sub


    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NowX = 0
        NowY = 0
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Labels(x, y) = New Label
                ' Str gives a leading space, so Right(..., 1) keeps the single digit; cell (4, 7)
                ' is named "SDlabel47", which Labels_Click parses back.
                Labels(x, y).Name = "SDlabel" & Microsoft.VisualBasic.Right(Str(x), 1) &
                                Microsoft.VisualBasic.Right(Str(y), 1)
                Labels(x, y).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                Labels(x, y).Width = 25
                Labels(x, y).Height = 25
                ' The 24-pixel step with 25-pixel labels overlaps borders by one pixel, and each
                ' box adds 2 pixels: x = 3 gives 77, x = 4 gives 5 + 96 + 2 = 103.
                Labels(x, y).Left = 5 + x * 24 + ((x - 1) \ 3) * 2
                Labels(x, y).Top = 20 + y * 24 + ((y - 1) \ 3) * 2
                Labels(x, y).BorderStyle = BorderStyle.FixedSingle
                Labels(x, y).Text = ""
                Controls.Add(Labels(x, y))
                AddHandler Labels(x, y).Click, AddressOf Labels_Click
            Next y
        Next x
    End Sub

    Private Sub Labels_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If NowX * NowY Then
            Labels(NowX, NowY).BackColor = System.Drawing.Color.Transparent
        End If
        CType(sender, Label).BackColor = System.Drawing.Color.Blue
        ' The last character of the name is y and the one before it is x, matching the naming in
        ' Form1_Load.
        NowY = Val(Microsoft.VisualBasic.Right(CType(sender, Label).Name, 1))
        NowX = Val(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(CType(sender, Label).Name, 2), 1))
    End Sub

    Private Sub 退出ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 退出ToolStripMenuItem.Click
        ' End stops the program at once, so this is the only confirmation on this path.
        If MsgBox("Are you sure to exit？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exit") = MsgBoxResult.Yes Then
            End
        End If
    End Sub

    ''' <summary>
    ''' Hides the step-by-step item, because Stack no longer matches the blanked grid.
    ''' </summary>
    Private Sub ClearSudokuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearSudokuToolStripMenuItem.Click
        提示下一步ToolStripMenuItem.Visible = False
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Labels(x, y).BackColor = System.Drawing.Color.Transparent
                Labels(x, y).Text = ""
            Next y
        Next x
        NowX = 0
        NowY = 0
    End Sub

    Private Sub 关于ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于ToolStripMenuItem.Click
        MsgBox("   Sudoku solver 2.0" & vbLf & vbLf & "        Jordan Blake", MsgBoxStyle.Information, "About")
    End Sub


    ''' <summary>
    ''' Must run before Count and Execute: it rebuilds Number from the label texts and resets the
    ''' search state; Val("") is 0, so blank labels become unknown cells.
    ''' </summary>
    Private Sub Initialize()
        Success = False
        Pointer = 0
        Unknown = 81
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                If Val(Labels(x, y).Text) = 0 Then
                    ' ReDim gives a fresh 0..9 array of False flags; index 0 is never used.
                    ReDim Number(x, y).Possible(9)
                    Number(x, y).Stable = False
                    Number(x, y).Value = 0
                    Number(x, y).PossNum = 0
                Else
                    ReDim Number(x, y).Possible(9)
                    Number(x, y).Value = Val(Labels(x, y).Text)
                    Number(x, y).Stable = True
                    Unknown -= 1
                End If
            Next
        Next
        提示下一步ToolStripMenuItem.Text = "Step by step"
    End Sub


    ''' <summary>
    ''' Recomputes one unstable cell's candidates from every nonzero Value in its row, column and
    ''' box, so digits placed by the search count as well as given ones.
    ''' </summary>
    Private Sub Count(ByVal x As Short, ByVal y As Short)
        If Number(x, y).Stable Then
            Exit Sub
        End If
        Dim i As Integer
        For i = 1 To 9
            Number(x, y).Possible(i) = True
        Next
        For i = 1 To 9
            If Number(x, i).Value Then
                Number(x, y).Possible(Number(x, i).Value) = False
            End If
            If Number(i, y).Value Then
                Number(x, y).Possible(Number(i, y).Value) = False
            End If
        Next
        ' Box bounds: for n = 5, ((5 + 2) \ 3) * 3 = 6, so the range is 4 to 6.
        For a As Integer = ((x + 2) \ 3) * 3 - 2 To ((x + 2) \ 3) * 3
            For b As Integer = ((y + 2) \ 3) * 3 - 2 To ((y + 2) \ 3) * 3
                If Number(a, b).Value And ((a <> x) Or (b <> y)) Then
                    Number(x, y).Possible(Number(a, b).Value) = False
                End If
            Next
        Next
        Number(x, y).PossNum = 0
        For i = 1 To 9
            If Number(x, y).Possible(i) Then
                Number(x, y).PossNum += 1
            End If
        Next
    End Sub

    Private Sub TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Initialize()
        Count(5, 5)
        MsgBox(Number(5, 5).PossNum)
    End Sub

    ''' <summary>
    ''' Each call fills one cell, so depth equals Pointer; it returns with Success True or with the
    ''' grid and candidate counts restored to how it found them.
    ''' </summary>
    Public Sub Execute()
        If Pointer >= Unknown Then
            Success = True
            Exit Sub
        End If
        '寻找最不确定位置(记录最不确定位置便于回溯)
        Dim i As Integer
        Dim j As Integer
        ' Starts above the maximum of 9, so the first empty cell always wins; a count of 1 cannot
        ' be beaten and ends the inner scan early.
        Dim k As Integer = 10 '记录当前最小的PossNum
        Dim x As Short
        Dim y As Short
        For i = 1 To 9
            For j = 1 To 9
                If k = 1 Then
                    Exit For
                End If
                ' Value = 0 excludes given and already placed cells; a cell with PossNum 0 is
                ' picked ahead of all others, its candidate loop does nothing, and the dead end is
                ' found at once.
                If (Number(i, j).PossNum < k) And (Number(i, j).Value = 0) Then
                    x = i
                    y = j
                    k = Number(i, j).PossNum
                End If
            Next
        Next
        Pointer += 1
        Stack(Pointer).x = x
        Stack(Pointer).y = y
        For i = 1 To 9
            If Number(x, y).Possible(i) Then
                Number(x, y).Value = i
                Labels(x, y).Text = i
                Application.DoEvents()
                ' With m = y this also recounts the cell itself with i excluded; the flags above i
                ' are unchanged because deeper calls restore their cells before returning.
                For m As Integer = 1 To 9
                    Count(x, m)
                    Count(m, y)
                Next m
                For a As Integer = ((x + 2) \ 3) * 3 - 2 To ((x + 2) \ 3) * 3
                    For b As Integer = ((y + 2) \ 3) * 3 - 2 To ((y + 2) \ 3) * 3
                        If (a <> x) Or (b <> y) Then
                            Count(a, b)
                        End If
                    Next
                Next
                ' Neighbours now have the candidate counts that reflect value i, so the next level
                ' picks its cell from the updated grid.
                Execute()
                If Success Then
                    Exit Sub
                End If
            End If
        Next i
        ' No candidate led to a solution, so pop this cell, reset it to 0 and blank its label. Its
        ' row, column and box are recounted so their candidate lists match the grid again before
        ' the caller tries its next value.
        Pointer -= 1
        Number(x, y).Value = 0
        Labels(x, y).Text = ""
        For i = 1 To 9
            Count(x, i)
            Count(i, y)
        Next
        For a As Integer = ((x + 2) \ 3) * 3 - 2 To ((x + 2) \ 3) * 3
            For b As Integer = ((y + 2) \ 3) * 3 - 2 To ((y + 2) \ 3) * 3
                If (a <> x) Or (b <> y) Then
                    Count(a, b)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Count skips Stable cells on its own, so only empty cells get candidate flags before the
    ''' search.
    ''' </summary>
    Private Sub 显示答案ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 显示答案ToolStripMenuItem.Click
        Initialize()
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                If Number(x, y).Stable = False Then
                    Count(x, y)
                End If
            Next
        Next
        ' Execute calls DoEvents, so the items that reset the grid or the search stay off meanwhile.
        显示答案ToolStripMenuItem.Enabled = False
        提示下一步ToolStripMenuItem.Enabled = False
        ClearSudokuToolStripMenuItem.Enabled = False
        ClearAnswersToolStripMenuItem.Enabled = False
        Execute()
        显示答案ToolStripMenuItem.Enabled = True
        提示下一步ToolStripMenuItem.Enabled = True
        ClearSudokuToolStripMenuItem.Enabled = True
        ClearAnswersToolStripMenuItem.Enabled = True
        If Success = False Then
            MsgBox("Sorry, this sudoku has no solution. Please check and try again", MsgBoxStyle.Exclamation, "Error")
        Else
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    ' Number holds every value on success; only solved cells turn green, and
                    ' Pointer is reset so the step replay starts from Stack(1).
                    Labels(x, y).Text = Number(x, y).Value
                    If Not Number(x, y).Stable Then
                        Labels(x, y).BackColor = System.Drawing.Color.Green
                    End If
                    提示下一步ToolStripMenuItem.Visible = True
                    Pointer = 0
                Next
            Next
        End If
    End Sub

    Private Sub 提示下一步ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 提示下一步ToolStripMenuItem.Click
        ' Initialize sets this text, so only the first click after a solve blanks the solved cells
        ' and the relabel keeps later clicks from doing it again.
        If 提示下一步ToolStripMenuItem.Text = "Step by step" Then
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    Labels(x, y).BackColor = System.Drawing.Color.Transparent
                    If Number(x, y).Stable = False Then
                        Labels(x, y).Text = ""
                    End If
                Next
            Next
            提示下一步ToolStripMenuItem.Text = "Show next step"
        End If
        Pointer += 1
        ' Pointer keeps growing on further clicks, so every click after the last step shows the
        ' message; the Unknown > 0 guard avoids Stack(0), which is never filled.
        If Pointer > Unknown Then
            If Unknown > 0 Then
                Labels(Stack(Unknown).x, Stack(Unknown).y).BackColor = System.Drawing.Color.Transparent
            End If
            MsgBox("All steps have been displayed", MsgBoxStyle.Information, "notification")
        Else
            If Pointer > 1 Then
                Labels(Stack(Pointer - 1).x, Stack(Pointer - 1).y).BackColor = System.Drawing.Color.Transparent
            End If
            Labels(Stack(Pointer).x, Stack(Pointer).y).Text = Number(Stack(Pointer).x, Stack(Pointer).y).Value
            Labels(Stack(Pointer).x, Stack(Pointer).y).BackColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Only label texts are blanked; Number keeps the solved values until Initialize reads the
    ''' labels again.
    ''' </summary>
    Private Sub ClearAnswersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAnswersToolStripMenuItem.Click
        Success = False
        Pointer = 0
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Labels(x, y).BackColor = System.Drawing.Color.Transparent
                If Number(x, y).Stable = False Then
                    Labels(x, y).Text = ""
                End If
            Next
        Next
    End Sub
End Class
