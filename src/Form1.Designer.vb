Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.picSplash = New System.Windows.Forms.PictureBox()
        Me.fraToolbar = New System.Windows.Forms.Panel()
        Me.picToolbar = New System.Windows.Forms.PictureBox()
        Me.fraVitalSigns = New System.Windows.Forms.Panel()
        Me.picVitalSigns = New System.Windows.Forms.PictureBox()
        Me.timToolbar = New System.Windows.Forms.Timer()
        Me.fraLifeExpectancy = New System.Windows.Forms.Panel()
        Me.lblLung = New System.Windows.Forms.Label()
        Me.lblHeart = New System.Windows.Forms.Label()
        Me.lblLife = New System.Windows.Forms.Label()
        Me.lblLifeExpectancy = New System.Windows.Forms.Label()
        Me.picLifeExpectancy = New System.Windows.Forms.PictureBox()
        Me.fraNonSmoker = New System.Windows.Forms.Panel()
        Me.lblSmoked = New System.Windows.Forms.Label()
        Me.lblNotSmoked = New System.Windows.Forms.Label()
        Me.lblNotSmokedFor = New System.Windows.Forms.Label()
        Me.picNonSmoker = New System.Windows.Forms.PictureBox()
        Me.fraQuote = New System.Windows.Forms.Panel()
        Me.lblQuote = New System.Windows.Forms.Label()
        Me.picQuote = New System.Windows.Forms.PictureBox()
        Me.fraSavings = New System.Windows.Forms.Panel()
        Me.lblSavedPA = New System.Windows.Forms.Label()
        Me.lblSavedPM = New System.Windows.Forms.Label()
        Me.lblSavedPW = New System.Windows.Forms.Label()
        Me.lblSaved = New System.Windows.Forms.Label()
        Me.picSavings = New System.Windows.Forms.PictureBox()
        Me.fraTheEvidence = New System.Windows.Forms.Panel()
        Me.lblFatalities = New System.Windows.Forms.Label()
        Me.picTheEvidence = New System.Windows.Forms.PictureBox()
        Me.timTimer = New System.Windows.Forms.Timer()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuRegister = New System.Windows.Forms.MenuItem()
        Me.mnuVersionHistory = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuOther = New System.Windows.Forms.MenuItem()
        Me.fraSettings = New System.Windows.Forms.Panel()
        Me.txtStartedM = New System.Windows.Forms.TextBox()
        Me.txtStartedH = New System.Windows.Forms.TextBox()
        Me.cmbStartedM = New System.Windows.Forms.ComboBox()
        Me.cmbStartedH = New System.Windows.Forms.ComboBox()
        Me.txtQuitM = New System.Windows.Forms.TextBox()
        Me.cmbQuitM = New System.Windows.Forms.ComboBox()
        Me.txtQuitH = New System.Windows.Forms.TextBox()
        Me.cmbQuitH = New System.Windows.Forms.ComboBox()
        Me.txtExpected = New System.Windows.Forms.TextBox()
        Me.txtStarted = New System.Windows.Forms.TextBox()
        Me.txtQuit = New System.Windows.Forms.TextBox()
        Me.txtPerPacket = New System.Windows.Forms.TextBox()
        Me.txtPerDay = New System.Windows.Forms.TextBox()
        Me.picSettings = New System.Windows.Forms.PictureBox()
        Me.fraSelectDate = New System.Windows.Forms.Panel()
        Me.txtCalendarDate = New System.Windows.Forms.TextBox()
        Me.picCal = New System.Windows.Forms.PictureBox()
        Me.fraCalculatorInput = New System.Windows.Forms.Panel()
        Me.fraReadout = New System.Windows.Forms.Panel()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.txtPayment2 = New System.Windows.Forms.TextBox()
        Me.txtPayment = New System.Windows.Forms.TextBox()
        Me.picCalc = New System.Windows.Forms.PictureBox()
        Me.TimerYear = New System.Windows.Forms.Timer()
        Me.fraRegister = New System.Windows.Forms.Panel()
        Me.txtRegistrationCode = New System.Windows.Forms.TextBox()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.picRegisterScreen = New System.Windows.Forms.PictureBox()
        '
        'picSplash
        '
        Me.picSplash.Location = New System.Drawing.Point(0, 35)
        Me.picSplash.Size = New System.Drawing.Size(240, 270)
        '
        'fraToolbar
        '
        Me.fraToolbar.Controls.Add(Me.picToolbar)
        Me.fraToolbar.Size = New System.Drawing.Size(240, 35)
        '
        'picToolbar
        '
        Me.picToolbar.Size = New System.Drawing.Size(240, 35)
        '
        'fraVitalSigns
        '
        Me.fraVitalSigns.Controls.Add(Me.picVitalSigns)
        Me.fraVitalSigns.Location = New System.Drawing.Point(0, 35)
        Me.fraVitalSigns.Size = New System.Drawing.Size(240, 233)
        Me.fraVitalSigns.Visible = False
        '
        'picVitalSigns
        '
        Me.picVitalSigns.Size = New System.Drawing.Size(240, 233)
        '
        'timToolbar
        '
        Me.timToolbar.Interval = 350
        '
        'fraLifeExpectancy
        '
        Me.fraLifeExpectancy.Controls.Add(Me.lblLung)
        Me.fraLifeExpectancy.Controls.Add(Me.lblHeart)
        Me.fraLifeExpectancy.Controls.Add(Me.lblLife)
        Me.fraLifeExpectancy.Controls.Add(Me.lblLifeExpectancy)
        Me.fraLifeExpectancy.Controls.Add(Me.picLifeExpectancy)
        Me.fraLifeExpectancy.Location = New System.Drawing.Point(0, 35)
        Me.fraLifeExpectancy.Size = New System.Drawing.Size(240, 233)
        Me.fraLifeExpectancy.Visible = False
        '
        'lblLung
        '
        Me.lblLung.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLung.Location = New System.Drawing.Point(40, 200)
        Me.lblLung.Size = New System.Drawing.Size(168, 19)
        Me.lblLung.Text = "lblLung"
        '
        'lblHeart
        '
        Me.lblHeart.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeart.Location = New System.Drawing.Point(40, 146)
        Me.lblHeart.Size = New System.Drawing.Size(168, 19)
        Me.lblHeart.Text = "lblHeart"
        '
        'lblLife
        '
        Me.lblLife.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLife.Location = New System.Drawing.Point(40, 38)
        Me.lblLife.Size = New System.Drawing.Size(168, 19)
        Me.lblLife.Text = "lblLife"
        '
        'lblLifeExpectancy
        '
        Me.lblLifeExpectancy.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLifeExpectancy.Location = New System.Drawing.Point(40, 92)
        Me.lblLifeExpectancy.Size = New System.Drawing.Size(168, 19)
        Me.lblLifeExpectancy.Text = "lblLifeExpectancy"
        '
        'picLifeExpectancy
        '
        Me.picLifeExpectancy.Size = New System.Drawing.Size(240, 233)
        '
        'fraNonSmoker
        '
        Me.fraNonSmoker.Controls.Add(Me.lblSmoked)
        Me.fraNonSmoker.Controls.Add(Me.lblNotSmoked)
        Me.fraNonSmoker.Controls.Add(Me.lblNotSmokedFor)
        Me.fraNonSmoker.Controls.Add(Me.picNonSmoker)
        Me.fraNonSmoker.Location = New System.Drawing.Point(0, 35)
        Me.fraNonSmoker.Size = New System.Drawing.Size(240, 233)
        Me.fraNonSmoker.Visible = False
        '
        'lblSmoked
        '
        Me.lblSmoked.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblSmoked.Location = New System.Drawing.Point(46, 146)
        Me.lblSmoked.Size = New System.Drawing.Size(154, 19)
        Me.lblSmoked.Text = "lblSmoked"
        '
        'lblNotSmoked
        '
        Me.lblNotSmoked.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblNotSmoked.Location = New System.Drawing.Point(46, 92)
        Me.lblNotSmoked.Size = New System.Drawing.Size(154, 19)
        Me.lblNotSmoked.Text = "lblNotSmoked"
        '
        'lblNotSmokedFor
        '
        Me.lblNotSmokedFor.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblNotSmokedFor.Location = New System.Drawing.Point(40, 38)
        Me.lblNotSmokedFor.Size = New System.Drawing.Size(168, 19)
        Me.lblNotSmokedFor.Text = "lblNotSmokedFor"
        '
        'picNonSmoker
        '
        Me.picNonSmoker.Size = New System.Drawing.Size(240, 233)
        '
        'fraQuote
        '
        Me.fraQuote.Controls.Add(Me.lblQuote)
        Me.fraQuote.Controls.Add(Me.picQuote)
        Me.fraQuote.Location = New System.Drawing.Point(0, 35)
        Me.fraQuote.Size = New System.Drawing.Size(240, 233)
        Me.fraQuote.Visible = False
        '
        'lblQuote
        '
        Me.lblQuote.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblQuote.Location = New System.Drawing.Point(10, 24)
        Me.lblQuote.Size = New System.Drawing.Size(221, 198)
        Me.lblQuote.Text = "Label1"
        '
        'picQuote
        '
        Me.picQuote.Size = New System.Drawing.Size(240, 233)
        '
        'fraSavings
        '
        Me.fraSavings.Controls.Add(Me.lblSavedPA)
        Me.fraSavings.Controls.Add(Me.lblSavedPM)
        Me.fraSavings.Controls.Add(Me.lblSavedPW)
        Me.fraSavings.Controls.Add(Me.lblSaved)
        Me.fraSavings.Controls.Add(Me.picSavings)
        Me.fraSavings.Location = New System.Drawing.Point(0, 35)
        Me.fraSavings.Size = New System.Drawing.Size(240, 233)
        Me.fraSavings.Visible = False
        '
        'lblSavedPA
        '
        Me.lblSavedPA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSavedPA.Location = New System.Drawing.Point(116, 151)
        Me.lblSavedPA.Size = New System.Drawing.Size(90, 17)
        Me.lblSavedPA.Text = "lblSavedPA"
        '
        'lblSavedPM
        '
        Me.lblSavedPM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSavedPM.Location = New System.Drawing.Point(116, 124)
        Me.lblSavedPM.Size = New System.Drawing.Size(90, 17)
        Me.lblSavedPM.Text = "lblSavedPM"
        '
        'lblSavedPW
        '
        Me.lblSavedPW.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSavedPW.Location = New System.Drawing.Point(116, 97)
        Me.lblSavedPW.Size = New System.Drawing.Size(90, 17)
        Me.lblSavedPW.Text = "lblSavedPW"
        '
        'lblSaved
        '
        Me.lblSaved.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSaved.Location = New System.Drawing.Point(116, 54)
        Me.lblSaved.Size = New System.Drawing.Size(90, 17)
        Me.lblSaved.Text = "lblSaved"
        '
        'picSavings
        '
        Me.picSavings.Size = New System.Drawing.Size(240, 233)
        '
        'fraTheEvidence
        '
        Me.fraTheEvidence.Controls.Add(Me.lblFatalities)
        Me.fraTheEvidence.Controls.Add(Me.picTheEvidence)
        Me.fraTheEvidence.Location = New System.Drawing.Point(0, 35)
        Me.fraTheEvidence.Size = New System.Drawing.Size(240, 233)
        Me.fraTheEvidence.Visible = False
        '
        'lblFatalities
        '
        Me.lblFatalities.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblFatalities.Location = New System.Drawing.Point(43, 207)
        Me.lblFatalities.Size = New System.Drawing.Size(164, 17)
        Me.lblFatalities.Text = "lblFatalities"
        '
        'picTheEvidence
        '
        Me.picTheEvidence.Size = New System.Drawing.Size(240, 233)
        '
        'timTimer
        '
        Me.timTimer.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuSettings)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'mnuSettings
        '
        Me.mnuSettings.Text = "Settings"
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.mnuRegister)
        Me.MenuItem1.MenuItems.Add(Me.mnuVersionHistory)
        Me.MenuItem1.MenuItems.Add(Me.mnuAbout)
        Me.MenuItem1.MenuItems.Add(Me.mnuOther)
        Me.MenuItem1.Text = "Help"
        '
        'mnuRegister
        '
        Me.mnuRegister.Text = "Register"
        '
        'mnuVersionHistory
        '
        Me.mnuVersionHistory.Text = "Version History"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuOther
        '
        Me.mnuOther.Text = "Other Great Titles !"
        '
        'fraSettings
        '
        Me.fraSettings.Controls.Add(Me.txtStartedM)
        Me.fraSettings.Controls.Add(Me.txtStartedH)
        Me.fraSettings.Controls.Add(Me.cmbStartedM)
        Me.fraSettings.Controls.Add(Me.cmbStartedH)
        Me.fraSettings.Controls.Add(Me.txtQuitM)
        Me.fraSettings.Controls.Add(Me.cmbQuitM)
        Me.fraSettings.Controls.Add(Me.txtQuitH)
        Me.fraSettings.Controls.Add(Me.cmbQuitH)
        Me.fraSettings.Controls.Add(Me.txtExpected)
        Me.fraSettings.Controls.Add(Me.txtStarted)
        Me.fraSettings.Controls.Add(Me.txtQuit)
        Me.fraSettings.Controls.Add(Me.txtPerPacket)
        Me.fraSettings.Controls.Add(Me.txtPerDay)
        Me.fraSettings.Controls.Add(Me.picSettings)
        Me.fraSettings.Location = New System.Drawing.Point(0, 35)
        Me.fraSettings.Size = New System.Drawing.Size(240, 233)
        Me.fraSettings.Visible = False
        '
        'txtStartedM
        '
        Me.txtStartedM.Enabled = False
        Me.txtStartedM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartedM.Location = New System.Drawing.Point(191, 157)
        Me.txtStartedM.Size = New System.Drawing.Size(27, 20)
        Me.txtStartedM.Text = "00"
        '
        'txtStartedH
        '
        Me.txtStartedH.Enabled = False
        Me.txtStartedH.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartedH.Location = New System.Drawing.Point(146, 157)
        Me.txtStartedH.Size = New System.Drawing.Size(27, 20)
        Me.txtStartedH.Text = "00"
        '
        'cmbStartedM
        '
        Me.cmbStartedM.Items.Add("00")
        Me.cmbStartedM.Items.Add("05")
        Me.cmbStartedM.Items.Add("10")
        Me.cmbStartedM.Items.Add("15")
        Me.cmbStartedM.Items.Add("20")
        Me.cmbStartedM.Items.Add("25")
        Me.cmbStartedM.Items.Add("30")
        Me.cmbStartedM.Items.Add("35")
        Me.cmbStartedM.Items.Add("40")
        Me.cmbStartedM.Items.Add("45")
        Me.cmbStartedM.Items.Add("50")
        Me.cmbStartedM.Items.Add("55")
        Me.cmbStartedM.Location = New System.Drawing.Point(191, 157)
        Me.cmbStartedM.Size = New System.Drawing.Size(40, 21)
        '
        'cmbStartedH
        '
        Me.cmbStartedH.Items.Add("00")
        Me.cmbStartedH.Items.Add("01")
        Me.cmbStartedH.Items.Add("02")
        Me.cmbStartedH.Items.Add("03")
        Me.cmbStartedH.Items.Add("04")
        Me.cmbStartedH.Items.Add("05")
        Me.cmbStartedH.Items.Add("06")
        Me.cmbStartedH.Items.Add("07")
        Me.cmbStartedH.Items.Add("08")
        Me.cmbStartedH.Items.Add("09")
        Me.cmbStartedH.Items.Add("10")
        Me.cmbStartedH.Items.Add("11")
        Me.cmbStartedH.Items.Add("12")
        Me.cmbStartedH.Items.Add("13")
        Me.cmbStartedH.Items.Add("14")
        Me.cmbStartedH.Items.Add("15")
        Me.cmbStartedH.Items.Add("16")
        Me.cmbStartedH.Items.Add("17")
        Me.cmbStartedH.Items.Add("18")
        Me.cmbStartedH.Items.Add("19")
        Me.cmbStartedH.Items.Add("20")
        Me.cmbStartedH.Items.Add("21")
        Me.cmbStartedH.Items.Add("22")
        Me.cmbStartedH.Items.Add("23")
        Me.cmbStartedH.Location = New System.Drawing.Point(146, 157)
        Me.cmbStartedH.Size = New System.Drawing.Size(40, 21)
        '
        'txtQuitM
        '
        Me.txtQuitM.Enabled = False
        Me.txtQuitM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtQuitM.Location = New System.Drawing.Point(191, 103)
        Me.txtQuitM.Size = New System.Drawing.Size(27, 20)
        Me.txtQuitM.Text = "00"
        '
        'cmbQuitM
        '
        Me.cmbQuitM.Items.Add("00")
        Me.cmbQuitM.Items.Add("05")
        Me.cmbQuitM.Items.Add("10")
        Me.cmbQuitM.Items.Add("15")
        Me.cmbQuitM.Items.Add("20")
        Me.cmbQuitM.Items.Add("25")
        Me.cmbQuitM.Items.Add("30")
        Me.cmbQuitM.Items.Add("35")
        Me.cmbQuitM.Items.Add("40")
        Me.cmbQuitM.Items.Add("45")
        Me.cmbQuitM.Items.Add("50")
        Me.cmbQuitM.Items.Add("55")
        Me.cmbQuitM.Location = New System.Drawing.Point(191, 103)
        Me.cmbQuitM.Size = New System.Drawing.Size(40, 21)
        '
        'txtQuitH
        '
        Me.txtQuitH.Enabled = False
        Me.txtQuitH.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtQuitH.Location = New System.Drawing.Point(146, 103)
        Me.txtQuitH.Size = New System.Drawing.Size(27, 20)
        Me.txtQuitH.Text = "00"
        '
        'cmbQuitH
        '
        Me.cmbQuitH.Items.Add("00")
        Me.cmbQuitH.Items.Add("01")
        Me.cmbQuitH.Items.Add("02")
        Me.cmbQuitH.Items.Add("03")
        Me.cmbQuitH.Items.Add("04")
        Me.cmbQuitH.Items.Add("05")
        Me.cmbQuitH.Items.Add("06")
        Me.cmbQuitH.Items.Add("07")
        Me.cmbQuitH.Items.Add("08")
        Me.cmbQuitH.Items.Add("09")
        Me.cmbQuitH.Items.Add("10")
        Me.cmbQuitH.Items.Add("11")
        Me.cmbQuitH.Items.Add("12")
        Me.cmbQuitH.Items.Add("13")
        Me.cmbQuitH.Items.Add("14")
        Me.cmbQuitH.Items.Add("15")
        Me.cmbQuitH.Items.Add("16")
        Me.cmbQuitH.Items.Add("17")
        Me.cmbQuitH.Items.Add("18")
        Me.cmbQuitH.Items.Add("19")
        Me.cmbQuitH.Items.Add("20")
        Me.cmbQuitH.Items.Add("21")
        Me.cmbQuitH.Items.Add("22")
        Me.cmbQuitH.Items.Add("23")
        Me.cmbQuitH.Items.Add("24")
        Me.cmbQuitH.Location = New System.Drawing.Point(146, 103)
        Me.cmbQuitH.Size = New System.Drawing.Size(40, 21)
        '
        'txtExpected
        '
        Me.txtExpected.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtExpected.Location = New System.Drawing.Point(108, 182)
        Me.txtExpected.Size = New System.Drawing.Size(20, 20)
        Me.txtExpected.Text = "75"
        Me.txtExpected.Visible = False
        '
        'txtStarted
        '
        Me.txtStarted.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStarted.Location = New System.Drawing.Point(70, 130)
        Me.txtStarted.Size = New System.Drawing.Size(64, 20)
        Me.txtStarted.Text = "01/01/1992"
        Me.txtStarted.Visible = False
        '
        'txtQuit
        '
        Me.txtQuit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtQuit.Location = New System.Drawing.Point(70, 82)
        Me.txtQuit.Size = New System.Drawing.Size(64, 20)
        Me.txtQuit.Text = "15/08/2002"
        Me.txtQuit.Visible = False
        '
        'txtPerPacket
        '
        Me.txtPerPacket.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPerPacket.Location = New System.Drawing.Point(94, 58)
        Me.txtPerPacket.Size = New System.Drawing.Size(41, 20)
        Me.txtPerPacket.Text = "3.45"
        Me.txtPerPacket.Visible = False
        '
        'txtPerDay
        '
        Me.txtPerDay.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPerDay.Location = New System.Drawing.Point(94, 34)
        Me.txtPerDay.Size = New System.Drawing.Size(40, 20)
        Me.txtPerDay.Text = "20"
        Me.txtPerDay.Visible = False
        '
        'picSettings
        '
        Me.picSettings.Size = New System.Drawing.Size(240, 233)
        '
        'fraSelectDate
        '
        Me.fraSelectDate.Controls.Add(Me.txtCalendarDate)
        Me.fraSelectDate.Controls.Add(Me.picCal)
        Me.fraSelectDate.Location = New System.Drawing.Point(57, 80)
        Me.fraSelectDate.Size = New System.Drawing.Size(131, 118)
        Me.fraSelectDate.Visible = False
        '
        'txtCalendarDate
        '
        Me.txtCalendarDate.Location = New System.Drawing.Point(37, 46)
        Me.txtCalendarDate.Size = New System.Drawing.Size(54, 20)
        Me.txtCalendarDate.Text = "TextBox1"
        Me.txtCalendarDate.Visible = False
        '
        'picCal
        '
        Me.picCal.Size = New System.Drawing.Size(131, 118)
        '
        'fraCalculatorInput
        '
        Me.fraCalculatorInput.Controls.Add(Me.fraReadout)
        Me.fraCalculatorInput.Controls.Add(Me.txtPayment2)
        Me.fraCalculatorInput.Controls.Add(Me.txtPayment)
        Me.fraCalculatorInput.Controls.Add(Me.picCalc)
        Me.fraCalculatorInput.Location = New System.Drawing.Point(73, 75)
        Me.fraCalculatorInput.Size = New System.Drawing.Size(94, 138)
        Me.fraCalculatorInput.Visible = False
        '
        'fraReadout
        '
        Me.fraReadout.Controls.Add(Me.lblAmount)
        Me.fraReadout.Location = New System.Drawing.Point(5, 5)
        Me.fraReadout.Size = New System.Drawing.Size(82, 11)
        '
        'lblAmount
        '
        Me.lblAmount.Location = New System.Drawing.Point(6, -2)
        Me.lblAmount.Size = New System.Drawing.Size(71, 14)
        Me.lblAmount.Text = "Label6"
        '
        'txtPayment2
        '
        Me.txtPayment2.Location = New System.Drawing.Point(12, 139)
        Me.txtPayment2.Size = New System.Drawing.Size(76, 20)
        Me.txtPayment2.Text = "TextBox1"
        '
        'txtPayment
        '
        Me.txtPayment.Location = New System.Drawing.Point(10, 186)
        Me.txtPayment.Size = New System.Drawing.Size(69, 20)
        Me.txtPayment.Text = "TextBox1"
        '
        'picCalc
        '
        Me.picCalc.Size = New System.Drawing.Size(92, 134)
        '
        'TimerYear
        '
        Me.TimerYear.Interval = 500
        '
        'fraRegister
        '
        Me.fraRegister.Controls.Add(Me.txtRegistrationCode)
        Me.fraRegister.Controls.Add(Me.lblSerial)
        Me.fraRegister.Controls.Add(Me.picRegisterScreen)
        Me.fraRegister.Location = New System.Drawing.Point(0, 35)
        Me.fraRegister.Size = New System.Drawing.Size(240, 232)
        Me.fraRegister.Visible = False
        '
        'txtRegistrationCode
        '
        Me.txtRegistrationCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtRegistrationCode.Location = New System.Drawing.Point(11, 100)
        Me.txtRegistrationCode.Size = New System.Drawing.Size(221, 21)
        Me.txtRegistrationCode.Text = "< Please enter Registration code here >"
        '
        'lblSerial
        '
        Me.lblSerial.Location = New System.Drawing.Point(88, 49)
        Me.lblSerial.Size = New System.Drawing.Size(91, 21)
        Me.lblSerial.Text = "00000000"
        '
        'picRegisterScreen
        '
        Me.picRegisterScreen.Location = New System.Drawing.Point(1, 0)
        Me.picRegisterScreen.Size = New System.Drawing.Size(238, 233)
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(240, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.fraSettings)
        Me.Controls.Add(Me.fraRegister)
        Me.Controls.Add(Me.fraCalculatorInput)
        Me.Controls.Add(Me.fraSelectDate)
        Me.Controls.Add(Me.fraSavings)
        Me.Controls.Add(Me.fraNonSmoker)
        Me.Controls.Add(Me.fraLifeExpectancy)
        Me.Controls.Add(Me.fraTheEvidence)
        Me.Controls.Add(Me.fraQuote)
        Me.Controls.Add(Me.fraVitalSigns)
        Me.Controls.Add(Me.fraToolbar)
        Me.Controls.Add(Me.picSplash)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "My Last Cigarette"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

#End Region

End Class
