' Defines the main form's state for a Windows CE program: a SQL Server Compact connection to a
' database file under \my documents, two native window functions from coredll.dll, flags, strings,
' dates and numeric scratch fields, calendar arrays, and a shared set of pens, brushes and fonts.
' Each display area also has a Bitmap, Bitmap and Graphics triple, all Nothing until assigned. The
' controls are WithEvents fields, so handlers in the class bind to their events through Handles
' clauses. Construction runs every field initializer first and then InitializeComponent, and
' disposal defers to the base form.
Imports System.Data.SqlServerCe
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports System.IO
Imports System.Convert
Imports System.Threading
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'coredll.dll is a file in the \windows\ directory that forms a core 
    '    part of the Windows functionality that various applications depend upon. 
    '    It is similar to the Kernel, User32 or GDI32.dll files in desktop Windows.

    'SetForegroundWindow(hwnd) Note that this function requires a window 
    '    handle (in the form of a number) as its input, so you will need to retrieve that handle before you 
    '    can use this function, which is what FindWindow() is used for.
    Public Declare Function FindWindow Lib "coredll.dll" (ByVal className As Char(), ByVal WindowsName As Char()) As Integer
    ''' <summary>
    ''' The Integer handle FindWindow returns is what SetForegroundWindow takes, and a zero result
    ''' means no window matched. Both names are passed as Char arrays, so a String argument needs
    ''' ToCharArray.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "coredll.dll" (ByVal hwnd As Integer) As Boolean

    ''' <summary>
    ''' Only these two flags start with set values. Every other Boolean field starts False, numeric
    ''' fields start at 0, Date fields at midnight on 1 January of year 1, and object and array
    ''' fields at Nothing.
    ''' </summary>
    Dim flgFULL_VERSION_NO_REG_REQUIRED As Boolean = False
    Dim flgTrial As Boolean = True

    Dim flgInvalidRegionalSettings As Boolean

    ''' <summary>
    ''' Building the connection object does not open it; the path has no drive letter because
    ''' Windows CE uses a single rooted file system. The database password sits in the connection
    ''' string itself.
    ''' </summary>
    Public cn As New SqlCeConnection("data source =\my documents\Cigarette.sdf ; SSCE:Database Password=YOUR_DATABASE_PASSWORD")
    ''' <summary>
    ''' A String field starts as Nothing. VB's = operator treats Nothing as equal to an empty
    ''' string, but calling a member such as Length on it throws.
    ''' </summary>
    Dim strQuitStart As String
    Dim flgCigaretteIsRegistered As Boolean

    Dim SQL1 As String
    Dim sTemp2 As String

    Dim dtr As SqlCeDataReader
    Dim cmd As SqlCeCommand

    Dim decimal_point As Boolean
    Dim flgCigaretteTrialExpired As Boolean

    Dim strThisValue As String
    Dim strLastValue As String
    Dim strOperator As String

    Dim flgEqualsWasLastButtonPressed As Boolean

    Dim sDS As String
    ''' <summary>
    ''' An unsized array stays Nothing until something assigns it, so UBound or indexing before then
    ''' throws.
    ''' </summary>
    Dim j() As String
    Dim flgEuropeanAmountFormat As Boolean
    ''' <summary>
    ''' VB gives the upper bound, not the count, so this array has 13 slots, indexes 0 to 12.
    ''' </summary>
    Dim strLine(12) As String
    Dim intReportPosition As Integer

    Dim strMonthName As String
    Dim prevX As Int32
    Dim prevY As Int32

    ' CALENDAR


    Dim aDayWidth(31) As Int32 ' The day of the week each day commences on for a maximum period of 31 days

    Dim ii As Integer

    Dim ButtonDirection As Integer '...indicates the next or previous month was selected
    ''' <summary>
    ''' Both bounds are upper bounds, giving 7 by 8 cells, indexes 0 to 6 and 0 to 7.
    ''' </summary>
    Dim aMonthDays(6, 7) As String
    ''' <summary>
    ''' Upper bound 42 gives 43 slots, so the 42 cells of six seven-day weeks fit whether counting
    ''' starts at 0 or 1.
    ''' </summary>
    Dim aDateArray(42) As String 'will hold up to 42 days for a month calendar (6 weeks * 7 days)

    'sets a Date variable to hold start date (ie sundays )
    Dim stDate As Date
    Dim mmonth As Integer
    Dim nMonthDays As Integer
    Dim nFirstDay As Integer
    Dim nArrayElCnt As Integer
    Dim tmpDate As Date
    Dim flgUserClickedNewDate As Boolean
    Dim ntxtWidth As Integer
    Dim objDisplay_Calendar As Graphics
    Dim objDisplayBitmap_Calendar As Bitmap

    ''' <summary>
    ''' In VB.NET one As clause types every name in the list, so all three are Integer; the same
    ''' holds for the grouped DateTime, Integer and String declarations below.
    ''' </summary>
    Dim xCell, yCell, iDay As Integer

    Dim strCalling_Type As String

    Dim datNow, datDateStopped As DateTime
    ''' <summary>
    ''' A Long holds a seconds count past the Integer limit of 2,147,483,647, which is about 68
    ''' years.
    ''' </summary>
    Dim intSecondsStoppedFor As Long
    Dim sTemp As String
    ''' <summary>
    ''' Despite its name this field is a Long, so a Double assigned to it is rounded to a whole
    ''' number with ties going to the even value: 2.5 becomes 2 and 3.5 becomes 4. The same holds
    ''' for dblExpected.
    ''' </summary>
    Dim dblResult As Long
    Dim dblPricePerPacket As Double
    Dim intSmokedPerDay As Integer

    Dim intS, intM, intH, intY, intD As Integer
    Dim dblSavedOverall As Double
    Dim dblSavedPW As Double
    Dim dblSavedPM As Double
    Dim dblSavedPA As Double
    Dim intLifeIcrease As Long
    Dim dblExpected As Long
    Dim datDateStarted As DateTime
    Dim din As StreamWriter
    Dim dinR As StreamReader


    Dim sD, sM, sY As String

    ''' <summary>
    ''' Each form instance creates these pens and brushes once and keeps them for its lifetime, so
    ''' drawing code can reuse them instead of allocating a pen or brush per paint.
    ''' </summary>
    Public LightGrayPen As New Pen(Color.LightGray)
    Public BlackPen As New Pen(Color.Black)
    Public RedPen As New Pen(Color.Red)
    Public BluePen As New Pen(Color.Blue)
    Public LightGreenPen As New Pen(Color.LightGreen)
    Public GreenPen As New Pen(Color.Green)
    Public DarkGreenPen As New Pen(Color.DarkGreen)
    Public BrownPen As New Pen(Color.Brown)
    Public LightBluePen As New Pen(Color.LightSteelBlue)
    Public WhitePen As New Pen(Color.White)
    Public GraphPenDark As New Pen(Color.Black)
    Public GraphPenMedium As New Pen(Color.Black)
    Public GraphPenLight As New Pen(Color.Black)
    Public CategoryPen As New Pen(Color.Black)
    ''' <summary>
    ''' The three-argument FromArgb sets red, green and blue with full opacity, so this pen matches
    ''' StatementBlueBrush exactly.
    ''' </summary>
    Public StatementBluePen As New Pen(Color.FromArgb(0, 0, 198))
    Public GraphPenDarkGray As New Pen(Color.DarkGray)
    Public GraphPenGray As New Pen(Color.Gray)
    Public YellowPen As New Pen(Color.Yellow)


    Public ReportPen As New Pen(Color.Black)
    Public ReportBrush As New SolidBrush(Color.Black)

    Public CategoryBrush As New SolidBrush(Color.Black)
    Public GraphBrushDark As New SolidBrush(Color.Black)
    Public GraphBrushMedium As New SolidBrush(Color.Black)
    Public GraphBrushLight As New SolidBrush(Color.Black)
    Public LightGrayBrush As New SolidBrush(Color.LightGray)
    Public VariableBrush As New SolidBrush(Color.Black)
    Public WhiteBrush As New SolidBrush(Color.White)
    Public BlueBrush As New SolidBrush(Color.Blue)
    Public RedBrush As New SolidBrush(Color.Red)
    Public BlackBrush As New SolidBrush(Color.Black)
    Public BrownBrush As New SolidBrush(Color.Brown)
    Public StatementGreenBrush As New SolidBrush(Color.FromArgb(115, 255, 115))
    Public StatementYellowBrush As New SolidBrush(Color.FromArgb(255, 255, 115))
    Public StatementBlueBrush As New SolidBrush(Color.FromArgb(0, 0, 198))

    Public DarkRedBrush As New SolidBrush(Color.DarkRed)
    Public DarkGreenBrush As New SolidBrush(Color.DarkGreen)
    Public GreenBrush As New SolidBrush(Color.Green)
    Public GeneralBrush As New SolidBrush(Color.Black)


    Public GeneralFont6 As New Font("Tahoma", 6, FontStyle.Regular)
    Public GeneralFont7 As New Font("Tahoma", 7, FontStyle.Regular)
    Public GeneralFontBold7 As New Font("Tahoma", 7, FontStyle.Bold)
    ''' <summary>
    ''' Or combines the FontStyle flags, so this font is both bold and underlined.
    ''' </summary>
    Public GeneralFontBoldUnderline7 As New Font("Tahoma", 7, _
        FontStyle.Underline Or FontStyle.Bold)

    Public GeneralFont8 As New Font("Tahoma", 8, FontStyle.Regular)
    ''' <summary>
    ''' Font sizes are in points; this one is 8.25 while the other 8-point fonts use a whole 8.
    ''' </summary>
    Public HelpFont As New Font("Tahoma", 8.25, FontStyle.Regular)
    Public GeneralFontBold8 As New Font("Tahoma", 8, FontStyle.Bold)
    Public GeneralFontBoldUnderline8 As New Font("Tahoma", 8, _
        FontStyle.Underline Or FontStyle.Bold)

    ''' <summary>
    ''' The initializer runs when the form instance is constructed and returns the assembly that
    ''' contains Form1.
    ''' </summary>
    Dim ASM_GENERAL As System.Reflection.Assembly = _
        System.Reflection.Assembly.GetExecutingAssembly()

    ''' <summary>
    ''' Nothing until assigned; a Stream here holds an open resource until closed.
    ''' </summary>
    Dim STREAM_GENERAL As System.IO.Stream

    Dim SCARY_BITMAP As Bitmap
    Dim SCARY As Graphics

