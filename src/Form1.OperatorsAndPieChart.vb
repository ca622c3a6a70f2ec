' Implements the operator keys of a four-function calculator that works over two text boxes,
' redraws the centred labels of a loan-parameters panel, drives a segmented progress bar and
' paints a two-slice capital/interest pie chart. The calculator keys share the running result
' strLastValue, the operand strThisValue, the pending operator stroperator and the decimal_point
' flag. An operator key first applies the pending operator to the running result and to
' txtPayment2, then records itself as pending and resets both boxes, while cmdEquals applies the
' pending operator and clears it. For the pie, Draw_Pie_Chart2 turns the PiePV amounts into
' percentages, then picks a colour, draws a legend entry and sweeps a slice for each positive
' share, and dPSF carries the next start angle from one slice to the next. The progress bar must
' be set up by InitPB before IPB is used and torn down by CloPB afterwards.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the pending operator with strLastValue as the left operand and txtPayment2 as the
    ''' right one, then shows the result in both boxes. For example, 12 then "-" then 5 then "="
    ''' gives 12 - 5 = 7.
    ''' </summary>
    Private Sub cmdEquals()

        ' "0.00" or "0,00" is the placeholder the operator keys leave behind, with either
        ' separator depending on the culture, so it is blanked here instead of being kept as
        ' input.
        If (Me.txtPayment.Text = "0.00") Or (Me.txtPayment.Text = "0,00") Then
            decimal_point = False
            Me.txtPayment.Text = ""
        End If

        If (stroperator = "") Then
            'IF NOTHING IS TYPED, PRESSING EQUALS JUST DISPLAYS LAST NUMBER
        Else
            Select Case stroperator
                Case "+"
                    strThisValue = Me.txtPayment2.Text
                    ' CDbl parses with the current culture. Addition and multiplication take the
                    ' operands in either order, but subtraction and division must stay
                    ' last-then-this.
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = strLastValue
                    Me.txtPayment.Text = strLastValue
                    Me.txtPayment2.Text = strLastValue
                Case "-"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = strLastValue
                    Me.txtPayment.Text = strLastValue
                    Me.txtPayment2.Text = strLastValue
                Case "*"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = strLastValue
                    Me.txtPayment.Text = strLastValue
                    Me.txtPayment2.Text = strLastValue
                Case "/"
                    strThisValue = Me.txtPayment2.Text
                    ' A zero divisor shows a message and calls cmdClear instead of dividing.
                    If (CDbl(strThisValue) <> 0) Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "EasyLoan")
                        cmdClear()
                    End If
                    strThisValue = strLastValue
                    Me.txtPayment.Text = strLastValue
                    Me.txtPayment2.Text = strLastValue
            End Select
        End If

        ' strLastValue takes the result now on display, so an operator pressed straight after
        ' equals carries on from that result.
        stroperator = ""
        strThisValue = "0.00"
        strLastValue = Me.txtPayment2.Text

        decimal_point = False

        ' With no pending operator the placeholder was blanked above and nothing refilled the box,
        ' so "0" is put back.
        If (RTrim(Me.txtPayment.Text) = "") Then
            Me.txtPayment.Text = "0"
        End If
        ' These are called in the same order as in cmdPoint after the display changes.
        Update2()
        Update_Box()
        ' None of the operator keys here clear this flag.
        flgEqualsWasLastButtonPressed = True

    End Sub

    ''' <summary>
    ''' Evaluates strictly left to right with no precedence. For 2 "+" 3 "-", the first key stores
    ''' 2, and this key folds in the pending "+" to get 5 and then leaves "-" pending. Likewise 2 +
    ''' 3 * 4 = gives 5 * 4 = 20.
    ''' </summary>
    Private Sub cmdMinus()

        If (Me.txtPayment.Text = "0.00") Or (Me.txtPayment.Text = "0,00") Then
            decimal_point = False
            Me.txtPayment.Text = ""
        End If

        If (stroperator = "") Then
            'IF FIRST NUMBER IS JUST ENTERED IT IS STORED IN THE txtPayment2 FIELD AND
            'PRESSING AN OPERATOR PUTS THAT NUMBER IN THE txtPayment2 FIELD
            strThisValue = Me.txtPayment2.Text
            ' With nothing pending, the number just typed becomes the running result.
            strLastValue = CDbl(strThisValue)
        Else
            Select Case stroperator
                Case "+"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "/"
                    'cannot DIVIDE BY ZERO !
                    strThisValue = Me.txtPayment2.Text
                    If (CDbl(strThisValue) <> 0) Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "EasyLoan")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        End If

        ' The new operator becomes pending, and both boxes return to the placeholder that the
        ' check at the top of each key recognises.
        stroperator = "-"
        Me.txtPayment.Text = "0.00"
        Me.txtPayment2.Text = "0.00"
        decimal_point = False

    End Sub

    ''' <summary>
    ''' Works exactly like cmdMinus, except that "*" is the operator it leaves pending.
    ''' </summary>
    Private Sub cmdMult()

        If (Me.txtPayment.Text = "0.00") Or (Me.txtPayment.Text = "0,00") Then
            decimal_point = False
            Me.txtPayment.Text = ""
        End If

        If (stroperator = "") Then
            'IF FIRST NUMBER IS JUST ENTERED IT IS STORED IN THE txtPayment2 FIELD AND
            'PRESSING AN OPERATOR PUTS THAT NUMBER IN THE txtPayment2 FIELD
            strThisValue = Me.txtPayment2.Text
            strLastValue = CDbl(strThisValue)
        Else
            Select Case stroperator
                Case "+"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "/"
                    'cannot DIVIDE BY ZERO !
                    strThisValue = Me.txtPayment2.Text
                    If (CDbl(strThisValue) <> 0) Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "EasyLoan")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        End If

        stroperator = "*"
        Me.txtPayment.Text = "0.00"
        Me.txtPayment2.Text = "0.00"
        decimal_point = False

    End Sub

    ''' <summary>
    ''' Works exactly like cmdMinus, except that "+" is the operator it leaves pending.
    ''' </summary>
    Private Sub cmdPlus()

        If (Me.txtPayment.Text = "0.00") Or (Me.txtPayment.Text = "0,00") Then
            decimal_point = False
            Me.txtPayment.Text = ""
        End If

        If (stroperator = "") Then
            'IF FIRST NUMBER IS JUST ENTERED IT IS STORED IN THE txtPayment2 FIELD AND
            'PRESSING AN OPERATOR PUTS THAT NUMBER IN THE txtPayment2 FIELD
            strThisValue = Me.txtPayment2.Text
            strLastValue = CDbl(strThisValue)
        Else
            Select Case stroperator
                Case "+"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = Me.txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "/"
                    'cannot DIVIDE BY ZERO !
                    strThisValue = Me.txtPayment2.Text
                    If (CDbl(strThisValue) <> 0) Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "EasyLoan")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        End If

        stroperator = "+"
        Me.txtPayment.Text = "0.00"
        Me.txtPayment2.Text = "0.00"
        decimal_point = False

    End Sub

    ''' <summary>
    ''' Appends the culture's decimal separator at most once per number. decimal_point is cleared
    ''' again by each operator key and by equals.
    ''' </summary>
    Private Sub cmdPoint()
        If (Me.txtPayment.Text = "0.00") Or (Me.txtPayment.Text = "0,00") Then
            decimal_point = False
            Me.txtPayment.Text = ""
        End If
        If (decimal_point = False) Then
            ' Formatting 0 with two decimals gives "0.00" or "0,00", and Mid is 1-based, so
            ' character 2 is the separator in use.
            If Mid(FormatNumber("0", 2, TriState.True, TriState.False, TriState.False), 2, 1) = "." Then
                Me.txtPayment.Text = Me.txtPayment.Text + "."
            Else
                Me.txtPayment.Text = Me.txtPayment.Text + ","
            End If
            decimal_point = True

            Update2()
            Update_Box()

        End If
    End Sub

    ''' <summary>
    ''' Erases the panel, then centres each of the four labels in an 85-pixel column that starts at
    ''' x 128, with rows 29 pixels apart. For a label 45 pixels wide, x = 128 + (85 - 45) / 2 = 148.
    ''' </summary>
    Private Sub UpdateLoanParams()

        LoanParams_CLS()

        GeneralStringWidth = objDisplay_LoanParamsObject.MeasureString(strLblAmount, GeneralFontBold8)
        objDisplay_LoanParamsObject.DrawString(strLblAmount, GeneralFontBold8, BlackBrush, 128 + ((85 - GeneralStringWidth.Width) / 2), 29)

        GeneralStringWidth = objDisplay_LoanParamsObject.MeasureString(strLblRate, GeneralFontBold8)
        objDisplay_LoanParamsObject.DrawString(strLblRate, GeneralFontBold8, BlackBrush, 128 + ((85 - GeneralStringWidth.Width) / 2), 58)

        GeneralStringWidth = objDisplay_LoanParamsObject.MeasureString(strLblTerm, GeneralFontBold8)
        objDisplay_LoanParamsObject.DrawString(strLblTerm, GeneralFontBold8, BlackBrush, 128 + ((85 - GeneralStringWidth.Width) / 2), 87)

        GeneralStringWidth = objDisplay_LoanParamsObject.MeasureString(strLblPAYMENT, GeneralFontBold8)
        objDisplay_LoanParamsObject.DrawString(strLblPAYMENT, GeneralFontBold8, BlackBrush, 128 + ((85 - GeneralStringWidth.Width) / 2), 116)

        Display_LoanParams()

    End Sub

    Private Sub LoanParams_CLS()

        ' Copies the stored background over the whole canvas, which erases the previously drawn
        ' text.
        objDisplay_LoanParamsObject.DrawImage(PERSISTENT_BITMAP_LoanParams, 0, 0)

    End Sub

    Private Sub Display_LoanParams()

        ' The panel only changes on screen once this bitmap is assigned to the picture box.
        picReduceLoanParams.Image = objDisplayBitmap_LoanParamsObject

    End Sub

    ''' <summary>
    ''' Fills blocks 1 to intBar, each 10 by 8 pixels, on an 11-pixel pitch, with block n at x = -6
    ''' + 11n; block 1 sits at x 5 and block 21 at x 225. Values outside 1 to 21 draw nothing but
    ''' are still recorded, and a repeated value returns early to avoid a needless repaint.
    ''' </summary>
    Private Sub IPB(ByVal intBar As Integer) 'Increase Progress Bar

        If intLastIPB = intBar Then Exit Sub

        If intBar >= 1 And intBar <= 21 Then
            For intCounterF = 1 To intBar
                objProgressBar.FillRectangle(BlueBrush, -6 + (intCounterF * 11), 4, 10, 8)
            Next
        End If

        picProgressBar.Image = objProgressBarBitmap
        ' Refresh repaints straight away instead of waiting for the message loop.
        picProgressBar.Refresh()
        intLastIPB = intBar

    End Sub

    Private Sub InitPB()

        ' Loads the bar's background image from an embedded resource stream.
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.pb02.gif")
        ' Copying the image into a new Bitmap gives a non-indexed pixel format, because
        ' Graphics.FromImage rejects indexed images such as GIFs.
        objProgressBarBitmap = New Bitmap(New Bitmap(STREAM_GENERAL))
        objProgressBar = Graphics.FromImage(objProgressBarBitmap)
        picProgressBar.Image = objProgressBarBitmap
        fraProgressBar.Visible = True
        fraProgressBar.BringToFront()
        fraProgressBar.Refresh()
        picProgressBar.Refresh()

    End Sub

    Private Sub CloPB()

        Me.fraProgressBar.Visible = False
        ' The Graphics object is disposed before the bitmap it draws on. IPB must not run after
        ' this point until InitPB has run again.
        Me.objProgressBar.Dispose()
        Me.objProgressBarBitmap.Dispose()
        Me.objProgressBarBitmap = Nothing

    End Sub

    ''' <summary>
    ''' Sets the ellipse centre to (116, 51), with a horizontal radius of 114 and a vertical radius
    ''' of 50. Resetting dPSF to 0 makes the first slice start at angle 0, pointing right, and
    ''' because screen y grows downward the angles sweep clockwise.
    ''' </summary>
    Private Sub Draw_Pie_Chart2() ' FORPIECHART2 - FOR LOAN AMORTIZATION CYCLE FUNCTIONALITY

        Dim flgNothingToDisplay As Boolean

        iPCY = 51
        iPCY2 = iPCY + 10

        iPRY = 50
        iPCX = 116
        iPRX = 114

        intPieX = iPCX
        intPieY = iPCY
        dPSF = 0
        dPT = 0
        dblThisCatTotal = 0
        i9 = 0
        intB = 0
        dblOTotal = 0

        PiePV(0, 0) = "Capital:"
        PiePV(1, 0) = "Interest:"


        'Check for values of greater than zero - if all pie value elements are zero then we need to display the
        'default 'nothing to display' pie chart graphic

        flgNothingToDisplay = True
        ' Only positive amounts are added to the total. If neither amount is positive,
        ' flgNothingToDisplay stays True.
        For intD = 0 To 1 Step 1
            If PiePV(intD, 1) > 0 Then
                dblOTotal = dblOTotal + PiePV(intD, 1)
                flgNothingToDisplay = False
            End If
        Next

        For intD = 0 To 1 Step 1
            If PiePV(intD, 1) >= 0 Then
                If dblOTotal = 0 Then
                    PiePV(intD, 2) = 0
                Else
                    ' The percentage is truncated to two decimals. For amounts 1 and 2, 1 * 10000
                    ' / 3 = 3333.33, which truncates to 3333 and becomes 33.33.
                    PiePV(intD, 2) = Int(PiePV(intD, 1) * 10000 / dblOTotal) / 100
                End If
            Else
                ' A negative amount is copied through unchanged, so it fails the > 0 checks below
                ' and gets no slice.
                PiePV(intD, 2) = PiePV(intD, 1)
            End If
        Next

        ' i4 counts the slices drawn, starting at 1.
        i4 = 1 : iPRP = 1

        If PiePV(0, 2) > 0 Then
            ' The capital slice uses colour 4, the green, in both branches.
            If intEasyLoanFunctionSelected = 1 Then
                Get_Pie_Slice_Color(4)
            Else
                Get_Pie_Slice_Color(4)
            End If
            ' The brush must hold the slice colour before the legend call, because the legend
            ' swatch is filled with it.
            VariableBrush.Color = colM
            Draw_Sub_PercentageExpense2(PiePV(0, 0), 0, 0)
            Draw_Pie_Slice2(PiePV(0, 2))
            i4 = i4 + 1
        End If

        If PiePV(1, 2) > 0 Then
            ' The interest slice is red when intEasyLoanFunctionSelected is 1, and otherwise uses
            ' colour 8.
            If intEasyLoanFunctionSelected = 1 Then
                Get_Pie_Slice_Color(1)
            Else
                Get_Pie_Slice_Color(8)
            End If
            VariableBrush.Color = colM
            ' The legend call overwrites PiePV(1, 2) with 100 minus the capital share, so this
            ' slice sweeps the exact remainder. For example, 33.33 + 66.67 = 100, which is 360
            ' degrees.
            Draw_Sub_PercentageExpense2(PiePV(1, 0), 1, 1)
            Draw_Pie_Slice2(PiePV(1, 2))
            i4 = i4 + 1
        End If

        ' When neither amount is positive, a plain grey ellipse is drawn instead of any slice.
        If flgNothingToDisplay = True Then 'Check to see if we need to draw default 'nothing to display' pie chart graphic

            Draw_Pie_NothingToDisplay2()

        End If

    End Sub

    ''' <summary>
    ''' Sweeps from dPSF to dPSF + dPiePerc * 3.6 degrees in 1-degree steps, filling one thin
    ''' triangle per step from the centre to the previous and the current rim points. For 70% that
    ''' is 252 degrees, drawn in 253 steps.
    ''' </summary>
    Sub Draw_Pie_Slice2(ByVal dPiePerc As Double)

        PreviousChartX2 = iPCX
        PreviousChartY2 = iPCY

        ' dblTemp counts degrees, and RADConv scales it to the units Sin and Cos take.
        For dblTemp = dPSF To dPSF + (dPiePerc * 3.6) Step 1

            ChartRadAngle = RADConv * dblTemp

            ChartSinResult = System.Math.Sin(ChartRadAngle)
            ChartCosResult = System.Math.Cos(ChartRadAngle)

            ThisChartX1 = iPCX
            ThisChartY1 = iPCY

            ' Pushing the point 0.03 radians further on and 0.19 pixels outward makes each
            ' triangle overlap the next, so no gaps show between them.
            ThisChartX2 = iPCX + ((iPRX + 0.19) * (System.Math.Cos(ChartRadAngle + 0.03)))
            ThisChartY2 = iPCY + ((iPRY + 0.19) * (System.Math.Sin(ChartRadAngle + 0.03)))

            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)

            ' The colour is set again on every step because the rim shading below changes the
            ' shared brush.
            VariableBrush.Color = colM
            objDisplay_Chart2Object.FillPolygon(VariableBrush, ChartSlicePoints)

            PreviousChartX2 = iPCX + ((iPRX + 0.19) * (ChartCosResult))
            PreviousChartY2 = iPCY + ((iPRY + 0.19) * (ChartSinResult))


            'game plan is to map vertically 2 underscores per every horizontal pixel turn

            If dblTemp >= 2 And dblTemp <= 178 Then

                ' Shading starts from the components Get_Pie_Slice_Color stored, so the edge
                ' matches the slice.
                RGB_R = RGB_RED
                RGB_G = RGB_GREEN
                RGB_B = RGB_BLUE

                For intCounterA = 0 To 2 Step 1

                    ' Each strip takes 11 off every channel that is at least 10, so red 255 gives
                    ' 244, then 233, then 222, while a channel that is 0 stays 0.
                    If RGB_R >= 10 Then
                        RGB_R = RGB_R - 11
                    End If

                    If RGB_G >= 10 Then
                        RGB_G = RGB_G - 11
                    End If

                    If RGB_B >= 10 Then
                        RGB_B = RGB_B - 11
                    End If

                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)
                    objDisplay_Chart2Object.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)

                Next intCounterA

            End If
        Next
        ' The next slice starts where this one ended.
        dPSF = dPSF + (dPiePerc * 3.6)
    End Sub

    ''' <summary>
    ''' Sets both the component fields, which the rim shading reads, and colM. Slice numbers n and n
    ''' + 22 give the same colour, and any other number leaves the previous colour in place.
    ''' </summary>
    Sub Get_Pie_Slice_Color(ByVal intSlice As Integer)

        Select Case intSlice
            Case 1, 23
                RGB_RED = 255
                RGB_GREEN = 0
                RGB_BLUE = 0
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 2, 24
                RGB_RED = 255
                RGB_GREEN = 130
                RGB_BLUE = 0
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 3, 25
                RGB_RED = 255
                RGB_GREEN = 255
                RGB_BLUE = 0
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 4, 26
                RGB_RED = 0
                RGB_GREEN = 227
                RGB_BLUE = 0
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 5, 27
                RGB_RED = 0
                RGB_GREEN = 162
                RGB_BLUE = 0
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 6, 28
                RGB_RED = 173
                RGB_GREEN = 166
                RGB_BLUE = 0
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 7, 29
                RGB_RED = 231
                RGB_GREEN = 227
                RGB_BLUE = 148
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE) 'pastel yellow
            Case 8, 30
                RGB_RED = 82
                RGB_GREEN = 105
                RGB_BLUE = 148
                colM = Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
        End Select

    End Sub

    ''' <summary>
    ''' Uses the same sweep as Draw_Pie_Slice2, but over the full 0 to 360 degrees in light grey.
    ''' The rim strips step down by 8 each, giving 222, 214 and 206.
    ''' </summary>
    Private Sub Draw_Pie_NothingToDisplay2()

        Dim dblThisCatToDraw As Double = 100

        PreviousChartX2 = iPCX
        PreviousChartY2 = iPCY

        For dblTemp = 0 To 360 Step 1

            ChartRadAngle = RADConv * dblTemp

            ChartSinResult = System.Math.Sin(ChartRadAngle)
            ChartCosResult = System.Math.Cos(ChartRadAngle)

            ThisChartX1 = iPCX
            ThisChartY1 = iPCY

            ThisChartX2 = iPCX + ((iPRX + 0.19) * (System.Math.Cos(ChartRadAngle + 0.03)))
            ThisChartY2 = iPCY + ((iPRY + 0.19) * (System.Math.Sin(ChartRadAngle + 0.03)))

            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)

            VariableBrush.Color = Color.FromArgb(230, 230, 230)
            objDisplay_Chart2Object.FillPolygon(VariableBrush, ChartSlicePoints)

            PreviousChartX2 = iPCX + ((iPRX + 0.19) * (ChartCosResult))
            PreviousChartY2 = iPCY + ((iPRY + 0.19) * (ChartSinResult))

            'game plan is to map vertically 2 underscores per every horizontal pixel turn

            If dblTemp >= 2 And dblTemp <= 178 Then

                RGB_R = 230
                RGB_G = 230
                RGB_B = 230

                For intCounterA = 0 To 2 Step 1

                    If RGB_R >= 8 Then
                        RGB_R = RGB_R - 8
                    End If

                    If RGB_G >= 8 Then
                        RGB_G = RGB_G - 8
                    End If

                    If RGB_B >= 8 Then
                        RGB_B = RGB_B - 8
                    End If

                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)
                    objDisplay_Chart2Object.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)

                Next intCounterA

            End If
        Next
        ' Moves dPSF on by a full 360 degrees.
        dPSF = dPSF + (dblThisCatToDraw * 3.6)

    End Sub

    ''' <summary>
    ''' Erases the chart canvas by redrawing its stored background.
    ''' </summary>
    Private Sub Chart2_CLS()

        objDisplay_Chart2Object.DrawImage(PERSISTENT_BITMAP_Chart2, 0, 0)

    End Sub

    ''' <summary>
    ''' Draws one legend entry, with column 0 at x 1 and column 1 at x 110, both at y 126. The name
    ''' goes at x + 16, the percentage at x + 55 and the amount 10 pixels below it. The swatch is a
    ''' 10-by-10 outline filled 9-by-9 with whatever colour VariableBrush already holds.
    ''' </summary>
    Sub Draw_Sub_PercentageExpense2(ByVal sZ As String, ByVal intBut As Integer, ByVal intD As Integer) 'intD is First Dimension of PiePV

        Dim iXX As Integer
        Dim iYY As Integer

        Select Case intBut

            Case 0 'capital
                iXX = 1
                iYY = 109 + 17
            Case 1 'interest
                iXX = 110
                iYY = 109 + 17
                ' The interest share is taken as the remainder, so the two printed percentages
                ' always add up to 100 despite the truncation in Draw_Pie_Chart2.
                PiePV(1, 2) = (100 - PiePV(0, 2))
        End Select

        objDisplay_Chart2Object.DrawString(sZ, GeneralFont7, BlackBrush, iXX + 15 + 1, iYY)
        objDisplay_Chart2Object.DrawString(FormatNumber(PiePV(intD, 2), 2, TriState.True, TriState.False, TriState.False) & " %", GeneralFont7, BlackBrush, iXX + 55, iYY)

        objDisplay_Chart2Object.DrawRectangle(BlackPen, iXX, iYY, 10, 10)
        objDisplay_Chart2Object.FillRectangle(VariableBrush, iXX + 1, iYY + 1, 9, 9)
        objDisplay_Chart2Object.DrawString(FormatNumber(PiePV(intD, 1), 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, iXX + 55, iYY + 10)

    End Sub

End Class
