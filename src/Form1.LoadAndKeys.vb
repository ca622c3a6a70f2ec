Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitPB()

        lblSerial.TextAlign = ContentAlignment.TopCenter
        lblSerialInstructions.TextAlign = ContentAlignment.TopCenter

        ' CDate reads this string in the current culture. A day-first culture gives 1 May (month
        ' 5) and sets "UK"; a month-first culture gives 5 January and sets "US".
        If Month(CDate("01/05/2001")) = 5 Then
            sDS = "UK"
        Else
            sDS = "US"
        End If

        'Connect to database
        Initialise_Database()

        ' The connection stays open only until Cn.Close near the end of this method. Any load step
        ' that needs Cn must stay between the Open and the Close.
        Cn.Open()

        IPB(1)
        IPB(2)
        IPB(3)

        intFunctionRef = 1
        Box_Selected = 1

        ' FormatNumber uses the current culture, so this gives "0.00" or "0,00". The digit
        ' handlers test for exactly these two strings so the first key press replaces the zero
        ' instead of appending to it.
        txtAmount.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtPayment.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)

        'Initialise labels
        strLblRate = "RATE"
        strLblAmount = "AMOUNT"
        strLblTerm = "TERM"
        strLblPAYMENT = "PAYMENT"

        IPB(4)

        flgLblAmountEnabled = True
        flgLblRateEnabled = True
        flgLblPaymentEnabled = True
        flgLblTermEnabled = True


        intType = 0

        'Load persistent images from resources
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.Blank.gif")
        ' Blank.gif is also the blank graph drawn further down, so replacing it changes both the
        ' chart and the graph placeholders.
        PERSISTENT_BITMAP_Chart2 = New Bitmap(STREAM_GENERAL)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.GoGreen.gif")
        PERSISTENT_BITMAP_GoGreen = New Bitmap(STREAM_GENERAL)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.GoRed.gif")
        PERSISTENT_BITMAP_GoRed = New Bitmap(STREAM_GENERAL)

        IPB(5)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.NewGreen.gif")
        PERSISTENT_BITMAP_NewGreen = New Bitmap(STREAM_GENERAL)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.NewRed.gif")
        PERSISTENT_BITMAP_NewRed = New Bitmap(STREAM_GENERAL)

        'Initialise dynamic images and draw CHART2 to display
        IPB(6)
        IPB(7)

        'Create display bitmap and display graphics equivalent
        objDisplayBitmap_Chart2Object = New Bitmap(232, 147)
        objDisplay_Chart2Object = Graphics.FromImage(objDisplayBitmap_Chart2Object)

        'Draw persistent image onto to display
        objDisplay_Chart2Object.DrawImage(PERSISTENT_BITMAP_Chart2, 0, 0)

        'Draw display to picturebox control to display image
        picChart.Image = objDisplayBitmap_Chart2Object

        'Create display bitmap and display graphics equivalent
        objDisplayBitmap_ChartObject = New Bitmap(232, 147)
        objDisplay_ChartObject = Graphics.FromImage(objDisplayBitmap_ChartObject)


        'Create memory bitmap and display graphics equivalent
        objDisplayBitmap_MEMORYObject = New Bitmap(240, 180)
        objDisplay_MEMORYObject = Graphics.FromImage(objDisplayBitmap_MEMORYObject)

        'Create some memory bitmaps for memorised loans.
        Dim t As Integer
        ' Slots 0 to 6 give the seven memorised results promised in the help text. The three
        ' arrays must each have at least seven elements.
        For t = 0 To 6 Step 1
            'Create memory bitmap for parameters
            objDisplayBitmap_ParamsMemoryObject(t) = New Bitmap(232, 147)
            objDisplay_ParamsMemoryObject(t) = Graphics.FromImage(objDisplayBitmap_ParamsMemoryObject(t))

            'Create memory bitmap for chart
            objDisplayBitmap_ChartMemoryObject(t) = New Bitmap(232, 147)
            objDisplay_ChartMemoryObject(t) = Graphics.FromImage(objDisplayBitmap_ChartMemoryObject(t))

            'Create memory bitmap for graph
            objDisplayBitmap_GraphMemoryObject(t) = New Bitmap(240, 180)
            objDisplay_GraphMemoryObject(t) = Graphics.FromImage(objDisplayBitmap_GraphMemoryObject(t))
        Next t

        'Initialise dynamic images for graphs
        'and draw blank graph to screen
        'since there is no data to draw it with
        IPB(8)

        'Create display bitmap and display graphics equivalent
        objDisplayBitmap_GraphObject = New Bitmap(240, 180)
        objDisplay_GraphObject = Graphics.FromImage(objDisplayBitmap_GraphObject)

        'Initially draw blank graph on screen
        objDisplay_GraphObject.DrawImage(PERSISTENT_BITMAP_Chart2, 1, 13)

        'Add the image to the graph picturebox control
        picGraph.Image = objDisplayBitmap_GraphObject

        'Create display bitmap and display graphics equivalent (Graph 1)
        objDisplayBitmap_Graph1Object = New Bitmap(240, 180)
        objDisplay_Graph1Object = Graphics.FromImage(objDisplayBitmap_Graph1Object)

        'Create display bitmap and display graphics equivalent (Graph 2)
        objDisplayBitmap_Graph2Object = New Bitmap(240, 180)
        objDisplay_Graph2Object = Graphics.FromImage(objDisplayBitmap_Graph2Object)

        'Initialise static images and display image on screen
        IPB(9)
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.B0Blank.gif")
        PERSISTENT_BITMAP_Type = New Bitmap(STREAM_GENERAL)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.ReduceLoanParams.gif")
        PERSISTENT_BITMAP_LoanParams = New Bitmap(STREAM_GENERAL)

        'Create display bitmap and display graphics equivalent
        IPB(10)
        objDisplayBitmap_TypeToolbarObject = New Bitmap(240, 20)
        objDisplay_TypeToolbarObject = Graphics.FromImage(objDisplayBitmap_TypeToolbarObject)
        'Draw persistent image onto to display
        objDisplay_TypeToolbarObject.DrawImage(PERSISTENT_BITMAP_Type, 0, 0)
        'Draw display to picturebox control to display image
        picType.Image = objDisplayBitmap_TypeToolbarObject


        IPB(11)
        IPB(12)

        'Initialise static images and display image on screen
        IPB(13)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.MainToolbar.gif")
        PERSISTENT_BITMAP_Toolbar = New Bitmap(STREAM_GENERAL)


        'Initialise dynamic images and draw persistent image to display
        IPB(15)

        objDisplayBitmap_ToolbarObject = New Bitmap(240, 37)
        objDisplay_ToolbarObject = Graphics.FromImage(objDisplayBitmap_ToolbarObject)

        'Draw persistent images onto to display
        objDisplay_ToolbarObject.DrawImage(PERSISTENT_BITMAP_Toolbar, 0, 0)

        'Draw persistent and dynamic image to display
        picToolbar.Image = objDisplayBitmap_ToolbarObject

        'Load persistent images from resources
        IPB(16)
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.Main.gif")
        PERSISTENT_BITMAP_Main = New Bitmap(STREAM_GENERAL)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("EasyLoan.Welcome.gif")
        WELCOME_BITMAP = New Bitmap(STREAM_GENERAL)

        'Create display bitmap and display graphics equivalent
        objDisplayBitmap_MainObject = New Bitmap(240, 212)
        objDisplay_MainObject = Graphics.FromImage(objDisplayBitmap_MainObject)
        'Draw persistent image onto to display
        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_Main, 0, 0)

        'Draw display to picturebox control to display image
        'must be done after objMainObject is initialised.
        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)


        ' Display welcome image to start off with...
        objDisplay_MainObject.DrawImage(WELCOME_BITMAP, 4, 11)

        ' Check to see if EasyLoan is registered...
        IPB(17)
        ' This runs after the welcome image is drawn and before the bitmap is handed to picMain.
        Is_Registered()

        ' Draw the bitmap on screen
        picMain.Image = objDisplayBitmap_MainObject


        ' Create memory bitmap for loanparameters
        IPB(18)
        objDisplayBitmap_LoanParamsObject = New Bitmap(232, 147)
        objDisplay_LoanParamsObject = Graphics.FromImage(objDisplayBitmap_LoanParamsObject)


        IPB(20)
        IPB(21)


        CloPB()
        Cn.Close()

        ' Put EasyLoan RATE calculation on the display
        intEasyLoanFunctionSelected = 1

        'Main toolbar button selection - initialise
        intType = 1

        strHelp = "Visual Loan Analyser"
        strHelp = strHelp & vbCrLf & "============="
        strHelp = strHelp & vbCrLf & ""
        strHelp = strHelp & vbCrLf & "Select any three values then"
        strHelp = strHelp & vbCrLf & "click GO to calculate the"
        strHelp = strHelp & vbCrLf & "missing value."
        strHelp = strHelp & vbCrLf & ""
        strHelp = strHelp & vbCrLf & "Chart"
        strHelp = strHelp & vbCrLf & "===="
        strHelp = strHelp & vbCrLf & "This shows how much of the total"
        strHelp = strHelp & vbCrLf & "to be repaid is capital and how"
        strHelp = strHelp & vbCrLf & "much is interest."
        strHelp = strHelp & vbCrLf & ""
        strHelp = strHelp & vbCrLf & "Graph"
        strHelp = strHelp & vbCrLf & "===="
        strHelp = strHelp & vbCrLf & "The graph shows how much of the"
        strHelp = strHelp & vbCrLf & "monthly monthly payment is"
        strHelp = strHelp & vbCrLf & "interest and how much is"
        strHelp = strHelp & vbCrLf & "capital."
        strHelp = strHelp & vbCrLf & ""
        strHelp = strHelp & vbCrLf & "Toolbar"
        strHelp = strHelp & vbCrLf & "====="
        strHelp = strHelp & vbCrLf & "Each time you calculate a loan"
        strHelp = strHelp & vbCrLf & "or an investment a record is"
        strHelp = strHelp & vbCrLf & "kept (up to 7 of them). This"
        strHelp = strHelp & vbCrLf & "enables you to compare"
        strHelp = strHelp & vbCrLf & "different results at the"
        strHelp = strHelp & vbCrLf & "click of a button. Click the"
        strHelp = strHelp & vbCrLf & "* to go back to the current"
        strHelp = strHelp & vbCrLf & "calculation. Click the C "
        strHelp = strHelp & vbCrLf & "button to clear the memorised"
        strHelp = strHelp & vbCrLf & "results."
        txtHelp.Text = strHelp

        ' Must be set to TRUE on EasyLoanload to do initial display...
        flgNeverShownBefore = True

    End Sub

    Private Sub cmdClear()
        ' The placeholder is cleared in either culture's format. cmdClear then empties txtPayment
        ' anyway, so Update2 shows 0.00 and Update_Box writes that zero into the selected label.
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        decimal_point = False
        stroperator = ""
        strThisValue = "0"
        strLastValue = "0"
        txtPayment.Text = ""
        Update2()
        Update_Box()
    End Sub

    Sub Update2()
        'Update2 Updates txtPayment2 with correct
        'number of decimal places...
        'This is a display catch operation...

        On Error Resume Next

        ' FormatNumber cannot convert "" or a lone ".", so those show as zero. Any other
        ' conversion error is skipped by On Error Resume Next, and txtPayment2 keeps its previous
        ' text.
        If (RTrim(txtPayment.Text) <> "") And (RTrim(txtPayment.Text) <> ".") Then
            txtPayment2.Text = FormatNumber(txtPayment.Text, 2, TriState.True, TriState.False, TriState.False)
            If txtPayment.Text < 0 Then
            End If
        Else
            txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        End If

    End Sub

    ''' <summary>
    ''' Every case copies the formatted txtPayment2 text, with digit grouping, into txtAmount and
    ''' into the label of the selected parameter. The labels therefore hold display strings, not raw
    ''' input.
    ''' </summary>
    Private Sub Update_Box()
        ' Updates the value of the selected loan parameter.

        ' Must be called from subroutine which handles numeric clicks
        ' to update these values,

        Select Case intSelected
            Case 0 'AMOUNT
                txtAmount.Text = txtPayment2.Text
                strLblAmount = txtPayment2.Text

            Case 1 'RATE
                txtAmount.Text = txtPayment2.Text
                strLblRate = txtPayment2.Text

            Case 2 'TERM
                txtAmount.Text = txtPayment2.Text
                ' The term is kept with no decimal places, e.g. "36.00" becomes "36".
                strLblTerm = FormatNumber(txtPayment2.Text, 0, TriState.True, TriState.False, TriState.False)

            Case 3 'PAYMENT
                txtAmount.Text = txtPayment2.Text
                strLblPAYMENT = txtPayment2.Text
        End Select

        UpdateLoanParams()

    End Sub

    ''' <summary>
    ''' This acts only when at least three of the four labels are numeric. Each label at or below
    ''' zero is re-enabled. Each non-numeric label becomes "???" and is disabled, marking it as the
    ''' value to calculate. If all four are numeric, none is replaced.
    ''' </summary>
    Private Sub Selected_Three()

        If flgPrintable Then
            'Do nothing - you cannot press
            'command buttons if result is on the screen
            'you have to press the LOAN button to print
            'or the EDIT button to change any parameters.
        Else
            'If only three are selected,
            'lblPayment numbers are represented in the labels
            'the labels go green when they are selected

            'It's never supposed to press here unless the labels
            'have exactly three numbers in them...
            'but this statement must always be true anyway....
            If ((IsNumeric(strLblAmount) And IsNumeric(strLblRate) And IsNumeric(strLblTerm)) Or (IsNumeric(strLblAmount) And IsNumeric(strLblRate) And IsNumeric(strLblPAYMENT)) _
            Or (IsNumeric(strLblAmount) And IsNumeric(strLblPAYMENT) And IsNumeric(strLblTerm)) Or (IsNumeric(strLblPAYMENT) And IsNumeric(strLblRate) And IsNumeric(strLblTerm))) Then

                Dim amount_result As Boolean

                If (IsNumeric(strLblAmount)) Then
                    ' The label is a string compared with a number, so VB converts it to a number
                    ' first. The IsNumeric test above keeps that conversion from failing.
                    If (strLblAmount <= 0) Then
                        Timer1.Enabled = False
                        Main_CLS()
                        ' GoGreen goes into the same 173,187 spot that Form1_Load filled with
                        ' GoRed.
                        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                        Display_Main()
                        flgLblAmountEnabled = True
                        amount_result = True
                    End If
                End If

                If (IsNumeric(strLblRate)) Then
                    If (strLblRate <= 0) Then
                        Timer1.Enabled = False
                        Main_CLS()
                        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                        Display_Main()
                        flgLblRateEnabled = True
                        amount_result = True
                    End If
                End If

                If (IsNumeric(strLblTerm)) Then
                    If (strLblTerm <= 0) Then
                        Timer1.Enabled = False
                        Main_CLS()
                        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                        Display_Main()
                        flgLblTermEnabled = True
                        amount_result = True
                    End If
                End If

                If (IsNumeric(strLblPAYMENT)) Then
                    If (strLblPAYMENT <= 0) Then
                        Timer1.Enabled = False
                        Main_CLS()
                        objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                        Display_Main()
                        flgLblPaymentEnabled = True
                        amount_result = True
                    End If
                End If


                ' UpdateLoanParams is called after the label is set to "???" so the parameters
                ' display shows the unknown before the main display is redrawn.
                If (Not IsNumeric(strLblAmount)) Then
                    flgLblAmountEnabled = False
                    Me.strLblAmount = "???"
                    UpdateLoanParams()
                    Main_CLS()
                    objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                    Display_Main()

                End If

                If (Not IsNumeric(strLblRate)) Then
                    flgLblRateEnabled = False
                    Me.strLblRate = "???"
                    UpdateLoanParams()
                    Main_CLS()
                    objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                    Display_Main()
                End If

                If (Not IsNumeric(strLblTerm)) Then
                    flgLblTermEnabled = False
                    Me.strLblTerm = "???"
                    UpdateLoanParams()
                    Main_CLS()
                    objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                    Display_Main()
                End If

                If (Not IsNumeric(strLblPAYMENT)) Then
                    flgLblPaymentEnabled = False
                    Me.strLblPAYMENT = "???"
                    UpdateLoanParams()
                    Main_CLS()
                    objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
                    Display_Main()
                End If


                ' This turns Timer1 back on after any of the branches above turned it off.
                Timer1.Enabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' cmd0 to cmd9 differ only in the digit they append. A change to one should be made to all
    ''' ten.
    ''' </summary>
    Private Sub cmd0()
        'This is where numbers are added to the txtPayment
        'control
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        ' If the box is empty, this becomes "0". Later digits are appended after it.
        txtPayment.Text = txtPayment.Text + "0"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd1()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "1"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd2()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "2"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd3()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "3"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd4()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "4"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd5()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "5"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd6()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "6"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd7()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "7"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd8()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "8"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd9()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text + "9"
        Update2()
        Update_Box()
    End Sub
    ''' <summary>
    ''' This works like a chained calculator: the pending operator is applied to the running total
    ''' before "/" becomes pending. For example 10, "+", 5, then this gives strLastValue = "15",
    ''' which waits for the divisor.
    ''' </summary>
    Private Sub cmdDiv()

        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If

        If stroperator <> "" Then
            Select Case stroperator
                Case "+"
                    ' The formatted txtPayment2 is read, not txtPayment, so CDbl must parse
                    ' grouped digits in the current culture.
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) + CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    ' The order is last minus this: the running total minus the newly entered
                    ' value.
                    strLastValue = CStr(CDbl(strLastValue) - CDbl(strThisValue))
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    ' With a zero divisor the total is left as it was. cmdClear resets the
                    ' operator, but "/" is still set as pending below.
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CStr(CDbl(strLastValue) / CDbl(strThisValue))
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "EasyLoan")
                        cmdClear()
                    End If
                    strThisValue = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)

            End Select
        Else
            ' With no pending operator, the entered value simply becomes the running total.
            strThisValue = txtPayment2.Text
            strLastValue = CStr(CDbl(strThisValue))

        End If
        stroperator = "/"


        ' The entry is reset to the culture's zero string, so the next digit replaces it instead
        ' of being appended to it.
        txtPayment.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)

        decimal_point = False


    End Sub

    End Class
