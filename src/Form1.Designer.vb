Imports System.Math
Imports System.Data.SqlServerCe
Imports System.runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows Forms Designer generated code "
    'Required by the Windows Form Designer
    Private Sub InitializeComponent()
        Me.picType = New System.Windows.Forms.PictureBox
        Me.picToolbar = New System.Windows.Forms.PictureBox
        Me.picMain = New System.Windows.Forms.PictureBox
        Me.fraLoanParameters = New System.Windows.Forms.Panel
        Me.picReduceLoanParams = New System.Windows.Forms.PictureBox
        Me.txtPayment = New System.Windows.Forms.TextBox
        Me.txtPayment2 = New System.Windows.Forms.TextBox
        Me.txtAmount = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.fraLoanAmort = New System.Windows.Forms.Panel
        Me.lstAmort = New System.Windows.Forms.ListView
        Me.fraProgressBar = New System.Windows.Forms.Panel
        Me.picProgressBar = New System.Windows.Forms.PictureBox
        Me.fraChart = New System.Windows.Forms.Panel
        Me.picChart = New System.Windows.Forms.PictureBox
        Me.fraGraph = New System.Windows.Forms.Panel
        Me.picGraph = New System.Windows.Forms.PictureBox
        Me.fraHelp = New System.Windows.Forms.Panel
        Me.txtHelp = New System.Windows.Forms.TextBox
        Me.timNewButton = New System.Windows.Forms.Timer
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuCurrent = New System.Windows.Forms.MenuItem
        Me.mnuMemory1 = New System.Windows.Forms.MenuItem
        Me.mnuMemory2 = New System.Windows.Forms.MenuItem
        Me.mnuMemory3 = New System.Windows.Forms.MenuItem
        Me.mnuMemory4 = New System.Windows.Forms.MenuItem
        Me.mnuMemory5 = New System.Windows.Forms.MenuItem
        Me.mnuMemory6 = New System.Windows.Forms.MenuItem
        Me.mnuMemory7 = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.fraRegister = New System.Windows.Forms.Panel
        Me.btnRegister = New System.Windows.Forms.Button
        Me.lblSerialInstructions = New System.Windows.Forms.Label
        Me.txtRegistrationCode = New System.Windows.Forms.TextBox
        Me.lblSerial = New System.Windows.Forms.Label
        Me.fraMemory = New System.Windows.Forms.Panel
        Me.lstMemory7 = New System.Windows.Forms.ListView
        Me.lstMemory6 = New System.Windows.Forms.ListView
        Me.lstMemory5 = New System.Windows.Forms.ListView
        Me.lstMemory4 = New System.Windows.Forms.ListView
        Me.lstMemory3 = New System.Windows.Forms.ListView
        Me.lstMemory2 = New System.Windows.Forms.ListView
        Me.lstMemory1 = New System.Windows.Forms.ListView
        Me.picMemory = New System.Windows.Forms.PictureBox
        '
        'picType
        '
        Me.picType.Size = New System.Drawing.Size(240, 20)
        '
        'picToolbar
        '
        Me.picToolbar.Location = New System.Drawing.Point(0, 20)
        Me.picToolbar.Size = New System.Drawing.Size(240, 37)
        '
        'picMain
        '
        Me.picMain.Location = New System.Drawing.Point(0, 57)
        Me.picMain.Size = New System.Drawing.Size(240, 212)
        '
        'fraLoanParameters
        '
        Me.fraLoanParameters.Controls.Add(Me.picReduceLoanParams)
        Me.fraLoanParameters.Location = New System.Drawing.Point(4, 68)
        Me.fraLoanParameters.Size = New System.Drawing.Size(232, 147)
        Me.fraLoanParameters.Visible = False
        '
        'picReduceLoanParams
        '
        Me.picReduceLoanParams.Size = New System.Drawing.Size(232, 147)
        '
        'txtPayment
        '
        Me.txtPayment.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPayment.Location = New System.Drawing.Point(9, 325)
        Me.txtPayment.Size = New System.Drawing.Size(79, 20)
        Me.txtPayment.Text = "txtPayment"
        '
        'txtPayment2
        '
        Me.txtPayment2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPayment2.Location = New System.Drawing.Point(10, 353)
        Me.txtPayment2.Size = New System.Drawing.Size(79, 20)
        Me.txtPayment2.Text = "txtPayment2"
        '
        'txtAmount
        '
        Me.txtAmount.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAmount.Location = New System.Drawing.Point(10, 295)
        Me.txtAmount.Size = New System.Drawing.Size(77, 20)
        Me.txtAmount.Text = "txtAmount"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'fraLoanAmort
        '
        Me.fraLoanAmort.Controls.Add(Me.lstAmort)
        Me.fraLoanAmort.Location = New System.Drawing.Point(4, 68)
        Me.fraLoanAmort.Size = New System.Drawing.Size(232, 147)
        Me.fraLoanAmort.Visible = False
        '
        'lstAmort
        '
        Me.lstAmort.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstAmort.Size = New System.Drawing.Size(231, 147)
        Me.lstAmort.View = System.Windows.Forms.View.Details
        '
        'fraProgressBar
        '
        Me.fraProgressBar.Controls.Add(Me.picProgressBar)
        Me.fraProgressBar.Location = New System.Drawing.Point(0, 251)
        Me.fraProgressBar.Size = New System.Drawing.Size(240, 17)
        Me.fraProgressBar.Visible = False
        '
        'picProgressBar
        '
        Me.picProgressBar.Size = New System.Drawing.Size(240, 16)
        '
        'fraChart
        '
        Me.fraChart.Controls.Add(Me.picChart)
        Me.fraChart.Location = New System.Drawing.Point(4, 68)
        Me.fraChart.Size = New System.Drawing.Size(232, 147)
        Me.fraChart.Visible = False
        '
        'picChart
        '
        Me.picChart.Size = New System.Drawing.Size(232, 147)
        '
        'fraGraph
        '
        Me.fraGraph.Controls.Add(Me.picGraph)
        Me.fraGraph.Location = New System.Drawing.Point(4, 68)
        Me.fraGraph.Size = New System.Drawing.Size(232, 147)
        Me.fraGraph.Visible = False
        '
        'picGraph
        '
        Me.picGraph.Location = New System.Drawing.Point(-1, -13)
        Me.picGraph.Size = New System.Drawing.Size(240, 180)
        '
        'fraHelp
        '
        Me.fraHelp.Controls.Add(Me.txtHelp)
        Me.fraHelp.Location = New System.Drawing.Point(4, 68)
        Me.fraHelp.Size = New System.Drawing.Size(232, 147)
        Me.fraHelp.Visible = False
        '
        'txtHelp
        '
        Me.txtHelp.Location = New System.Drawing.Point(4, 4)
        Me.txtHelp.Multiline = True
        Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHelp.Size = New System.Drawing.Size(224, 138)
        Me.txtHelp.Text = "TextBox1"
        '
        'timNewButton
        '
        Me.timNewButton.Interval = 500
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuCurrent)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory1)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory2)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory3)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory4)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory5)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory6)
        Me.MainMenu1.MenuItems.Add(Me.mnuMemory7)
        Me.MainMenu1.MenuItems.Add(Me.mnuClear)
        '
        'mnuCurrent
        '
        Me.mnuCurrent.Enabled = False
        Me.mnuCurrent.Text = "*"
        '
        'mnuMemory1
        '
        Me.mnuMemory1.Enabled = False
        Me.mnuMemory1.Text = "1"
        '
        'mnuMemory2
        '
        Me.mnuMemory2.Enabled = False
        Me.mnuMemory2.Text = "2"
        '
        'mnuMemory3
        '
        Me.mnuMemory3.Enabled = False
        Me.mnuMemory3.Text = "3"
        '
        'mnuMemory4
        '
        Me.mnuMemory4.Enabled = False
        Me.mnuMemory4.Text = "4"
        '
        'mnuMemory5
        '
        Me.mnuMemory5.Enabled = False
        Me.mnuMemory5.Text = "5"
        '
        'mnuMemory6
        '
        Me.mnuMemory6.Enabled = False
        Me.mnuMemory6.Text = "6"
        '
        'mnuMemory7
        '
        Me.mnuMemory7.Enabled = False
        Me.mnuMemory7.Text = "7"
        '
        'mnuClear
        '
        Me.mnuClear.Enabled = False
        Me.mnuClear.Text = "C"
        '
        'fraRegister
        '
        Me.fraRegister.Controls.Add(Me.btnRegister)
        Me.fraRegister.Controls.Add(Me.lblSerialInstructions)
        Me.fraRegister.Controls.Add(Me.txtRegistrationCode)
        Me.fraRegister.Controls.Add(Me.lblSerial)
        Me.fraRegister.Location = New System.Drawing.Point(4, 68)
        Me.fraRegister.Size = New System.Drawing.Size(232, 147)
        Me.fraRegister.Visible = False
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(81, 112)
        Me.btnRegister.Size = New System.Drawing.Size(72, 21)
        Me.btnRegister.Text = "OK"
        '
        'lblSerialInstructions
        '
        Me.lblSerialInstructions.Location = New System.Drawing.Point(27, 17)
        Me.lblSerialInstructions.Size = New System.Drawing.Size(183, 18)
        Me.lblSerialInstructions.Text = "Your Serial No Is:"
        '
        'txtRegistrationCode
        '
        Me.txtRegistrationCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRegistrationCode.Location = New System.Drawing.Point(6, 80)
        Me.txtRegistrationCode.Size = New System.Drawing.Size(221, 20)
        Me.txtRegistrationCode.Text = "< Please enter Registration code here >"
        '
        'lblSerial
        '
        Me.lblSerial.Location = New System.Drawing.Point(72, 50)
        Me.lblSerial.Size = New System.Drawing.Size(88, 19)
        Me.lblSerial.Text = "00000000"
        '
        'fraMemory
        '
        Me.fraMemory.Controls.Add(Me.lstMemory7)
        Me.fraMemory.Controls.Add(Me.lstMemory6)
        Me.fraMemory.Controls.Add(Me.lstMemory5)
        Me.fraMemory.Controls.Add(Me.lstMemory4)
        Me.fraMemory.Controls.Add(Me.lstMemory3)
        Me.fraMemory.Controls.Add(Me.lstMemory2)
        Me.fraMemory.Controls.Add(Me.lstMemory1)
        Me.fraMemory.Controls.Add(Me.picMemory)
        Me.fraMemory.Location = New System.Drawing.Point(4, 68)
        Me.fraMemory.Size = New System.Drawing.Size(232, 147)
        Me.fraMemory.Visible = False
        '
        'lstMemory7
        '
        Me.lstMemory7.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory7.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory7.View = System.Windows.Forms.View.Details
        Me.lstMemory7.Visible = False
        '
        'lstMemory6
        '
        Me.lstMemory6.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory6.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory6.View = System.Windows.Forms.View.Details
        Me.lstMemory6.Visible = False
        '
        'lstMemory5
        '
        Me.lstMemory5.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory5.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory5.View = System.Windows.Forms.View.Details
        Me.lstMemory5.Visible = False
        '
        'lstMemory4
        '
        Me.lstMemory4.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory4.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory4.View = System.Windows.Forms.View.Details
        Me.lstMemory4.Visible = False
        '
        'lstMemory3
        '
        Me.lstMemory3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory3.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory3.View = System.Windows.Forms.View.Details
        Me.lstMemory3.Visible = False
        '
        'lstMemory2
        '
        Me.lstMemory2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory2.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory2.View = System.Windows.Forms.View.Details
        Me.lstMemory2.Visible = False
        '
        'lstMemory1
        '
        Me.lstMemory1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMemory1.Location = New System.Drawing.Point(1, 0)
        Me.lstMemory1.Size = New System.Drawing.Size(231, 147)
        Me.lstMemory1.View = System.Windows.Forms.View.Details
        Me.lstMemory1.Visible = False
        '
        'picMemory
        '
        Me.picMemory.Size = New System.Drawing.Size(240, 180)
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(240, 522)
        Me.Controls.Add(Me.fraMemory)
        Me.Controls.Add(Me.fraGraph)
        Me.Controls.Add(Me.fraLoanAmort)
        Me.Controls.Add(Me.fraChart)
        Me.Controls.Add(Me.fraRegister)
        Me.Controls.Add(Me.fraHelp)
        Me.Controls.Add(Me.fraLoanParameters)
        Me.Controls.Add(Me.fraProgressBar)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.txtPayment2)
        Me.Controls.Add(Me.txtPayment)
        Me.Controls.Add(Me.picMain)
        Me.Controls.Add(Me.picToolbar)
        Me.Controls.Add(Me.picType)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "EasyLoan"

    End Sub
    ''' <summary>
    ''' Single-instance entry point. The lookup matches by window title, so it only works while
    ''' Form1's Text stays exactly "EasyLoan"; renaming the form lets a second copy start.
    ''' </summary>
    Public Shared Sub Main()
        ' Look for an existing instance of the application.
        Dim hwnd As Integer = FindWindow(Nothing, "EasyLoan")
        ' A zero handle means no window carries that title, so a new form is run; any other value
        ' is an existing window, which is raised instead and this process ends.
        If hwnd <> 0 Then
            ' If found, bring its window to the top and exit.
            SetForegroundWindow(hwnd)
        Else
            ' Otherwise, run a new instance of the application.
            Application.Run(New Form1)
        End If
    End Sub
#End Region

End Class