#Region "Persistents"

    ''' <summary>
    ''' Each triple starts as Nothing, so any code that draws through one of these Graphics fields
    ''' needs it assigned first.
    ''' </summary>
    Dim PERSISTENT_BITMAP_LifeExpectancy As Bitmap
    Dim objDisplayBitmap_LifeExpectancy As Bitmap
    Dim objDisplay_LifeExpectancy As Graphics


    Dim PERSISTENT_BITMAP_Settings As Bitmap
    Dim objDisplayBitmap_Settings As Bitmap
    Dim objDisplay_Settings As Graphics

    Dim PERSISTENT_BITMAP_NonSmoker As Bitmap
    Dim objDisplayBitmap_NonSmoker As Bitmap
    Dim objDisplay_NonSmoker As Graphics

    Dim PERSISTENT_BITMAP_Quote As Bitmap
    Dim objDisplayBitmap_Quote As Bitmap
    Dim objDisplay_Quote As Graphics

    Dim PERSISTENT_BITMAP_Savings As Bitmap
    Dim objDisplayBitmap_Savings As Bitmap
    Dim objDisplay_Savings As Graphics

    Dim PERSISTENT_BITMAP_TheEvidence As Bitmap
    Dim objDisplayBitmap_TheEvidence As Bitmap
    Dim objDisplay_TheEvidence As Graphics

    Dim PERSISTENT_BITMAP_VitalSigns As Bitmap
    Dim objDisplayBitmap_VitalSigns As Bitmap
    Dim objDisplay_VitalSigns As Graphics

