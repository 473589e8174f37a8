Imports Sudoku

Public Class JobTests
    Implements IDisposable

    Private ReadOnly form As Form1 = Shown()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsIconMenusAndEmptyGrid()
        Assert.Equal("Sudoku solver 2.0", form.Text)
        Assert.NotNull(form.Icon)
        Assert.Equal({"Command", "Operation", "About"}, form.MainMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Assert.Equal("", form.Labels(x, y).Text)
                Assert.Same(form, form.Labels(x, y).Parent)
            Next
        Next
    End Sub
End Class
