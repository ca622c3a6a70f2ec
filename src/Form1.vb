' Declares the state of one Windows Forms window on the compact device framework: its controls, a
' SQL Server Compact connection, and many form-level fields (numbers, strings, flags, bitmaps,
' Graphics objects, pens, brushes and fonts) that keep their values for the life of the form
' instance. Construction runs in a fixed order. MyBase.New runs first, then every field
' initialiser in this class, then InitializeComponent. So the connection, pens, brushes, fonts and
' assembly reference exist before any control does. Two native functions from coredll.dll are
' imported to locate a window by class or title and bring it to the front.
Imports System.IO
Imports System.Data.SqlServerCe

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MyBase.New must stay first. Visual Basic runs this class's field initialisers right after
    ''' it, and only then does InitializeComponent create the WithEvents controls. Any code that
    ''' touches a control must therefore go after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag goes to the base Form unchanged, so how the controls are cleaned up
        ' is left entirely to the base class.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to whatever object is assigned to the
    ''' field. Assigning a different control later moves those bindings to the new object.
    ''' </summary>
    Friend WithEvents picType As System.Windows.Forms.PictureBox
    Friend WithEvents picToolbar As System.Windows.Forms.PictureBox
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents fraLoanParameters As System.Windows.Forms.Panel
    Friend WithEvents picReduceLoanParams As System.Windows.Forms.PictureBox
    Friend WithEvents txtPayment As System.Windows.Forms.TextBox
    Friend WithEvents txtPayment2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can read and change
    ''' these controls directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents fraLoanAmort As System.Windows.Forms.Panel
    Friend WithEvents fraProgressBar As System.Windows.Forms.Panel
    Friend WithEvents picProgressBar As System.Windows.Forms.PictureBox
    Friend WithEvents fraChart As System.Windows.Forms.Panel
    Friend WithEvents picChart As System.Windows.Forms.PictureBox
    Friend WithEvents fraGraph As System.Windows.Forms.Panel
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents fraHelp As System.Windows.Forms.Panel
#End Region

    ''' <summary>
    ''' This is the only Boolean field here with an initialiser, so it starts True for every new
    ''' form. The flags below start False.
    ''' </summary>
    Dim flgFULL_VERSION_NO_REG_REQUIRED As Boolean = True

#Region " Global Variables "

    ''' <summary>
    ''' Public, so code holding the form instance can reach it. Creating it only parses the string
    ''' and leaves it closed until Open is called. The path begins with a backslash because the
    ''' device file system has no drive letters, and the password field must match the one the
    ''' database file was created with.
    ''' </summary>
    Public cn As New SqlCeConnection("data source =\my documents\EasyLoan.sdf ; SSCE:Database Password=<database-password>")

    Dim intNoOfMemories As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or given a size with
    ''' ReDim. Reading it before then throws.
    ''' </summary>
    Dim j() As String
    Dim flgNeverShownBefore As Boolean
    ''' <summary>
    ''' The command and the reader start as Nothing. They need the connection above to be open
    ''' before a command can be executed against it.
    ''' </summary>
    Dim cmd As SqlCeCommand
    Dim dtr As SqlCeDataReader
    Dim strHelp As String


    Dim flgDisableEasyLoanAsTrialExpired As Boolean

    Dim flgEasyLoanIsRegistered As Boolean

    Dim sTemp As String
    Dim sDS As String

    Dim SQL1 As String

    Dim flgDatabaseDidntExist As Boolean

    Dim intMemorySelected As Integer
    Dim intMemorisedDisplayType As Integer
    Dim intEasyLoanFunctionSelected As Integer
    Dim dblResult As Double
    Dim strLblVariable1 As String
    Dim strLblVariable2 As String
    Dim strLblVariable3 As String
    Dim strLblVariable4 As String
    Dim strLblVariable5 As String
    Dim intFunctionRef As Integer
    Dim strTempDesc As String

    Dim dblSCapital As Double
    Dim PreviousChartX2 As Integer
    Dim PreviousChartY2 As Integer
    Dim flgCanKeypadBePressed As Boolean

    Dim flgLblAmountEnabled As Boolean
    Dim flgLblRateEnabled As Boolean
    Dim flgLblPaymentEnabled As Boolean
    Dim flgLblTermEnabled As Boolean
    ''' <summary>
    ''' Despite the flg prefix, this holds a String, not a Boolean, and starts as Nothing.
    ''' </summary>
    Dim flgType As String
    Dim flgNewGreen As Boolean
    Dim dblSInterest As Double
    Dim intGraphYModCounter As Integer

    Dim flgGreen As Boolean
    Dim iBC As Integer
    Dim dblSPayment As Double
    Dim dblRPayment As Double
    Dim iSC As Integer
    Dim iMS As Integer
    Dim intMod4Graph As Integer
    Dim intBarMonths As Integer
    Dim sEOSM As String
    Dim sMS As String
    Dim sME As String
    Dim dDB4MS As String
    Dim dblProg As Double
    Dim intScaleY As Integer
    Dim strMoneyScale As String
    Dim dblRCapital As Double
    Dim dblRInterest As Double
    Dim iY0I As Integer
    Dim iG As Double
    Dim iSG As Double
    Dim dblYRange As Double
    Dim dBV As Double
    Dim dVM As Double
    Dim intPlot As Integer
    Dim dPT As Double

    Dim dMinV2P As Double
    Dim intCounterA As Integer
    Dim dMaxV2P As Double
    Dim iPCY As Integer
    Dim iPCY2 As Integer
    Dim iNOM As Integer
    ''' <summary>
    ''' The Graphics and Image fields below are only references. They stay Nothing until bitmaps are
    ''' created and Graphics objects are taken from them.
    ''' </summary>
    Dim objProgressBar As System.Drawing.Graphics
    Dim objProgressBarBitmap As System.Drawing.Image
    Dim intD As Integer
    Dim intCounterF As Integer
    Dim intLastIPB As Integer
    Dim PERSISTENT_BITMAP_Chart2 As Bitmap
    Dim strFind As String
    Dim flgEqualsWasLastButtonPressed As Boolean
    Dim dblRate As Double
    Dim dblTerm As Double
    Dim dblPayment As Double
    Dim dblAmount As Double
    Dim strLblAmount As String
    Dim strLblRate As String
    Dim strLblTerm As String
    Dim strLblPAYMENT As String
    Dim flgAdjusted As Boolean
    Dim intSelected As Integer
    Dim F10 As Boolean
    Dim decimal_point As Boolean
    Dim stroperator As String
    Dim strThisValue As String
    Dim strLastValue As String
    Dim InvStrLastValue As String
    Dim flgPrintable As Boolean
    Dim intType As Integer
    ''' <summary>
    ''' Evaluated once at construction, this returns the assembly containing this form. Its manifest
    ''' resources can be opened as streams, and STREAM_GENERAL is typed to hold such a stream.
    ''' </summary>
    Dim ASM_GENERAL As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
    Dim STREAM_GENERAL As System.IO.Stream
    Dim PERSISTENT_BITMAP_Type As Bitmap
    Dim PERSISTENT_BITMAP_Toolbar As Bitmap
    Dim PERSISTENT_BITMAP_Main As Bitmap
    Dim PERSISTENT_BITMAP_LoanParams As Bitmap
    Dim PERSISTENT_BITMAP_LoanTable As Bitmap
    Dim PERSISTENT_BITMAP_GoGreen As Bitmap
    Dim PERSISTENT_BITMAP_GoRed As Bitmap
    Dim PERSISTENT_BITMAP_NewGreen As Bitmap
    Dim PERSISTENT_BITMAP_NewRed As Bitmap
    Dim PERSISTENT_BITMAP_TableTitle As Bitmap
    Dim GeneralStringWidth As SizeF
    Dim WELCOME_BITMAP As Bitmap
    Dim objDisplay_MEMORYObject As System.Drawing.Graphics
    Dim objDisplayBitmap_MEMORYObject As System.Drawing.Bitmap
    ''' <summary>
    ''' A bound of (6) gives seven elements, indices 0 to 6, in each of these Graphics and Bitmap
    ''' arrays. All seven slots start as Nothing.
    ''' </summary>
    Dim objDisplay_ParamsMemoryObject(6) As System.Drawing.Graphics
    Dim objDisplayBitmap_ParamsMemoryObject(6) As System.Drawing.Bitmap
    Dim objDisplay_ChartMemoryObject(6) As System.Drawing.Graphics
    Dim objDisplayBitmap_ChartMemoryObject(6) As System.Drawing.Bitmap
    Dim objDisplay_GraphMemoryObject(6) As System.Drawing.Graphics
    Dim objDisplayBitmap_GraphMemoryObject(6) As System.Drawing.Bitmap
    Dim objDisplay_TypeToolbarObject As System.Drawing.Graphics
    Dim objDisplayBitmap_TypeToolbarObject As System.Drawing.Bitmap
    Dim objDisplay_TableTitleObject As System.Drawing.Graphics
    Dim objDisplayBitmap_TableTitleObject As System.Drawing.Bitmap
    Dim objDisplay_ToolbarObject As System.Drawing.Graphics
    Dim objDisplayBitmap_ToolbarObject As System.Drawing.Bitmap
    Dim objDisplay_GraphObject As System.Drawing.Graphics
    Dim objDisplayBitmap_GraphObject As System.Drawing.Bitmap
    Dim objDisplay_Graph1Object As System.Drawing.Graphics
    Dim objDisplayBitmap_Graph1Object As System.Drawing.Bitmap
    Dim objDisplay_Graph2Object As System.Drawing.Graphics
    Dim objDisplayBitmap_Graph2Object As System.Drawing.Bitmap
    Dim objDisplay_LoanTableObject As System.Drawing.Graphics
    Dim objDisplayBitmap_LoanTableObject As System.Drawing.Bitmap
    Dim objDisplay_MainObject As System.Drawing.Graphics
    Dim objDisplayBitmap_MainObject As System.Drawing.Bitmap
    Dim objDisplay_LoanParamsObject As System.Drawing.Graphics
    Dim objDisplayBitmap_LoanParamsObject As System.Drawing.Bitmap
    Dim objDisplay_Chart2Object As System.Drawing.Graphics
    Dim objDisplayBitmap_Chart2Object As System.Drawing.Bitmap

    Dim objDisplay_ChartObject As System.Drawing.Graphics
    Dim objDisplayBitmap_ChartObject As System.Drawing.Bitmap

    ''' <summary>
    ''' Each pen and brush is created per form instance and wraps a native drawing resource.
    ''' Pen.Color and SolidBrush.Color can be reassigned, so these colours are only starting values.
    ''' For example, GraphPenDark, GraphPenMedium, GraphPenLight and CategoryPen all start black.
    ''' </summary>
    Public LightGrayPen As New System.Drawing.Pen(Color.LightGray)
    Public BlackPen As New System.Drawing.Pen(Color.Black)
    Public RedPen As New System.Drawing.Pen(Color.Red)
    Public DarkRedPen As New System.Drawing.Pen(Color.DarkRed)
    Public BluePen As New System.Drawing.Pen(Color.Blue)
    Public LightGreenPen As New System.Drawing.Pen(Color.LightGreen)
    Public GreenPen As New System.Drawing.Pen(Color.Green)
    Public DarkGreenPen As New System.Drawing.Pen(Color.DarkGreen)
    Public BrownPen As New System.Drawing.Pen(Color.Brown)
    Public LightBluePen As New System.Drawing.Pen(Color.LightSteelBlue)
    Public WhitePen As New System.Drawing.Pen(Color.White)
    Public GraphPenDark As New System.Drawing.Pen(Color.Black)
    Public GraphPenMedium As New System.Drawing.Pen(Color.Black)
    Public GraphPenLight As New System.Drawing.Pen(Color.Black)
    Public CategoryPen As New System.Drawing.Pen(Color.Black)
    ''' <summary>
    ''' FromArgb with three arguments sets alpha to 255. This pen is therefore opaque and matches
    ''' StatementBlueBrush exactly: red 0, green 0, blue 198.
    ''' </summary>
    Public StatementBluePen As New System.Drawing.Pen(Color.FromArgb(0, 0, 198))
    Public GraphPenDarkGray As New System.Drawing.Pen(Color.DarkGray)
    Public GraphPenGray As New System.Drawing.Pen(Color.Gray)
    Public YellowPen As New System.Drawing.Pen(Color.Yellow)
    Public ReportPen As New System.Drawing.Pen(Color.Black)

    Public ReportBrush As New System.Drawing.SolidBrush(Color.Black)
    Public CategoryBrush As New System.Drawing.SolidBrush(Color.Black)
    Public GraphBrushDark As New System.Drawing.SolidBrush(Color.Black)
    Public GraphBrushMedium As New System.Drawing.SolidBrush(Color.Black)
    Public GraphBrushLight As New System.Drawing.SolidBrush(Color.Black)
    Public LightGrayBrush As New System.Drawing.SolidBrush(Color.LightGray)
    Public VariableBrush As New System.Drawing.SolidBrush(Color.Black)
    Public WhiteBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.White)
    Public BlueBrush As New System.Drawing.SolidBrush(Color.Blue)
    Public RedBrush As New System.Drawing.SolidBrush(Color.Red)
    Public BlackBrush As New System.Drawing.SolidBrush(Color.Black)
    Public BrownBrush As New System.Drawing.SolidBrush(Color.Brown)
    ''' <summary>
    ''' The two statement brushes differ only in the blue channel. Green is 115, 255, 115 and yellow
    ''' is 255, 255, 115, both fully opaque.
    ''' </summary>
    Public StatementGreenBrush As New System.Drawing.SolidBrush(Color.FromArgb(115, 255, 115))
    Public StatementYellowBrush As New System.Drawing.SolidBrush(Color.FromArgb(255, 255, 115))
    Public StatementBlueBrush As New System.Drawing.SolidBrush(Color.FromArgb(0, 0, 198))
    Public DarkRedBrush As New System.Drawing.SolidBrush(Color.DarkRed)
    Public DarkGreenBrush As New System.Drawing.SolidBrush(Color.DarkGreen)
    Public GreenBrush As New System.Drawing.SolidBrush(Color.Green)
    Public GeneralBrush As New System.Drawing.SolidBrush(Color.Black)
    ''' <summary>
    ''' The Font constructor without a unit argument measures size in points. The 6, 7 and 8 here
    ''' are point sizes, not pixels, so on-screen height depends on the device DPI.
    ''' </summary>
    Public GeneralFont6 As New System.Drawing.Font("Tahoma", 6, FontStyle.Regular)
    Public GeneralFont7 As New System.Drawing.Font("Tahoma", 7, FontStyle.Regular)
    Public GeneralFontBold7 As New System.Drawing.Font("Tahoma", 7, FontStyle.Bold)
    Public GeneralFontBoldUnderline7 As New System.Drawing.Font("Tahoma", 7, FontStyle.Bold Or FontStyle.Underline)
    Public GeneralFont8 As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
    Public HelpFont As New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
    Public GeneralFontBold8 As New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
    Public GeneralFontBoldUnderline8 As New System.Drawing.Font("Tahoma", 8, FontStyle.Bold Or FontStyle.Underline)

    Dim iPRY As Integer
    Dim iPCX As Integer
    Dim iPRX As Integer
    Dim intPieX As Integer
    Dim intPieY As Integer
    Dim dPSF As Double
    Dim iPRP As Integer
    Dim i4 As Integer
    Dim intB As Integer
    Dim i9 As Integer
    Dim dblThisCatTotal As Double
    Dim strLastLine As String
    Dim dblOTotal As Double

    ''' <summary>
    ''' Visual Basic bounds are upper indices, so PiePV holds 9 rows by 4 columns, 36 strings in
    ''' all, each starting as Nothing.
    ''' </summary>
    Dim PiePV(8, 3) As String
    Dim colM As System.Drawing.Color
    Dim RGB_RED As Integer
    Dim RGB_GREEN As Integer
    Dim RGB_BLUE As Integer
    ''' <summary>
    ''' PlV(250, 2) gives 251 rows by 3 columns, 753 strings in all. Any index above 250 in the
    ''' first dimension throws IndexOutOfRangeException.
    ''' </summary>
    Dim PlV(250, 2) As String

    Dim intcounterdispPos As Integer

    Dim F12 As Boolean
    Dim i6 As Integer
    Dim iLPX As Integer
    Dim iLPY As Integer
    Dim dblTemp As Double
    Dim colS As String
    Dim RGB_R As Integer
    Dim RGB_G As Integer
    Dim RGB_B As Integer

#Region " Chart Variables "

    ''' <summary>
    ''' Three Point structures, indices 0 to 2. Points are value types, so each element starts at
    ''' (0, 0) rather than Nothing.
    ''' </summary>
    Dim ChartSlicePoints(2) As System.Drawing.Point
    Dim ChartRadAngle As Double
    ''' <summary>
    ''' 0.01745 is pi/180 rounded to four significant figures, and the error grows with the angle.
    ''' For example, 90 × 0.01745 = 1.5705 rad against the true 1.5708, and 360 × 0.01745 = 6.282
    ''' against 6.2832, about 0.0012 rad short over a full circle.
    ''' </summary>
    Const RADConv As Double = 0.01745 ' Radian constant = Pi/180
    Dim ChartSinResult As Double
    Dim ChartCosResult As Double
    Dim PreviousChartX1 As Integer
    Dim PreviousChartY1 As Integer

    Dim ThisChartX1 As Integer
    Dim ThisChartY1 As Integer

    Dim ThisChartX2 As Integer
    Dim ThisChartY2 As Integer


    ''' <summary>
    ''' The two bitmap and Graphics pairs are separate references. Drawing through one Graphics
    ''' affects only the bitmap it was created from.
    ''' </summary>
    Dim ChartBitmap1 As Bitmap
    Dim objDrawChartExpense As Graphics

    Dim ChartBitmap1Display As Bitmap
    Dim objDrawChartExpenseDisplay As Graphics

    Dim datTimeNow As Date
    Dim datTimeBefore As Date
    ''' <summary>
    ''' Subtracting one Date from another gives a TimeSpan. Its TotalSeconds is a Double, which is
    ''' the type of this field.
    ''' </summary>
    Dim dblSecondsDifference As Double