#End Region


    ''' <summary>
    ''' WithEvents lets methods declared with Handles receive these controls' events, and assigning
    ''' a new control to a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents picSplash As System.Windows.Forms.PictureBox
    Friend WithEvents fraToolbar As System.Windows.Forms.Panel
    Friend WithEvents picToolbar As System.Windows.Forms.PictureBox
    Friend WithEvents fraVitalSigns As System.Windows.Forms.Panel
    Friend WithEvents picVitalSigns As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so Tick handlers can touch controls
    ''' directly, but a long handler also blocks the UI.
    ''' </summary>
    Friend WithEvents timToolbar As System.Windows.Forms.Timer
    Friend WithEvents fraLifeExpectancy As System.Windows.Forms.Panel
    Friend WithEvents picLifeExpectancy As System.Windows.Forms.PictureBox
    Friend WithEvents fraNonSmoker As System.Windows.Forms.Panel
    Friend WithEvents picNonSmoker As System.Windows.Forms.PictureBox
    Friend WithEvents fraQuote As System.Windows.Forms.Panel
    Friend WithEvents picQuote As System.Windows.Forms.PictureBox
    Friend WithEvents fraSavings As System.Windows.Forms.Panel
    Friend WithEvents picSavings As System.Windows.Forms.PictureBox
    Friend WithEvents fraTheEvidence As System.Windows.Forms.Panel
    Friend WithEvents picTheEvidence As System.Windows.Forms.PictureBox
    Friend WithEvents timTimer As System.Windows.Forms.Timer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents fraSettings As System.Windows.Forms.Panel
    Friend WithEvents mnuVersionHistory As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOther As System.Windows.Forms.MenuItem
    Friend WithEvents picSettings As System.Windows.Forms.PictureBox
    Friend WithEvents txtPerDay As System.Windows.Forms.TextBox
    Friend WithEvents txtPerPacket As System.Windows.Forms.TextBox
    Friend WithEvents txtQuit As System.Windows.Forms.TextBox
    Friend WithEvents txtQuitH As System.Windows.Forms.TextBox
    Friend WithEvents txtQuitM As System.Windows.Forms.TextBox
    Friend WithEvents txtStarted As System.Windows.Forms.TextBox
    Friend WithEvents txtStartedH As System.Windows.Forms.TextBox
    Friend WithEvents txtStartedM As System.Windows.Forms.TextBox
    Friend WithEvents txtExpected As System.Windows.Forms.TextBox
    Friend WithEvents lblLifeExpectancy As System.Windows.Forms.Label
    Friend WithEvents lblLife As System.Windows.Forms.Label
    Friend WithEvents lblHeart As System.Windows.Forms.Label
    Friend WithEvents lblLung As System.Windows.Forms.Label
    Friend WithEvents lblNotSmokedFor As System.Windows.Forms.Label
    Friend WithEvents lblNotSmoked As System.Windows.Forms.Label
    Friend WithEvents lblQuote As System.Windows.Forms.Label
    Friend WithEvents lblFatalities As System.Windows.Forms.Label
    Friend WithEvents lblSaved As System.Windows.Forms.Label
    Friend WithEvents lblSmoked As System.Windows.Forms.Label
    Friend WithEvents lblSavedPW As System.Windows.Forms.Label
    Friend WithEvents lblSavedPM As System.Windows.Forms.Label
    Friend WithEvents lblSavedPA As System.Windows.Forms.Label
    Friend WithEvents cmbQuitH As System.Windows.Forms.ComboBox
    Friend WithEvents cmbQuitM As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStartedH As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStartedM As System.Windows.Forms.ComboBox
    Friend WithEvents fraSelectDate As System.Windows.Forms.Panel
    Friend WithEvents txtCalendarDate As System.Windows.Forms.TextBox
    Friend WithEvents picCal As System.Windows.Forms.PictureBox
    Friend WithEvents fraCalculatorInput As System.Windows.Forms.Panel
    Friend WithEvents fraReadout As System.Windows.Forms.Panel
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents txtPayment2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPayment As System.Windows.Forms.TextBox
    Friend WithEvents picCalc As System.Windows.Forms.PictureBox
    Friend WithEvents TimerYear As System.Windows.Forms.Timer
    Friend WithEvents fraRegister As System.Windows.Forms.Panel
    Friend WithEvents txtRegistrationCode As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents picRegisterScreen As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Dim PERSISTENT_BITMAP_ToolbarObject As Bitmap
    Dim objDisplayBitmap_ToolbarObject As Bitmap
    Dim objDisplay_ToolbarObject As Graphics

    Dim PERSISTENT_BITMAP_Pointer As Bitmap
    Dim objDisplayBitmap_Pointer As Bitmap
    Dim objDisplay_Pointer As Graphics

    ''' <summary>
    ''' Field initializers run after the implicit base constructor and before this body, so the
    ''' connection, pens, brushes, fonts and assembly reference already exist when
    ''' InitializeComponent is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Passing the flag on lets the base Form dispose the form and the controls it contains;
    ''' disposing is True on an explicit Dispose call and False from the finalizer.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class
