' Solves whichever of a loan's four figures (amount, annual rate, term in months, monthly payment)
' is marked "???" from the other three, using the Visual Basic financial functions. It then builds
' a month-by-month table of payment, capital and interest, with running and remaining totals, and
' feeds plot and pie arrays to the drawing routines. GO reads and writes the shared strLbl*
' strings and dbl* fields, and calls IncreaseNoOfMemories and CheckMemories last, in that order.
' The counter intNoOfMemories links these: with count 0, GO fills lstMemory1, then
' IncreaseNoOfMemories raises the count to 1 and stores images in slot 0, and CheckMemories
' enables one menu per stored loan. mnuClear_Click only resets that counter, so the next run
' overwrites the first list and slot.
Imports System.Drawing.Printing

Imports System.Runtime.InteropServices
Imports System.Math
Imports vb = Microsoft.VisualBasic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Second Main Subroutine "


    ''' <summary>
    ''' Clears and re-heads lstAmort even when Timer1 is off. Otherwise it solves the missing value
    ''' and sends impossible results to New_Loan. On success it fills the tables, draws the graph,
    ''' pie chart and main display, and records the loan as a new memory.
    ''' </summary>
    Private Sub GO()

        ' Reinitiation of listview in order to output table.
        lstAmort.Clear()
        ' Ten columns match the ten slots of strData filled each month. Slots 0–3 hold month,
        ' payment, capital and interest; 4–6 the running sums; 7–9 what remains.
        lstAmort.Columns.Add("Month", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("Payment", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("Capital", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("Interest", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
        lstAmort.Columns.Add("RInterest", 70, HorizontalAlignment.Left)

        ' Initialisation
        Dim intMonth As Object
        ' dPT0 keeps the month's capital share so interest can be derived after dPT is reused;
        ' dPT1 and dPT2 start at zero and sum capital and interest for the pie chart.
        Dim dPT0 As Double
        Dim dPT1 As Double
        Dim dPT2 As Double

        ' Returning here still leaves lstAmort empty with headers, because it was cleared above.
        If Timer1.Enabled = False Then
            Exit Sub
        End If

        InitPB()
        IPB(1)


        ' Each "???" test overwrites strFind, so when several labels are unknown the last one
        ' wins. With Amount and Term both "???", strFind becomes "Term" and "???" is converted as
        ' the amount; that conversion fails and is caught by the check after the solve. If no
        ' label is "???", strFind keeps whatever it held before.
        If strLblAmount = "???" Then
            strFind = "Amount"
        End If
        If strLblRate = "???" Then
            strFind = "Rate"
        End If
        If strLblTerm = "???" Then
            strFind = "Term"
        End If
        If strLblPAYMENT = "???" Then
            strFind = "Pmt"
        End If


        ' Timer1 stays disabled from here on, on both the success and error paths. flgAdjusted
        ' must start false because only the Term case sets it.
        Timer1.Enabled = False
        flgAdjusted = False
        IPB(2)

        '   Find Method (for more articulated searches try a select case searches)
        '   Find for all 4 values.
        On Error Resume Next
        Select Case strFind

            Case "Amount"


                ' The label holds an annual percentage. Dividing by 100 and then by 12 gives the
                ' monthly fraction the functions expect, so "6" becomes 0.06 and then 0.005.
                dblRate = strLblRate
                dblRate = dblRate / 100
                dblRate = dblRate / 12

                dblTerm = strLblTerm

                dblPayment = strLblPAYMENT

                ' The payment is passed as negative cash paid out, so PV returns a positive amount
                ' borrowed. For example, 0.005 a month over 12 months at 100 a month gives about
                ' 1161.89.
                dblAmount = PV(dblRate, dblTerm, -dblPayment, 0, DueDate.EndOfPeriod)
                strLblAmount = FormatNumber(dblAmount, 2)

            Case "Rate"

                dblAmount = strLblAmount

                dblTerm = strLblTerm

                dblPayment = strLblPAYMENT

                ' Rate returns a monthly rate, which stays monthly in dblRate for PPmt below. Only
                ' the label is scaled back to an annual percentage, so 0.005 shows as 6.00.
                dblRate = Rate(dblTerm, -dblPayment, dblAmount)
                strLblRate = FormatNumber(dblRate * 100 * 12, 2)

            Case "Term"

                dblAmount = strLblAmount

                dblRate = strLblRate
                dblRate = dblRate / 100
                dblRate = dblRate / 12

                dblPayment = strLblPAYMENT

                ' NPer usually returns a fractional month count. Truncating it and recomputing Pmt
                ' over the whole months raises the payment so the amount is still fully repaid;
                ' for example, 36.4 months becomes 36 with a slightly larger payment. flgAdjusted
                ' then triggers the notice at the end of GO.
                dblTerm = NPer(dblRate, -dblPayment, dblAmount)
                If Not dblTerm = Int(dblTerm) Then
                    dblTerm = Int(dblTerm)
                    dblPayment = Pmt(dblRate, dblTerm, -dblAmount)
                    strLblPAYMENT = FormatNumber(dblPayment, 2)
                    flgAdjusted = True
                End If

                strLblTerm = FormatNumber(dblTerm, 0)

            Case "Pmt"

                dblAmount = strLblAmount

                dblRate = strLblRate
                dblRate = dblRate / 100
                dblRate = dblRate / 12

                dblTerm = strLblTerm

                ' Negating the amount makes Pmt return a positive payment, which the check below
                ' requires.
                dblPayment = Pmt(dblRate, dblTerm, -dblAmount)
                strLblPAYMENT = FormatNumber(dblPayment, 2)

        End Select

        IPB(3)

        '   Check the values and parameters are reasonable, and that none failed to convert or solve
        If Err.Number <> 0 Or dblAmount < 0 Or dblRate < 0 Or dblPayment <= 0 Or dblTerm < 1 Then
            CloPB()
            flgLblAmountEnabled = False
            flgLblRateEnabled = False
            flgLblPaymentEnabled = False
            flgLblTermEnabled = False
            Timer1.Enabled = False
            MsgBox("The results or parameters did not make sense. This could be caused by an " & _
            "impossible value, a zero value or a negative value. Easyloan was unable to continue " & _
            "analysing this loan.", MsgBoxStyle.Exclamation, "Invalid data.")
            New_Loan()
            Exit Sub
        End If

        IPB(4)
        'But there was no error, so continue and initialise the graph1 cls and chart2 cls
        Initialise_Graph_Variables()

        ' Running sums start at zero and remaining figures start at the loan totals, so each row
        ' adds or subtracts one month. For example, a payment of 100 over 12 months on 1150 starts
        ' with 1200 left to pay, of which 50 is interest.
        dblSCapital = 0
        dblSInterest = 0
        dblSPayment = 0

        dblRPayment = dblPayment * dblTerm
        dblRCapital = dblAmount
        dblRInterest = dblPayment * dblTerm - dblAmount

        IPB(5)
        '   Draw the memories

        Dim strData(9) As String

        Timer1.Enabled = False

        ' Chooses this loan's memory list from the number of loans already stored: 0 selects
        ' lstMemory1, up to 6 for lstMemory7. With seven or more stored, no memory list is cleared
        ' or filled, and only lstAmort gets rows.
        Select Case intNoOfMemories
            Case 0
                With lstMemory1
                    lstMemory1.Clear()
                    lstMemory1.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory1.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With

            Case 1
                With lstMemory2
                    lstMemory2.Clear()
                    lstMemory2.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory2.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With
            Case 2
                With lstMemory3
                    lstMemory3.Clear()
                    lstMemory3.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory3.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With
            Case 3
                With lstMemory4
                    lstMemory4.Clear()
                    lstMemory4.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory4.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With
            Case 4
                With lstMemory5
                    lstMemory5.Clear()
                    lstMemory5.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory5.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With
            Case 5
                With lstMemory6
                    lstMemory6.Clear()
                    lstMemory6.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory6.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With
            Case 6
                With lstMemory7
                    lstMemory7.Clear()
                    lstMemory7.Columns.Add("Month", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("Payment", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("Capital", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("Interest", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("SPayment", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("SCapital", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("SInterest", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("RPayment", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("RCapital", 70, HorizontalAlignment.Left)
                    lstMemory7.Columns.Add("RInterest", 70, HorizontalAlignment.Left)
                End With
        End Select

        ' CInt rounds a term read from the label to the nearest whole month, with halves going to
        ' even. The Term case has already made it whole.
        For intMonth = 1 To CInt(dblTerm)
            ' Output.
            strData(0) = intMonth
            strData(1) = FormatNumber((dblPayment), 2)
            dblSPayment = dblSPayment + dblPayment
            strData(4) = FormatNumber(dblSPayment, 2)
            dblRPayment = dblRPayment - dblPayment
            strData(7) = FormatNumber(dblRPayment, 2)


            ' Each row is also a plot point in PlV at index intPlot: column 0 holds a marker
            ' string, 1 the capital and 2 the interest. GO only increments intPlot and never
            ' resets it, so points start wherever it stood on entry.
            PlV(intPlot, 0) = "."

            ' PPmt returns the capital part of this month's payment, positive because the amount
            ' is passed negative. The capital part grows each month as interest on the shrinking
            ' balance falls.
            dPT = PPmt(dblRate, intMonth, dblTerm, -dblAmount)
            dPT0 = dPT
            strData(2) = FormatNumber(dPT0, 2)
            PlV(intPlot, 1) = dPT

            '   	PiePV(0), Total amount capital
            dPT1 = dPT1 + dPT
            dblSCapital = dblSCapital + dPT
            strData(5) = FormatNumber(dblSCapital, 2)
            dblRCapital = dblRCapital - dPT
            strData(8) = FormatNumber(dblRCapital, 2)
            ' dMinV2P and dMaxV2P track the smallest and largest value across both the capital and
            ' interest series together. GO does not reset them.
            If dPT < dMinV2P Then dMinV2P = dPT
            If dPT > dMaxV2P Then dMaxV2P = dPT

            ' Interest is whatever part of the fixed payment is not capital, so capital plus
            ' interest equals the payment on every row.
            dPT = dblPayment - dPT0
            PlV(intPlot, 2) = dPT

            '   	PiePV(1), Total amount interest
            strData(3) = FormatNumber(dPT, 2)
            dPT2 = dPT2 + dPT
            dblSInterest = dblSInterest + dPT
            strData(6) = FormatNumber(dblSInterest, 2)
            dblRInterest = dblRInterest - dPT
            strData(9) = FormatNumber(dblRInterest, 2)
            If dPT < dMinV2P Then dMinV2P = dPT
            If dPT > dMaxV2P Then dMaxV2P = dPT

            intPlot = intPlot + 1

            lstAmort.Items.Add(New ListViewItem(strData))

            ' The same row goes to the memory list chosen before the loop, if any.
            Select Case intNoOfMemories
                Case 0
                    lstMemory1.Items.Add(New ListViewItem(strData))
                Case 1
                    lstMemory2.Items.Add(New ListViewItem(strData))
                Case 2
                    lstMemory3.Items.Add(New ListViewItem(strData))
                Case 3
                    lstMemory4.Items.Add(New ListViewItem(strData))
                Case 4
                    lstMemory5.Items.Add(New ListViewItem(strData))
                Case 5
                    lstMemory6.Items.Add(New ListViewItem(strData))
                Case 6
                    lstMemory7.Items.Add(New ListViewItem(strData))
            End Select
        Next intMonth
        IPB(9)

        IPB(10)
        ' iNOM takes intPlot's value after the loop, the position the graph routines read up to.
        iNOM = intPlot


        ' picGraph must hold the finished graph before IncreaseNoOfMemories copies picGraph.Image
        ' into a memory slot.
        GraphObject_CLS()
        Draw_Loan_Graph()
        objDisplay_Graph1Object.DrawImage(objDisplayBitmap_GraphObject, 0, 0)
        picGraph.Image = objDisplayBitmap_Graph1Object

        '   PIE CHART
        ' Before drawing the loan pie chart progress bar's picturebox must be cleared.
        IPB(11)

        ' Column 1 of PiePV holds totals and column 2 holds percentages truncated to two decimals.
        ' Capital 1150 and interest 50 of 1200 give Int(9583.33)/100 = 95.83 and Int(416.67)/100 =
        ' 4.16, so the shares can sum to just under 100. dblOTotal cannot be zero here: it equals
        ' the validated positive payment times at least one month.
        PiePV(0, 1) = dPT1
        PiePV(1, 1) = dPT2

        dblOTotal = dPT2 + dPT1

        PiePV(0, 2) = Int(PiePV(0, 1) * 10000 / dblOTotal) / 100
        PiePV(1, 2) = Int(PiePV(1, 1) * 10000 / dblOTotal) / 100
        IPB(12)

        Chart2_CLS()
        IPB(13)
        Draw_Pie_Chart2()

        IPB(14)
        ' picChart must hold the pie chart before IncreaseNoOfMemories copies its image.
        objDisplay_ChartObject.DrawImage(objDisplayBitmap_Chart2Object, 0, 0)
        picChart.Image = objDisplayBitmap_ChartObject

        IPB(15)

        IPB(18)

        IPB(20)
        ' Copy that the loan is printable

        flgPrintable = True

        ' Disable LblAmount, LblRate and LblPayment for buttons dialoge.
        flgLblAmountEnabled = False
        ' The label flags are cleared on success just as on the error path above.
        flgLblRateEnabled = False
        flgLblPaymentEnabled = False
        flgLblTermEnabled = False

        IPB(21)

        ' Update parameters for print.
        UpdateLoanParams()

        Main_CLS()

        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)

        flgGreen = False

        ' Printing running totals and parameters, counters, etc.
        Display_Main()
        CloPB()

        ' Only the Term case sets flgAdjusted, so this notice appears only when a fractional term
        ' was truncated.
        If flgAdjusted Then MsgBox("The Term calculated was not a whole number but has now been " & _
        "adjusted with the effect that the payment will have changed slightly.", MsgBoxStyle.Information, "Auto adjust.")


        timNewButton.Enabled = True

        ' This call must come after the rows are added: the list filled above (old count + 1) and
        ' the image slot filled next (new count − 1) then belong to the same memory. CheckMemories
        ' then enables menus for the new count.
        IncreaseNoOfMemories("Loan")
        CheckMemories()

    End Sub

    ''' <summary>
    ''' Increments the stored-loan count and copies the current parameter, chart and graph images
    ''' into index count − 1 of the three memory drawing arrays; the first loan goes to index 0.
    ''' From the eighth call on, the count still rises but no image is copied.
    ''' </summary>
    Private Sub IncreaseNoOfMemories(ByVal strType As String)

        intNoOfMemories = intNoOfMemories + 1
        Select Case intNoOfMemories

            Case 1
                objDisplay_ParamsMemoryObject(0).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(0).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(0).DrawImage(picGraph.Image, 0, 0)

            Case 2
                objDisplay_ParamsMemoryObject(1).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(1).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(1).DrawImage(picGraph.Image, 0, 0)

            Case 3
                objDisplay_ParamsMemoryObject(2).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(2).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(2).DrawImage(picGraph.Image, 0, 0)

            Case 4
                objDisplay_ParamsMemoryObject(3).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(3).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(3).DrawImage(picGraph.Image, 0, 0)

            Case 5
                objDisplay_ParamsMemoryObject(4).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(4).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(4).DrawImage(picGraph.Image, 0, 0)


            Case 6
                objDisplay_ParamsMemoryObject(5).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(5).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(5).DrawImage(picGraph.Image, 0, 0)

            Case 7
                objDisplay_ParamsMemoryObject(6).DrawImage(picReduceLoanParams.Image, 0, 0)
                objDisplay_ChartMemoryObject(6).DrawImage(picChart.Image, 0, 0)
                objDisplay_GraphMemoryObject(6).DrawImage(picGraph.Image, 0, 0)

        End Select

    End Sub

    ''' <summary>
    ''' For N stored loans, enables mnuMemory1 through mnuMemoryN, plus mnuCurrent and mnuClear
    ''' whenever N is at least one; at 0 every item is disabled. Case 8 and any higher count change
    ''' nothing, so the menus keep their seven-memory state.
    ''' </summary>
    Private Sub CheckMemories()

        Select Case intNoOfMemories
            Case 0
                mnuCurrent.Enabled = False
                mnuMemory1.Enabled = False
                mnuMemory2.Enabled = False
                mnuMemory3.Enabled = False
                mnuMemory4.Enabled = False
                mnuMemory5.Enabled = False
                mnuMemory6.Enabled = False
                mnuMemory7.Enabled = False
                mnuClear.Enabled = False
            Case 1
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = False
                mnuMemory3.Enabled = False
                mnuMemory4.Enabled = False
                mnuMemory5.Enabled = False
                mnuMemory6.Enabled = False
                mnuMemory7.Enabled = False
                mnuClear.Enabled = True
            Case 2
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = True
                mnuMemory3.Enabled = False
                mnuMemory4.Enabled = False
                mnuMemory5.Enabled = False
                mnuMemory6.Enabled = False
                mnuMemory7.Enabled = False
                mnuClear.Enabled = True
            Case 3
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = True
                mnuMemory3.Enabled = True
                mnuMemory4.Enabled = False
                mnuMemory5.Enabled = False
                mnuMemory6.Enabled = False
                mnuMemory7.Enabled = False
                mnuClear.Enabled = True
            Case 4
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = True
                mnuMemory3.Enabled = True
                mnuMemory4.Enabled = True
                mnuMemory5.Enabled = False
                mnuMemory6.Enabled = False
                mnuMemory7.Enabled = False
                mnuClear.Enabled = True
            Case 5
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = True
                mnuMemory3.Enabled = True
                mnuMemory4.Enabled = True
                mnuMemory5.Enabled = True
                mnuMemory6.Enabled = False
                mnuMemory7.Enabled = False
                mnuClear.Enabled = True
            Case 6
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = True
                mnuMemory3.Enabled = True
                mnuMemory4.Enabled = True
                mnuMemory5.Enabled = True
                mnuMemory6.Enabled = True
                mnuMemory7.Enabled = False
                mnuClear.Enabled = True
            Case 7
                mnuCurrent.Enabled = True
                mnuMemory1.Enabled = True
                mnuMemory2.Enabled = True
                mnuMemory3.Enabled = True
                mnuMemory4.Enabled = True
                mnuMemory5.Enabled = True
                mnuMemory6.Enabled = True
                mnuMemory7.Enabled = True
                mnuClear.Enabled = True
            Case 8
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Always hides fraMemory. Only when intEasyLoanFunctionSelected is 1 does it play the menu
    ''' sound, hide all frames and bring the loan parameter frame to the front; any other value
    ''' leaves only fraMemory hidden.
    ''' </summary>
    Private Sub mnuCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCurrent.Click

        fraMemory.Visible = False

        Select Case intEasyLoanFunctionSelected
            Case 1 ' Loan parameters
                PlaySound.MenuPop()
                Hide_All_Frames()
                '   Show frame
                fraLoanParameters.Visible = True

                ' Bring fraLoanParameters to the front.
                fraLoanParameters.BringToFront()


        End Select
    End Sub

    ''' <summary>
    ''' Resets the stored count and the selection, and disables the memory menus through
    ''' CheckMemories. The memory lists and images are left as they are, and the next GO overwrites
    ''' lstMemory1 and slot 0 first.
    ''' </summary>
    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click

        intNoOfMemories = 0

        intMemorySelected = 0

        CheckMemories()

        fraMemory.Visible = False



    End Sub


End Class
