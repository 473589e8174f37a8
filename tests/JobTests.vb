''' <summary>
''' Tests a Sudoku form by driving it as a user would and checking each cell label's text and
''' colour, with rows, columns and boxes indexed 1 to 9. Cells are filled with simulated clicks and
''' key presses, and menu items are invoked by their captions. Any message box that appears is
''' answered by a timer, and the test reads its caption. xUnit builds a new instance for each test,
''' so every test gets its own shown form, which Dispose releases afterwards.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ' The solver needs guesses here, and backs out of wrong ones 23 times.
    Const Hard As String = "800703000003682000005490080004007096000800000007069000021000308008500007090008002"

    Private ReadOnly form As Form1 = Shown()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the caption of the message box answered with OK during the calculation, or Nothing
    ''' when no box appeared; the unsolvable puzzle yields "Error".
    ''' </summary>
    Private Function Solve() As String
        Return Answer("OK", Sub() Item(form, "Operation", "Calculate answer").PerformClick())
    End Function

    <Fact>
    Public Sub StartShowsIconMenusAndEmptyGridWithBoxGaps()
        Assert.Equal("Sudoku solver 2.0", form.Text)
        Assert.NotNull(form.Icon)
        Assert.Equal({"Command", "Operation", "About"}, form.MainMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Assert.Equal("", form.Labels(x, y).Text)
                Assert.Same(form, form.Labels(x, y).Parent)
            Next
        Next
        For n As Integer = 2 To 9
            ' Neighbouring labels inside a box are 24 pixels apart, and crossing into a new box
            ' adds 2. For example, n = 4 gives 4 Mod 3 = 1, so labels 3 and 4 are 26 apart.
            Dim gap As Integer = If(n Mod 3 = 1, 26, 24)
            Assert.Equal(gap, form.Labels(n, 1).Left - form.Labels(n - 1, 1).Left)
            Assert.Equal(gap, form.Labels(1, n).Top - form.Labels(1, n - 1).Top)
        Next
    End Sub

    <Fact>
    Public Sub EnterDigitLandsUnlessRowColumnOrBoxHoldsIt()
        Click(form.Labels(2, 2))
        Press(form, "5"c)
        Assert.Equal("5", form.Labels(2, 2).Text)
        Assert.Equal(Color.Transparent, form.Labels(2, 2).BackColor)
        ' Each of these cells conflicts with the 5 at (2,2): (9,2) shares its row, (2,9) its
        ' column and (3,3) its box. The digit is refused, but the cell still stays selected in
        ' blue.
        For Each square In {form.Labels(9, 2), form.Labels(2, 9), form.Labels(3, 3)}
            Click(square)
            Press(form, "5"c)
            Assert.Equal("", square.Text)
            Assert.Equal(Color.Blue, square.BackColor)
        Next
        ' Typing the same digit into the cell that already holds it is accepted. Backspace,
        ' ChrW(8), then empties the cell and deselects it.
        Click(form.Labels(2, 2))
        Press(form, "5"c)
        Assert.Equal("5", form.Labels(2, 2).Text)
        Assert.Equal(Color.Blue, form.Labels(2, 2).BackColor)
        Press(form, ChrW(8))
        Assert.Equal("", form.Labels(2, 2).Text)
        Assert.Equal(Color.Transparent, form.Labels(2, 2).BackColor)
    End Sub

    <Fact>
    Public Sub CalculateAnswerSolvesAndColoursSolverDigits()
        Enter(form, Hard)
        ' A click on Clear answers while the search runs must not reset it.
        Dim meanwhile As New Timer With {.Interval = 1}
        AddHandler meanwhile.Tick, Sub()
                                       meanwhile.Stop()
                                       Item(form, "Command", "Clear answers").PerformClick()
                                   End Sub
        meanwhile.Start()
        Assert.Null(Solve())
        Dim digits = Enumerable.Range(1, 9).Select(Function(d) d.ToString())
        For m As Integer = 1 To 9
            Dim n = m
            Dim row = Enumerable.Range(1, 9).Select(Function(x) form.Labels(x, n).Text)
            Dim column = Enumerable.Range(1, 9).Select(Function(y) form.Labels(n, y).Text)
            ' The box number n selects box column (n - 1) Mod 3 and box row (n - 1) \ 3, and i
            ' walks three cells across each row. For example, n = 5 covers (4,4) through (6,6).
            Dim box = Enumerable.Range(0, 9).Select(Function(i) form.Labels(((n - 1) Mod 3) * 3 + i Mod 3 + 1, ((n - 1) \ 3) * 3 + i \ 3 + 1).Text)
            ' Sorting the texts and comparing them with "1".."9" shows that each digit appears
            ' exactly once.
            Assert.Equal(digits, row.OrderBy(Function(d) d))
            Assert.Equal(digits, column.OrderBy(Function(d) d))
            Assert.Equal(digits, box.OrderBy(Function(d) d))
        Next
        For i As Integer = 0 To 80
            Dim square = Cell(form, i)
            If Hard(i) <> "0"c Then Assert.Equal(Hard(i).ToString(), square.Text)
            ' Given digits keep a transparent background, while cells filled by the solver turn
            ' green.
            Assert.Equal(If(Hard(i) = "0"c, Color.Green, Color.Transparent), square.BackColor)
        Next
        Assert.True(Item(form, "Operation", "Step by step").Available)
    End Sub

    <Fact>
    Public Sub CalculateAnswerWithoutSolutionSaysSoAndLeavesNoGuesses()
        ' Both empty cells of the first row can only take 9, so the search guesses one, then fails.
        Dim puzzle As String = "1234567.." & "........8" & New String("."c, 63)
        Enter(form, puzzle)
        Assert.Equal("Error", Solve())
        ' After the failed search every cell is back as entered, so no guessed 9 remains.
        For i As Integer = 0 To 80
            Assert.Equal(If(puzzle(i) = "."c, "", puzzle(i).ToString()), Cell(form, i).Text)
        Next
    End Sub

    <Fact>
    Public Sub StepByStepShowsSolverDigitsInOrderThenSaysAllShown()
        Enter(form, Hard)
        Solve()
        Dim stepItem = Item(form, "Operation", "Step by step")
        stepItem.PerformClick()
        ' Step by step reveals cells in the order of form.Stack starting at index 1, and the
        ' newest one is marked red.
        Dim first = form.Labels(form.Stack(1).x, form.Stack(1).y)
        Dim shown = Enumerable.Range(0, 81).Count(Function(i) Cell(form, i).Text <> "")
        Assert.Equal(Hard.Count(Function(c) c <> "0"c) + 1, shown)
        Assert.Equal(Color.Red, first.BackColor)
        Assert.NotEqual("", first.Text)
        stepItem.PerformClick()
        Assert.Equal(Color.Transparent, first.BackColor)
        Assert.Equal(Color.Red, form.Labels(form.Stack(2).x, form.Stack(2).y).BackColor)
        ' Clicks 3 through form.Unknown reveal the remaining cells. The click after that brings a
        ' box captioned "notification".
        For n As Integer = 3 To form.Unknown
            stepItem.PerformClick()
        Next
        Assert.Equal("notification", Answer("OK", Sub() stepItem.PerformClick()))
    End Sub

    <Fact>
    Public Sub ClickSelectsCellAndMovesSelection()
        Click(form.Labels(1, 1))
        Assert.Equal(Color.Blue, form.Labels(1, 1).BackColor)
        Click(form.Labels(5, 7))
        Assert.Equal(Color.Blue, form.Labels(5, 7).BackColor)
        Assert.Equal(Color.Transparent, form.Labels(1, 1).BackColor)
    End Sub

    <Fact>
    Public Sub ClearAnswersKeepsGivenDigits()
        Enter(form, Hard)
        Solve()
        ' Clear answers removes the solver's digits and resets every colour, but keeps the given
        ' digits.
        Item(form, "Command", "Clear answers").PerformClick()
        For i As Integer = 0 To 80
            Dim square = Cell(form, i)
            Assert.Equal(If(Hard(i) = "0"c, "", Hard(i).ToString()), square.Text)
            Assert.Equal(Color.Transparent, square.BackColor)
        Next
    End Sub

    <Fact>
    Public Sub ClearSudokuEmptiesGridAndHidesStepByStep()
        Enter(form, Hard)
        Solve()
        Item(form, "Command", "Clear Sudoku").PerformClick()
        For i As Integer = 0 To 80
            Assert.Equal("", Cell(form, i).Text)
        Next
        Assert.False(Item(form, "Operation", "Step by step").Available)
    End Sub

    <Fact>
    Public Sub ExitAskedAndAnsweredNoGoesOn()
        ' Exit asks through a box captioned "Exit", and answering No leaves the window open.
        Assert.Equal("Exit", Answer("No", Sub() Item(form, "Command", "Exit").PerformClick()))
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub ClosingAskedAndAnsweredNoKeepsWindow()
        ' Closing asks the same question, and answering No cancels the close, so the form is
        ' neither hidden nor disposed.
        Assert.Equal("Exit", Answer("No", Sub() form.Close()))
        Assert.True(form.Visible)
        Assert.False(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutShowsBox()
        ' Passing Nothing as the item text clicks the top-level About item itself.
        Assert.Equal("About", Answer("OK", Sub() Item(form, "About", Nothing).PerformClick()))
    End Sub
End Class
