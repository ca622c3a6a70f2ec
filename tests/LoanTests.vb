' The jobs Form1 offers a user, each driven through its own handlers.
Public Class LoanTests
    ''' <summary>
    ''' Interest is the same 215,0,0 red that Set_Expense_Pens gives the medium pen and brush.
    ''' </summary>
    Private Shared ReadOnly Capital As Color = Color.FromArgb(0, 215, 0)
    Private Shared ReadOnly Interest As Color = Color.FromArgb(215, 0, 0)
    ''' <summary>
    ''' The part of a stored image compared with the live picture it was saved from.
    ''' </summary>
    Private Shared ReadOnly Frame As New Rectangle(0, 0, 232, 147)

    ' GO for a loan of 1000 at 6 % over 12 months, its payment unknown.
    Private Shared Function Solved() As Form1
        ' Monthly rate 0.005, so the payment is 5 / (1 - 1.005^-12) = 5 / 0.058095 = 86.07, the
        ' value the other tests expect.
        Dim form As Form1 = Started()
        Loan(form, "1000", "6", "12", Nothing)
        PressGo(form)
        Return form
    End Function

    <Fact>
    Public Sub ToolbarBringsEachFrameToTheFrontAndExitEnds()
        Dim form As Form1 = Started()
        Dim frames() As Panel = {form.fraLoanParameters, form.fraLoanAmort, form.fraChart, form.fraGraph, form.fraHelp}
        ' X = 20, 60, 100, 140, 180 sit inside the hit zones 1-37, 41-77, 81-117, 121-158 and
        ' 162-198. Child index 0 is what BringToFront leaves.
        For zone As Integer = 0 To 4
            Press(form.picToolbar, 20 + 40 * zone, 18)
            Assert.True(frames(zone).Visible)
            Assert.Equal(0, form.Controls.GetChildIndex(frames(zone)))
        Next
        ' X = 220 falls in 202-238. Application.Exit closes the form, so it is disposed.
        Press(form.picToolbar, 220, 18)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub KeypadWritesTheSelectedLabelAndTheFourthAwaitsGo()
        Dim form As Form1 = Started()
        Loan(form, "12.5", "6", Nothing, Nothing)
        ' Timer1 is still off, so the Run button does not blink yet.
        Assert.Equal({"12.50", "6.00", "TERM", "PAYMENT"}, Labels(form))
        Assert.False(form.Timer1.Enabled)

        ' With amount and rate set, the third label shows "0" and the payment becomes "???".
        ' Timer1 then toggles flgGreen.
        Choose(form, 2)
        Assert.Equal({"12.50", "6.00", "0", "???"}, Labels(form))
        Assert.True(Blinks(form, "flgGreen"))
        form.Close()
    End Sub

    <Fact>
    Public Sub DisabledLabelsTakeNoKeysAndCannotBeSelected()
        Dim form As Form1 = Started()
        Loan(form, "1000", "6", "1", Nothing)
        ' The payment shows "???" and cannot be selected, so the term stays selected and the "2"
        ' makes "1" into "12".
        Choose(form, 3)
        Keys(form, "2")
        Assert.Equal({"1000.00", "6.00", "12", "???"}, Labels(form))

        PressGo(form)
        ' After GO no label takes keys, so the labels stay as Solved leaves them.
        Keys(form, "0123456789.")
        Assert.Equal({"1000.00", "6.00", "12", "86.07"}, Labels(form))
        form.Close()
    End Sub

    <Fact>
    Public Sub KeypadArithmeticWorksOnTheSelectedLabel()
        Dim form As Form1 = Started()
        Choose(form, 0)
        ' Each sum starts with "C" to clear. "2+3*4=" gives 20 because operators apply left to
        ' right: (2+3)*4.
        For Each sum() As String In {({"5+3=", "8.00"}), ({"9-4=", "5.00"}), ({"6*7=", "42.00"}), ({"8/2=", "4.00"}), ({"2+3*4=", "20.00"}), ({"7C", "0.00"})}
            Keys(form, "C" & sum(0))
            Assert.Equal(sum(1), Labels(form)(0))
        Next
        Assert.Equal({"EasyLoan: Cannot divide by zero !"}, Messages(Sub() Keys(form, "C5/0=")))
        form.Close()
    End Sub

    <Fact>
    Public Sub GoSolvesWhicheverLabelShowsTheUnknown()
        Dim form As Form1 = Solved()
        Assert.Equal("86.07", Labels(form)(3))
        form.Close()

        ' The amount is 100 * 11.619 = 1,161.89. At 1000 over 12 months paying 90, the rate is
        ' 14.45. At 12 % paying 20, the term is 69 months. Messages closes any box GO opens.
        For Each solve() As String In {({Nothing, "6", "12", "100", "1,161.89"}), ({"1000", Nothing, "12", "90", "14.45"}), ({"1000", "12", Nothing, "20", "69"})}
            form = Started()
            Loan(form, solve(0), solve(1), solve(2), solve(3))
            Messages(Sub() PressGo(form))
            Assert.Contains(solve(4), Labels(form))
            form.Close()
        Next

        form = Started()
        ' The term is about 10.5 months and is cut to 10, so the payment rises to 5 / (1 -
        ' 1.005^-10) = 102.77.
        Loan(form, "1000", "6", Nothing, "100")
        Assert.Equal({"Auto adjust.: The Term calculated was not a whole number but has now been adjusted with the effect that the payment will have changed slightly."}, Messages(Sub() PressGo(form)))
        Assert.Equal({"1000.00", "6.00", "10", "102.77"}, Labels(form))
        form.Close()
    End Sub

    <Fact>
    Public Sub GoWithAnImpossibleValueSaysInvalidDataAndStartsANewLoan()
        ' A term of 0, and a payment below the monthly interest, which has no term: the last
        ' loan's values are not reused.
        For Each values() As String In {({"1000", "6", "0", Nothing}), ({"1000", "12", Nothing, "5"})}
            Dim form As Form1 = Solved()
            PressNew(form)
            Loan(form, values)
            Dim said As List(Of String) = Messages(Sub() PressGo(form))
            Assert.Single(said)
            Assert.StartsWith("Invalid data.: ", said(0))
            Assert.Equal({"AMOUNT", "RATE", "TERM", "PAYMENT"}, Labels(form))
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub ResultsFillTheTableThePieAndTheBars()
        Dim form As Form1 = Solved()
        Assert.Equal(12, form.lstAmort.Items.Count)
        Assert.Equal(10, form.lstAmort.Columns.Count)
        Assert.Equal(10, form.lstAmort.Items(11).SubItems.Count)
        ' The last row of the table: month 12, payment 86.07, capital 85.64, interest 0.43, then
        ' the running totals.
        Assert.Equal({"12", "86.07", "85.64", "0.43", "1,032.80", "1,000.00", "32.80", "0.00", "0.00", "0.00"},
                     form.lstAmort.Items(11).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(cell) cell.Text).ToArray())

        Dim pie(,) As String = Field(form, "PiePV")
        Assert.Equal(1000, CDbl(pie(0, 1)), 2)
        Assert.Equal(32.8, CDbl(pie(1, 1)), 2)
        Dim disc As New Rectangle(0, 0, 232, 100)
        Dim green As Integer = Count(form.picChart.Image, Color.FromArgb(0, 227, 0), disc)
        Dim red As Integer = Count(form.picChart.Image, Color.FromArgb(255, 0, 0), disc)
        ' Interest is 32.8 of 1032.8, about 3 %, so red pixels must be present but fewer than a
        ' tenth of the green.
        Assert.InRange(red, 1, green \ 10)

        For month As Integer = 0 To 11
            ' iSG is the first bar's x and iG the step per month. Each 6-pixel strip must hold
            ' both colours.
            Dim bar As New Rectangle(CInt(Field(form, "iSG") + Field(form, "iG") * month), 0, 6, 180)
            Assert.True(Count(form.picGraph.Image, Capital, bar) > 0, "capital bar of month " & month + 1)
            Assert.True(Count(form.picGraph.Image, Interest, bar) > 0, "interest bar of month " & month + 1)
        Next
        form.Close()

        ' A loan of one month draws its one pair of bars.
        form = Started()
        Loan(form, "1000", "6", "1", Nothing)
        PressGo(form)
        Dim onlyBar As New Rectangle(CInt(Field(form, "iSG")), 0, 6, 180)
        Assert.True(Count(form.picGraph.Image, Capital, onlyBar) > 0 And Count(form.picGraph.Image, Interest, onlyBar) > 0)
        form.Close()
    End Sub

    <Fact>
    Public Sub NewBlinksAfterAResultAndResetsTheLabels()
        Dim form As Form1 = Solved()
        ' After a result, timNewButton toggles flgNewGreen.
        Assert.True(Blinks(form, "flgNewGreen"))
        PressNew(form)
        Assert.Equal({"AMOUNT", "RATE", "TERM", "PAYMENT"}, Labels(form))
        Assert.False(form.timNewButton.Enabled)
        Loan(form, "1000", "6", "12", Nothing)
        PressGo(form)
        ' The same loan gives the same payment again, so New leaves no stale state.
        Assert.Equal("86.07", Labels(form)(3))
        form.Close()
    End Sub

    <Fact>
    Public Sub MemoriesKeepEachResultAndShowItThroughTheToolbar()
        Dim form As Form1 = Solved()
        ' Copies are made now because the second result redraws these pictures.
        Dim params As New Bitmap(form.picReduceLoanParams.Image), chart As New Bitmap(form.picChart.Image), graph As New Bitmap(form.picGraph.Image)
        PressNew(form)
        Loan(form, "1000", "6", "24", Nothing)
        PressGo(form)
        ' Two results have filled two memories, so the third stays disabled.
        Assert.Equal({True, True, True, False}, {form.mnuCurrent.Enabled, form.mnuMemory1.Enabled, form.mnuMemory2.Enabled, form.mnuMemory3.Enabled})

        form.mnuMemory1.PerformClick()
        Assert.True(form.fraMemory.Visible)
        Press(form.picToolbar, 60, 18)
        Assert.True(form.lstMemory1.Visible)
        Assert.Equal(12, form.lstMemory1.Items.Count)
        Press(form.picToolbar, 100, 18)
        Assert.True(Same(form.picMemory.Image, chart, Frame))
        Press(form.picToolbar, 140, 18)
        ' In the graph view picMemory sits at -1,-13, so only the region from 1,13 is compared.
        Assert.True(Same(form.picMemory.Image, graph, New Rectangle(1, 13, 232, 147)))
        Press(form.picToolbar, 20, 18)
        Assert.True(Same(form.picMemory.Image, params, Frame))
        Assert.False(form.lstMemory1.Visible)
        form.mnuMemory2.PerformClick()
        Press(form.picToolbar, 60, 18)
        Assert.Equal(24, form.lstMemory2.Items.Count)

        ' Help has no memorized view, so it only gives this message.
        Assert.Equal({"Memorized.: You are in memorized calulations. Click the * button to get back to the current calculation."}, Messages(Sub() Press(form.picToolbar, 180, 18)))
        form.mnuCurrent.PerformClick()
        Assert.False(form.fraMemory.Visible)
        Assert.Equal(0, form.Controls.GetChildIndex(form.fraLoanParameters))

        form.mnuClear.PerformClick()
        Assert.Equal({False, False, False}, {form.mnuCurrent.Enabled, form.mnuMemory1.Enabled, form.mnuClear.Enabled})
        form.Close()
    End Sub
End Class