#End Region

    Dim Box_Selected As Integer
    Dim flgValues As Boolean
    Dim Lastboxclicked As Integer

    ''' <summary>
    ''' A Declare inside a class is Shared and Public by default. Both strings are marshalled as
    ''' null-terminated UTF-16 pointers. Passing Nothing sends a null pointer, which the Win32
    ''' FindWindow treats as "match any" for that argument. The result is a window handle held in a
    ''' 32-bit Integer, and zero means no window matched.
    ''' </summary>
    Declare Function FindWindow Lib "coredll.dll" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal className As String, _
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal WindowsName As String) As Integer

    ''' <summary>
    ''' This takes a handle such as the one FindWindow returns and reports True when the window was
    ''' brought to the foreground. A zero handle from a failed search gives False.
    ''' </summary>
    Declare Function SetForegroundWindow Lib "coredll.dll" (ByVal hwnd As Integer) As Boolean


#End Region

#Region " Linked Menu Items and Buttons "

    ''' <summary>
    ''' A MainMenu, which forms on the compact framework use for the bottom menu bar. The memory
    ''' menu items and the memory list views are numbered 1 to 7, seven of each.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A second Windows Forms timer. Like Timer1, it raises Tick on the UI thread, independently of
    ''' Timer1's interval.
    ''' </summary>
    Friend WithEvents timNewButton As System.Windows.Forms.Timer
    Friend WithEvents fraRegister As System.Windows.Forms.Panel
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtRegistrationCode As System.Windows.Forms.TextBox
    Friend WithEvents lblSerialInstructions As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    ''' <summary>
    ''' A ListView field only. Its columns and rows come from InitializeComponent or from later
    ''' code, not from this declaration.
    ''' </summary>
    Friend WithEvents lstAmort As System.Windows.Forms.ListView
    Friend WithEvents fraMemory As System.Windows.Forms.Panel
    Friend WithEvents picMemory As System.Windows.Forms.PictureBox
    Friend WithEvents lstMemory5 As System.Windows.Forms.ListView
    Friend WithEvents mnuCurrent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemory7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents lstMemory6 As System.Windows.Forms.ListView
    Friend WithEvents lstMemory1 As System.Windows.Forms.ListView
    Friend WithEvents lstMemory2 As System.Windows.Forms.ListView
    Friend WithEvents lstMemory3 As System.Windows.Forms.ListView
    Friend WithEvents lstMemory4 As System.Windows.Forms.ListView
    Friend WithEvents lstMemory7 As System.Windows.Forms.ListView
#End Region

End Class
