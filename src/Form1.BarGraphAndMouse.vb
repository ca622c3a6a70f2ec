Imports System.Data.SqlServerCe

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' fraRegister and fraMemory are not hidden here.
    ''' </summary>
    Private Sub Hide_All_Frames()
        fraGraph.Visible = False
        fraLoanParameters.Visible = False
        fraLoanAmort.Visible = False
        fraChart.Visible = False
        fraHelp.Visible = False
    End Sub

#Region "Ordinary Annuity Loan Bar (pay at beginning of period)"

    Private Sub Draw_Loan_Graph()
        'Must calculate iY0I here as need it if reduced accounts are reselected.
        Calculate_Graph_Y()
        intGraphYModCounter = 0

        '''''''''''''''''''''''
        '  Draw Frame  '
        '''''''''''''''''''''''

        Draw_Axes_Frame()

        '''''''''''''''''''''''''
        '  Draw Scale Label   
        '''''''''''''''''''''''''

        Calculate_And_Draw_Scale()

        Get_Gap_Between_Bars()

        'Get the modulus which determines how often the grid lines are printed
        Get_Modulus_For_Graph()

        ' The axis and grid lines are drawn before the bars so the bars paint over them.
        Draw_YAxis(iY0I)

        '''''''''''''''''
        '  Plot the bar  '
        '''''''''''''''''

        Do Until iBC = iNOM

            'Test for -ve because loan can be borrow/invest

            'The sum to plot per month
            'PlV(iBC, 1), income
            'PlV(iBC, 2), expense

            'Test for +ve
            If CDbl(PlV(iBC, 1)) > 0 And CDbl(PlV(iBC, 2)) > 0 Or CDbl(PlV(iBC, 1)) < 0 And CDbl(PlV(iBC, 2)) < 0 Then

                'Draw both bars
                If System.Math.Abs(CInt(PlV(iBC, 1))) > System.Math.Abs(CInt(PlV(iBC, 2))) Then

                    'Get the biggest plot first and then get the smallest plot such that this smaller one overlaps the largest one but takes the secondary colour not the primary

                    'DRAW INCOME
                    Set_Income_Pens()
                    ' The height is the value times -dVM, so a positive value gets a negative
                    ' pixel height measured from iY0I + 1. CInt rounds it to whole pixels.
                    Draw_Bar3(iY0I, CInt((CDbl(PlV(iBC, 1))) * -dVM), CInt(iSG + iG * iBC), PlV(iBC, 0), 0) 'PlV(iBC, 0) month labels.

                    'DRAW EXPEND
                    If intEasyLoanFunctionSelected = 1 Then
                        Set_Expense_Pens()
                    Else
                        Set_Invest_Pens()
                    End If

                    Draw_Bar3(iY0I, CInt((CDbl(PlV(iBC, 2))) * -dVM), CInt(iSG + iG * iBC), PlV(iBC, 0), 1)

                Else

                    'DRAW EXPEND
                    If intEasyLoanFunctionSelected = 1 Then
                        Set_Expense_Pens()
                    Else
                        Set_Invest_Pens()
                    End If

                    Draw_Bar3(iY0I, CInt((CDbl(PlV(iBC, 2))) * -dVM), CInt(iSG + iG * iBC), PlV(iBC, 0), 1)

                    'DRAW INCOME
                    Set_Income_Pens()
                    Draw_Bar3(iY0I, CInt((CDbl(PlV(iBC, 1))) * -dVM), CInt(iSG + iG * iBC), PlV(iBC, 0), 0)

                End If
            Else
                'Not + + or - -

                'DRAW EXPEND
                Set_Expense_Pens()

                'PlV(iBC, 2) EXPEND
                'PlV(iBC, 1) INCOME
                Draw_Bar3(iY0I, CInt((CDbl(PlV(iBC, 2))) * -dVM), CInt(iSG + iG * iBC), PlV(iBC, 0), 1)

                'DRAW INCOME
                Set_Income_Pens()

                Draw_Bar3(iY0I, CInt((CDbl(PlV(iBC, 1))) * -dVM), CInt(iSG + iG * iBC), PlV(iBC, 0), 0)

            End If

            intGraphYModCounter = intGraphYModCounter + 1
            iBC = iBC + 1

        Loop
    End Sub

#End Region

#Region "Graph plot procedures"

    Private Sub Initialise_Graph_Variables()

        iY0I = 0
        iMS = 0
        dBV = 0
        dVM = 0
        dblYRange = 0
        dPT = 0
        iG = 0 'gap between bars
        iSC = 0
        iBC = 0
        iNOM = 0
        intPlot = 0
        ' These start as opposites so that the first real value replaces both min and max.
        dMinV2P = 10 ^ 8
        dMaxV2P = -(10 ^ 8)
        strLastLine = ""
        intBarMonths = 0
        sEOSM = ""
        sMS = ""
        sME = ""
        dDB4MS = ""
        dblProg = 0
        intScaleY = 0
        strMoneyScale = ""

    End Sub

    Private Sub Calculate_Graph_Y()

        ' When nothing has a value, the zero line goes mid frame and dVM = 0 flattens every bar.
        ' Calculate_And_Draw_Scale checks for this and skips drawing the scale.
        If dMinV2P = 0 And dMaxV2P = 0 Then

            iY0I = 86
            dVM = 0      'Multiply anything by 0 and it is blown away. Remember to always test for 0 before using this to divide with

        End If

        ' A min of exactly 0 with a positive max lands here, giving iY0I 152, the same as the next
        ' branch. If min and max still hold their reset values, no branch matches and iY0I and dVM
        ' keep what they had.
        If dMinV2P <= 0 And dMaxV2P > 0 Then
            dblYRange = dMaxV2P - dMinV2P

            'The maximum y pixel and then + 20 for the margin above the x axis
            iY0I = 132 - -(dMinV2P / dblYRange) * 132 + 20       '20 is the margin.

            dVM = 132 / dblYRange
            If -dMinV2P > dMaxV2P Then
                dBV = -dMinV2P
            Else
                dBV = dMaxV2P
            End If
        ElseIf dMinV2P >= 0 And dMaxV2P > 0 Then
            dblYRange = dMaxV2P
            iY0I = 132 + 20
            dVM = 132 / dMaxV2P
            If dMinV2P > dMaxV2P Then
                dBV = dMinV2P
            Else
                dBV = dMaxV2P
            End If
        ElseIf dMinV2P < 0 And dMaxV2P <= 0 Then
            dblYRange = dMinV2P
            iY0I = 132 - 132 + 20
            dVM = 132 / -dMinV2P
            If dMinV2P < dMaxV2P Then
                dBV = -dMinV2P
            Else
                dBV = -dMaxV2P
            End If
        End If

    End Sub

    ''' <summary>
    ''' This changes the shared pens and brushes in place. Draw_Bar3 fills with GraphBrushMedium, so
    ''' whichever Set_ routine ran last before a call decides the bar colour, here RGB 0,215,0.
    ''' </summary>
    Private Sub Set_Income_Pens()

        GraphPenDark.Color = System.Drawing.Color.FromArgb(105, 105, 105)
        GraphBrushDark.Color = System.Drawing.Color.FromArgb(105, 105, 105)

        GraphPenMedium.Color = System.Drawing.Color.FromArgb(0, 215, 0)
        GraphBrushMedium.Color = System.Drawing.Color.FromArgb(0, 215, 0)

        GraphPenLight.Color = System.Drawing.Color.FromArgb(185, 185, 185)
        GraphBrushLight.Color = System.Drawing.Color.FromArgb(185, 185, 185)
    End Sub

    Private Sub Draw_Axes_Frame()

        'Draw frame under graph

        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 14, 152, 19, 147) 'Used to create a seamless corner between the xy axis

        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 14, 22, 19, 17)

        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 19, 148, 231, 148) 'horizontal

        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 19, 18, 231, 18)

        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 18, 18, 18, 148) 'vertical

        objDisplay_GraphObject.DrawLine(BlackPen, 14, 22, 14, 152) 'Value axis line

    End Sub

    Private Sub Calculate_And_Draw_Scale()

        ''''''''''''''''''''''''''''''''''''''''''''
        '  Print the scale to the correct Integer  '
        ''''''''''''''''''''''''''''''''''''''''''''

        If dBV > 0 Then
            ' The tests are strict, so a dBV of exactly 1000 gets the 100's scale. Each later test
            ' overwrites the earlier one, so they must stay in ascending order. A dBV of 0 or less
            ' leaves iMS and the label as they were.
            strMoneyScale = "Scale: " & FormatCurrency("1", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 1
        End If

        If dBV > 10 Then
            strMoneyScale = "Scale: " & FormatCurrency("10", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 10
        End If

        If dBV > 100 Then
            strMoneyScale = "Scale: " & FormatCurrency("100", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 100
        End If

        If dBV > 1000 Then
            strMoneyScale = "Scale: " & FormatCurrency("1000", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 1000
        End If

        If dBV > 10000 Then
            strMoneyScale = "Scale: " & FormatCurrency("10000", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 10000
        End If

        If dBV > 100000 Then
            strMoneyScale = "Scale: " & FormatCurrency("100000", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 100000
        End If

        If dBV > 1000000 Then
            strMoneyScale = "Scale: " & FormatCurrency("1000000", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 1000000
        End If

        If dBV > 10000000 Then
            strMoneyScale = "Scale: " & FormatCurrency("10000000", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 10000000
        End If

        If dBV > 100000000 Then
            strMoneyScale = "Scale: " & FormatCurrency("100000000", 0, TriState.True, TriState.True, TriState.False) & "'s"
            iMS = 100000000
        End If

        If dVM = 0 Then
            'Do not draw the scale because the loan has no values
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '  Draw scale now that dblYRange is determined above  '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        For iSC = -10 To 10 Step 1 'Scale shows both positive and negative scale integers

            If iSC = 0 Then

                'Exclude SC = 0
                GoTo Leave_Draw_Scale_0
            End If

            'FORMULA:
            'intScaleY = iY0I + (iSC * iMS * -dVM)

            'VALUES:
            'iSC     Scale position
            'iMS     Multiplier for the scale. 1's, 10's, 100's, 1000's.
            'dVM     Multiplier for the bar

            intScaleY = iY0I + (iSC * iMS * -dVM) - 2

            'If scale fits within range of plot frame then print
            If intScaleY > 17 And intScaleY < 149 Then
                objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 19, intScaleY, 231, intScaleY)
                objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 18, intScaleY, 14, intScaleY + 4)

                objDisplay_GraphObject.DrawLine(BlackPen, 14, intScaleY + 3, 10, intScaleY + 3)

                'Print the label for that grid line.
                'Red indicates a negative

                If iSC < 0 Then
                    objDisplay_GraphObject.DrawString(CStr(iSC * -1), GeneralFont7, RedBrush, 3, intScaleY - 1)
                Else
                    objDisplay_GraphObject.DrawString(CStr(iSC), GeneralFont7, BlackBrush, 3, intScaleY - 1)
                End If

            End If

Leave_Draw_Scale_0:
        Next iSC

    End Sub

    Sub Get_Modulus_For_Graph()

        'As number of months gets larger, it is impractical to have a grid line at every month and
        'numbering every month would make a confused graph! Hence, adaptive gridding is needed.

        If iNOM > 0 And iNOM <= 6 Then
            intMod4Graph = 1
        End If

        If iNOM > 6 And iNOM <= 11 Then
            intMod4Graph = 2
        End If

        If iNOM > 11 And iNOM <= 16 Then
            intMod4Graph = 3
        End If

        If iNOM > 16 And iNOM <= 21 Then
            intMod4Graph = 4
        End If

        If iNOM > 21 And iNOM <= 29 Then
            intMod4Graph = 6
        End If

        If iNOM > 29 Then
            intMod4Graph = 12
        End If

    End Sub

    Sub Draw_YAxis(ByVal iY As Integer)
        'Draws the axis across the frame

        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 15, iY, 228, iY) 'Draws a line for the y axis scale
        ' Each line is 1 px higher and 1 px further right than the last. Together they form a
        ' slanted band matching the 4 px bevel between the value axis at x 14 and the frame at x
        ' 18.
        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 16, iY - 1, 229, iY - 1) 'Draws a line for the y axis scale
        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 17, iY - 2, 230, iY - 2) 'Draws a line for the y axis scale
        objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 18, iY - 3, 231, iY - 3) 'Draws a line for the y axis scale

        objDisplay_GraphObject.DrawLine(BlackPen, 11, iY, 15, iY) 'Draws a line for the y axis zero value

        objDisplay_GraphObject.DrawString("0", GeneralFont7, BlackBrush, 3, iY - 4)

    End Sub

    Sub Draw_Bar3(ByVal iY As Integer, ByVal iYH As Integer, ByVal iXS As Integer, ByVal strLabel As String, ByVal intLabel As Integer)
        'Receives the y origin, the bar height and the X position for the bar.

        objDisplay_GraphObject.FillRectangle(GraphBrushMedium, iXS, Math.Min(iY + 1, iY + 1 + iYH), 6, Math.Abs(iYH)) 'Fill the bar

        objDisplay_GraphObject.DrawLine(GraphPenGray, iXS + 3, 154, iXS + 3, 157)

    End Sub

#End Region

#Region "Chart2 procedures"

    ''' <summary>
    ''' Clears the graph by drawing the stored background over it at 1,13.
    ''' </summary>
    Private Sub GraphObject_CLS()
        'Draws the background image over the loan graph which was previously drawn
        '1, 13
        objDisplay_GraphObject.DrawImage(PERSISTENT_BITMAP_Chart2, 1, 13)
    End Sub

    ''' <summary>
    ''' Resets all four labels, enables them, and selects amount (intSelected 0).
    ''' </summary>
    Private Sub New_Loan()

        fraMemory.Visible = False

        strLblRate = "RATE"
        strLblAmount = "AMOUNT"
        strLblTerm = "TERM"
        strLblPAYMENT = "PAYMENT"

        Timer1.Enabled = False

        intSelected = 0

        flgLblAmountEnabled = True
        flgLblRateEnabled = True
        flgLblPaymentEnabled = True
        flgLblTermEnabled = True

        flgPrintable = False

        UpdateLoanParams()

        GraphObject_CLS()

        Chart2_CLS() 'Blitz chart

        ' The pattern here is to draw into the off-screen bitmap first, then assign it to the
        ' picture box.
        picGraph.Image = objDisplayBitmap_Graph1Object
        picChart.Image = objDisplayBitmap_Chart2Object

        Main_CLS()
        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)
        Display_Main()

    End Sub

    Private Sub Main_CLS()
        'Draws the background image over the main screen
        '0, 0
        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_Main, 0, 0)
    End Sub

    Private Sub Display_Main()
        picMain.Image = objDisplayBitmap_MainObject
    End Sub

#End Region

    Private Sub Get_Gap_Between_Bars()
        'a b c d e f g h
        '1 2 3 4 5 6 7 8
        '
        'bars = 8        iNOM
        'gaps = 7        iNOM - 1

        'iG is the gap between bars; a single bar has no gap and stands in the middle
        iG = (195) / Math.Max(iNOM - 1, 1)

        'iSG is the space between the beginning of the frame and the first bar
        iSG = (10) + ((232 - 12) - (iG * (iNOM - 1))) / 2 'Left delimiter

    End Sub

    Private Sub picReduceLoanParams_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReduceLoanParams.MouseDown

        'LOAN PARAMS MAIN
        'Amount / principle
        If (e.X >= 127 And e.X <= 214) And (e.Y >= 29 And e.Y <= 42) Then
            ' The disabled check comes before the click sound, so a disabled label stays silent.
            ' The trial check comes after it.
            If flgLblAmountEnabled = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()

            If F10 = True Then
                MsgBox("Trial period has finished. Please register to continue using Easyloan. Thank you.", vbExclamation, "Trial.")
                GoTo Leave
            End If

            'THIS FIXES THE CLICKING IN MID SPREADSHEET SO THAT PREVIOUS BUTTON IS DEACTIVATED WHEN SELECTED GOTO ANOTHER
            If strLblAmount = "???" Then
                GoTo Leave
            End If

            ' intSelected is 0 amount, 1 rate, 2 term, 3 payment. This must match the mapping in
            ' Is_Keypad_Allowed.
            intSelected = 0
            cmdClear() 'Clear the screen, select 3
            Selected_Three()
        End If

        'Rate
        If (e.X >= 127 And e.X <= 214) And (e.Y >= 58 And e.Y <= 71) Then
            If flgLblRateEnabled = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()

            If F10 = True Then
                MsgBox("Trial period has finished. Please register to continue using Easyloan. Thank you.", vbExclamation, "Trial.")
                GoTo Leave
            End If

            'THIS FIXES THE CLICKING IN MID SPREADSHEET SO THAT PREVIOUS BUTTON IS DEACTIVATED WHEN SELECTED GOTO ANOTHER
            If strLblRate = "???" Then
                GoTo Leave
            End If

            intSelected = 1
            cmdClear() 'Clear the screen, select 3
            Selected_Three()
        End If

        'Term
        If (e.X >= 127 And e.X <= 214) And (e.Y >= 87 And e.Y <= 100) Then

            If flgLblTermEnabled = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()

            If F10 = True Then
                MsgBox("Trial period has finished. Please register to continue using Easyloan. Thank you.", vbExclamation, "Trial.")
                GoTo Leave
            End If

            'THIS FIXES THE CLICKING IN MID SPREADSHEET SO THAT PREVIOUS BUTTON IS DEACTIVATED WHEN SELECTED GOTO ANOTHER
            If strLblTerm = "???" Then
                GoTo Leave
            End If

            intSelected = 2
            cmdClear() 'Clear the screen, select 3
            Selected_Three()
        End If

        'Payment
        If (e.X >= 127 And e.X <= 214) And (e.Y >= 116 And e.Y <= 129) Then

            If flgLblPaymentEnabled = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()

            If F10 = True Then
                MsgBox("Trial period has finished. Please register to continue using Easyloan. Thank you.", vbExclamation, "Trial.")
                GoTo Leave
            End If

            'THIS FIXES THE CLICKING IN MID SPREADSHEET SO THAT PREVIOUS BUTTON IS DEACTIVATED WHEN SELECTED GOTO ANOTHER
            If strLblPAYMENT = "???" Then
                GoTo Leave
            End If

            intSelected = 3
            cmdClear() 'Clear the screen, select 3
            Selected_Three()
        End If
Leave:
    End Sub

    ''' <summary>
    ''' Any intSelected outside 0 to 3 leaves the keypad allowed.
    ''' </summary>
    Private Sub Is_Keypad_Allowed()
        flgCanKeypadBePressed = True
        If intSelected = 3 And flgLblPaymentEnabled = False Then
            flgCanKeypadBePressed = False
        End If

        If intSelected = 2 And flgLblTermEnabled = False Then
            flgCanKeypadBePressed = False
        End If

        If intSelected = 1 And flgLblRateEnabled = False Then
            flgCanKeypadBePressed = False
        End If

        If intSelected = 0 And flgLblAmountEnabled = False Then
            flgCanKeypadBePressed = False
        End If
    End Sub

    Private Sub picMain_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseDown

        'REGISTER

        If (e.X >= 88 And e.X <= 148) And (e.Y >= 122 And e.Y <= 135) Then

            If flgEasyLoanIsRegistered = True Then
                GoTo Leave
            End If

            PlaySound.ClickItem()

            '    REGISTRATION FORM

            cn.Open()
            cmd = New SqlCeCommand("SELECT * FROM owner", cn)
            dtr = cmd.ExecuteReader

            While dtr.Read()
                lblSerial.Text = dtr("SerialNo") 'In form 1
            End While

            dtr.Close()
            cmd.Dispose()
            cn.Close()
            fraRegister.Visible = True
            fraRegister.BringToFront()

        End If

        ' The keys are 18 px wide on a 21 px pitch starting at x 5. Row one covers y 167 to 185
        ' and row two y 187 to 205.
        If (e.X >= 5 And e.X <= 23) And (e.Y >= 167 And e.Y <= 185) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd0()
        End If

        If (e.X >= 26 And e.X <= 44) And (e.Y >= 167 And e.Y <= 185) Then

            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd1()
        End If

        If (e.X >= 47 And e.X <= 65) And (e.Y >= 167 And e.Y <= 185) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd2()
        End If

        If (e.X >= 68 And e.X <= 86) And (e.Y >= 167 And e.Y <= 185) Then

            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd3()
        End If

        If (e.X >= 89 And e.X <= 107) And (e.Y >= 167 And e.Y <= 185) Then

            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd4()
        End If

        If (e.X >= 110 And e.X <= 128) And (e.Y >= 167 And e.Y <= 185) Then

            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd5()
        End If

        If (e.X >= 131 And e.X <= 149) And (e.Y >= 167 And e.Y <= 185) Then

            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd6()
        End If

        If (e.X >= 152 And e.X <= 170) And (e.Y >= 167 And e.Y <= 185) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd7()
        End If

        If (e.X >= 173 And e.X <= 191) And (e.Y >= 167 And e.Y <= 185) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()

            cmd8()
        End If

        If (e.X >= 194 And e.X <= 212) And (e.Y >= 167 And e.Y <= 185) Then

            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmd9()
        End If

        If (e.X >= 215 And e.X <= 233) And (e.Y >= 167 And e.Y <= 185) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdPoint()
        End If

        If (e.X >= 5 And e.X <= 23) And (e.Y >= 187 And e.Y <= 205) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdPlus()
        End If

        If (e.X >= 26 And e.X <= 44) And (e.Y >= 187 And e.Y <= 205) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdMinus()
        End If

        If (e.X >= 47 And e.X <= 65) And (e.Y >= 187 And e.Y <= 205) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdMult()
        End If

        If (e.X >= 68 And e.X <= 86) And (e.Y >= 187 And e.Y <= 205) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdDiv()
        End If

        If (e.X >= 89 And e.X <= 107) And (e.Y >= 187 And e.Y <= 205) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdClear()
        End If

        If (e.X >= 110 And e.X <= 128) And (e.Y >= 187 And e.Y <= 205) Then
            Is_Keypad_Allowed()
            If flgCanKeypadBePressed = False Then
                GoTo Leave
            End If

            PlaySound.ClickItem()
            cmdEquals()
        End If

        'NEW
        If (e.X >= 131 And e.X <= 170) And (e.Y >= 187 And e.Y <= 205) Then
            timNewButton.Enabled = False
            PlaySound.ClickItem()

            cmdClear()

            New_Loan()

            ' New_Loan already drew the main screen, so clearing it again means both red images
            ' have to be redrawn before Display_Main.
            Main_CLS()

            flgNewGreen = False

            'LOADS THE RED NEW IMG
            objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_NewRed, 131, 187)

            'LOADS THE GO RED IMG
            objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)

            Display_Main()
            Display_Loan_Frames()

            fraMemory.Visible = False
        End If

        'GO
        If (e.X >= 173 And e.X <= 233) And (e.Y >= 187 And e.Y <= 205) Then
            PlaySound.ClickItem()

            GO()

        End If

Leave:
    End Sub

    Private Sub StandardToolbar_CLS()
        'Draws the background image over the toolbar

        objDisplay_ToolbarObject.DrawImage(PERSISTENT_BITMAP_Toolbar, 0, 0)
    End Sub

    Private Sub GiveDescription(ByVal strString As String)

        txtHelp.Text = strString

    End Sub

End Class
