''' <summary>One test for each job in JOBS.md, through Form1 as Main starts it.</summary>
Public Class JobTests
    Inherits FormTest

    <Fact>
    Public Sub Job01_SecondStartBringsTheFirstForwardAndEnds()
        ' Launches the built program under mono, with no shell, in the test's own folder.
        Dim program As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Cigarette.exe") & """") With {
            .UseShellExecute = False, .WorkingDirectory = Directory.GetCurrentDirectory()}
        Dim caption As String
        ' A Form1 built but never shown only supplies the caption that FindWindow looks for; Using
        ' disposes it at once.
        Using window As New Cigarette.Form1()
            caption = window.Text
        End Using
        Dim first As Process = Process.Start(program)
        Try
            ' Polls every 200 ms for up to a minute; the assertion ends the wait early if the
            ' first copy exits before its window appears.
            Dim deadline As Date = Now.AddSeconds(60)
            Do While Cigarette.Form1.FindWindow(Nothing, caption.ToCharArray()) = 0
                Assert.True(Now < deadline AndAlso Not first.HasExited, "the first copy never opened its window")
                Thread.Sleep(200)
            Loop
            ' With the first window up, a second launch must end by itself within 30 seconds with
            ' exit code 0 and leave the first running.
            Dim second As Process = Process.Start(program)
            Assert.True(second.WaitForExit(30000), "the second copy did not end")
            Assert.Equal(0, second.ExitCode)
            Assert.False(first.HasExited)
        Finally
            ' The first copy is killed whatever the outcome, so it does not outlast the test.
            If Not first.HasExited Then first.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Job02_FirstStartCreatesTheDatabaseAndTheSecondReadsIt()
        OnUiThread(
            Sub()
                ' In an empty folder the first start creates one row of defaults: quit today,
                ' started five years back, 20 a day, 4.0 a packet, 75 years, NO for registration,
                ' installed today.
                Dim f As Cigarette.Form1 = Start()
                Assert.Equal("1", Row("COUNT(*)"))
                Assert.Equal(DbDate(Today), Row("QuitDate"))
                Assert.Equal(DbDate(Today.AddYears(-5)), Row("StartedDate"))
                Assert.Equal({"20", "4.0", "75.0", "NO"}, {Row("NumberSmoked"), Row("PricePerPacket"), Row("LifeExpectancy"), Row("IsRegistered")})
                Assert.Equal(Today.ToString("yyyy-M-d"), Row("DateInstalled"))
                ' The text boxes show the same defaults formatted, the price with two decimals.
                Assert.Equal({"20", "4.00", "75"}, {f.txtPerDay.Text, f.txtPerPacket.Text, f.txtExpected.Text})
                Assert.NotEqual("Label1", f.lblQuote.Text)
                Assert.True(f.timTimer.Enabled)
                Dim serial As String = Row("SerialNo")
                Finish(f)

                f = Start()
                ' The second start must find the same serial rather than make a new one.
                Assert.Equal(serial, Row("SerialNo"))
                Assert.Equal(Today.ToShortDateString(), f.txtQuit.Text)
                Finish(f)
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job03_TimerShowsTheFiguresSinceQuitting()
        OnUiThread(
            Sub()
                ' QuitDate goes 500 days back, with the defaults of 20 a day and 4.0 a packet.
                Dim f As Cigarette.Form1 = StartWith("QuitDate", DbDate(Today.AddDays(-500)))
                ' Raising OnTick runs the timer's handler at once instead of waiting for its
                ' interval.
                Raise(f.timTimer, "OnTick", EventArgs.Empty)
                ' 500 days is one year of 365 plus 135 days.
                Assert.StartsWith("1y,135d,", f.lblNotSmokedFor.Text)
                Assert.StartsWith("0y,41d,", f.lblLifeExpectancy.Text)
                ' At 20 a day the defaults make one 4.0 packet a day, so 500 days save 2000, and
                ' the part of today since the midnight quit adds up to 4 more.
                Assert.InRange(CDbl(f.lblSaved.Text), 2000, 2004)
                ' Per week 7 × 4 = 28, per year 365 × 4 = 1460, per month 30.44 × 4 = 121.76.
                Assert.Equal({"$28.00", "$121.76", "$1460.00"}, {f.lblSavedPW.Text, f.lblSavedPM.Text, f.lblSavedPA.Text})
                ' 500 × 20 = 10000 cigarettes not smoked, plus up to 20 for today.
                Assert.InRange(CDbl(f.lblNotSmoked.Text), 10000, 10020)
                ' Smoked counts the days from the start date to the quit date, times 20.
                Assert.Equal(CStr(DateDiff(DateInterval.Day, Today.AddYears(-5), Today.AddDays(-500)) * 20), f.lblSmoked.Text)
                Assert.Equal("74.6", f.lblLife.Text)
                Assert.StartsWith("86.", f.lblHeart.Text)
                ' The savings bar: 50 px for 500 days, standing on y 176.
                Dim bar As Bitmap = CType(f.picSavings.Image, Bitmap)
                ' Rows 126 and 175 green, 125 and 176 not: this pins both ends of the 50 px bar.
                Assert.Equal(Color.Green.ToArgb(), bar.GetPixel(30, 126).ToArgb())
                Assert.Equal(Color.Green.ToArgb(), bar.GetPixel(30, 175).ToArgb())
                Assert.NotEqual(Color.Green.ToArgb(), bar.GetPixel(30, 125).ToArgb())
                Assert.NotEqual(Color.Green.ToArgb(), bar.GetPixel(30, 176).ToArgb())
                Finish(f)
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job04_ToolbarShowsEachPanelAndExitEnds()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = Start()
                ' x 16 hits the first toolbar button: it shows fraNonSmoker and lights the button
                ' yellow at its left edge until one tick of timToolbar clears it and stops that
                ' timer.
                Press(f.picToolbar, 16, 10)
                Assert.True(f.fraNonSmoker.Visible)
                Assert.Equal(Color.Yellow.ToArgb(), CType(f.picToolbar.Image, Bitmap).GetPixel(1, 10).ToArgb())
                Assert.True(f.timToolbar.Enabled)
                Raise(f.timToolbar, "OnTick", EventArgs.Empty)
                Assert.NotEqual(Color.Yellow.ToArgb(), CType(f.picToolbar.Image, Bitmap).GetPixel(1, 10).ToArgb())
                Assert.False(f.timToolbar.Enabled)

                Dim panels() As Panel = {f.fraLifeExpectancy, f.fraSavings, f.fraVitalSigns, f.fraQuote, f.fraTheEvidence}
                ' The next five buttons sit at these x values, about 34 px apart; each shows its
                ' own panel and hides fraNonSmoker.
                Dim xs() As Integer = {50, 85, 119, 153, 187}
                For i As Integer = 0 To 4
                    Press(f.picToolbar, xs(i), 10)
                    Assert.True(panels(i).Visible)
                    Assert.False(f.fraNonSmoker.Visible)
                Next
                ' x 220 is Exit, which closes and disposes the form, so Finish is not called.
                Press(f.picToolbar, 220, 10)
                Assert.True(f.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job05_ExpiredTrialRefusesTheButtonsButNotExit()
        OnUiThread(
            Sub()
                ' An install date eight days back counts as an expired trial.
                Dim f As Cigarette.Form1 = StartWith("DateInstalled", Today.AddDays(-8).ToString("yyyy-M-d"))
                Press(f.picToolbar, 16, 10)
                Assert.False(f.fraNonSmoker.Visible)
                ' The button press is refused with exactly one message and the panel stays hidden,
                ' yet Exit still closes the form.
                Assert.Equal({"Your trial has now expired. Please register to continue using and to enable further development."}, Messages)
                Press(f.picToolbar, 220, 10)
                Assert.True(f.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job06_SettingsNeedARegisteredCopy()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = Start()
                ' An unregistered copy refuses settings with one message.
                f.mnuSettings.PerformClick()
                Assert.False(f.fraSettings.Visible)
                Assert.Equal({"This is a demo. Please register to enable user settings. Thank you."}, Messages)
                Finish(f)

                ' Registration is written to the database and the form restarted before settings
                ' are tried again.
                Store("IsRegistered", "True")
                f = Start()
                f.mnuSettings.PerformClick()
                Assert.True(f.fraSettings.Visible)
                Dim drawn As Bitmap = CType(f.picSettings.Image, Bitmap)
                ' Some pixel along row 32 between x 146 and 229 must be dark, showing the settings
                ' picture was drawn there.
                Assert.Contains(Enumerable.Range(146, 84), Function(x) drawn.GetPixel(x, 32).GetBrightness() < 0.5)
                ' Hour index 8 shows 08 in txtQuitH and minute index 3 shows 15 in txtStartedM, so
                ' each combo fills its text box on selection.
                f.cmbQuitH.SelectedIndex = 8
                f.cmbStartedM.SelectedIndex = 3
                Assert.Equal({"08", "15"}, {f.txtQuitH.Text, f.txtStartedM.Text})
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job07_CalculatorWorksLeftToRightAndOkWritesTheField()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = StartRegistered()
                f.mnuSettings.PerformClick()
                ' The spot (180, 30) on the settings picture opens the calculator for the per-day
                ' field, which OK later fills.
                Press(f.picSettings, 180, 30)
                Assert.True(f.fraCalculatorInput.Visible)
                ' Keys work left to right: 2 + 3 gives 5, then × 4 gives 20, not the 14 that
                ' operator precedence would give; the display keeps two decimals.
                Keys(f, "2+3*4=")
                Assert.Equal("20.00", f.lblAmount.Text)
                Keys(f, "K")
                Assert.Equal("20.00", f.txtPerDay.Text)
                Assert.False(f.fraCalculatorInput.Visible)
                Finish(f)
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job08_CalendarPicksADateForTheField()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = StartRegistered()
                f.mnuSettings.PerformClick()
                ' (180, 85) opens the date picker for the quit date.
                Press(f.picSettings, 180, 85)
                Assert.True(f.fraSelectDate.Visible)
                ' Adding then removing a month matches Now except near a month's end, where the
                ' day is clamped: the 31st can come back as the 28th.
                Dim shown As Date = DateAdd("m", -1, DateAdd("m", 1, Now))
                ' The first press moves the shown month back one and the second moves the year on
                ' one, as the expected value just after computes.
                Press(f.picCal, 10, 9)
                Press(f.picCal, 99, 4)
                shown = DateAdd("yyyy", 1, DateAdd("m", -1, shown))
                Assert.Equal(CStr(shown), f.txtCalendarDate.Text)
                ' Day 10 of the month shown, in its cell of the 17 x 13 px grid below y 37.
                Dim slot As Integer = Weekday(DateSerial(Year(shown), Month(shown), 1), FirstDayOfWeek.Monday) + 9
                Press(f.picCal, ((slot - 1) Mod 7) * 17 + 9, 37 + ((slot - 1) \ 7) * 13 + 6)
                ' Picking a day writes it to txtQuit and closes the picker.
                Assert.Equal(DateSerial(Year(shown), Month(shown), 10).ToShortDateString(), f.txtQuit.Text)
                Assert.False(f.fraSelectDate.Visible)
                Finish(f)
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job09_SaveWritesAllValuesAndUsesThemAtOnce()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = StartRegistered()
                f.mnuSettings.PerformClick()
                Dim quit As Date = Today.AddDays(-10)
                f.txtPerDay.Text = "30" : f.txtPerPacket.Text = "5.50" : f.txtExpected.Text = "80"
                f.txtQuit.Text = quit.ToShortDateString() : f.txtQuitH.Text = "00" : f.txtQuitM.Text = "05"
                f.txtStarted.Text = Today.AddYears(-3).ToShortDateString() : f.txtStartedH.Text = "07"
                ' (120, 222) is the save spot on the settings picture.
                Press(f.picSettings, 120, 222)
                Assert.False(f.fraSettings.Visible)
                ' The hour and minute boxes join the dates: 00:05 on the quit date, 07 hours on
                ' the start date.
                Assert.Equal({DbDate(quit.AddMinutes(5)), DbDate(Today.AddYears(-3).AddHours(7))}, {Row("QuitDate"), Row("StartedDate")})
                ' Read through CAST AS TEXT, the real columns show 5.5 and 80.0, while the boxes
                ' show 5.50 and 80.
                Assert.Equal({"30", "5.5", "80.0"}, {Row("NumberSmoked"), Row("PricePerPacket"), Row("LifeExpectancy")})
                Raise(f.timTimer, "OnTick", EventArgs.Empty)
                ' 30 a day is 1.5 packets at 5.50, so 8.25 a day and 57.75 a week; the new values
                ' apply at the next tick without a restart.
                Assert.Equal("$57.75", f.lblSavedPW.Text)
                Finish(f)

                f = Start()
                ' After a restart the boxes show the saved values again, hours and minutes padded
                ' to two digits.
                Assert.Equal({"30", "5.50", "80", quit.ToShortDateString(), "00", "05", "07"},
                             {f.txtPerDay.Text, f.txtPerPacket.Text, f.txtExpected.Text, f.txtQuit.Text, f.txtQuitH.Text, f.txtQuitM.Text, f.txtStartedH.Text})
                Finish(f)
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job10_RegistrationShowsTheSerialAndRefusesAWrongCode()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = Start()
                f.mnuRegister.PerformClick()
                Assert.True(f.fraRegister.Visible)
                ' The serial shown is the one stored in the database.
                Assert.Equal(Row("SerialNo"), f.lblSerial.Text)
                ' Gaining focus empties the code box.
                Raise(f.txtRegistrationCode, "OnGotFocus", EventArgs.Empty)
                Assert.Equal("", f.txtRegistrationCode.Text)
                f.txtRegistrationCode.Text = "M1234C56"
                ' A wrong code gets one message with these fixed beginning and end; the panel
                ' closes, IsRegistered stays NO and the Register item stays enabled.
                Press(f.picRegisterScreen, 120, 222)
                Assert.StartsWith("This is not a valid registration code. Registration of ", Assert.Single(Messages))
                Assert.EndsWith(" failed.", Messages(0))
                Assert.False(f.fraRegister.Visible)
                Assert.Equal("NO", Row("IsRegistered"))
                Assert.True(f.mnuRegister.Enabled)
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job11_HelpItemsShowTheirMessages()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = Start()
                ' Each help item shows one message, in the order clicked.
                f.mnuVersionHistory.PerformClick()
                f.mnuAbout.PerformClick()
                f.mnuOther.PerformClick()
                Assert.Equal(3, Messages.Count)
                Assert.StartsWith("V4.04 Compatibility check at startup.", Messages(0))
                ' The About text holds V3.04 followed by a line feed and then a carriage return,
                ' in that order.
                Assert.Contains(" V3.04" & vbLf & vbCr & "(C) 2003", Messages(1))
                Assert.StartsWith("Billable Buddy", Messages(2))
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job12_SoundsAndInputPanelReachTheSystemLibrary()
        ' The system library reports each call on descriptor 2, which is pointed at a file meanwhile.
        Dim saved As Integer = dup(2)
        ' dup keeps a copy of the real stderr; dup2 then points descriptor 2 at the log file for
        ' the calls below.
        Using log As New FileStream("stderr.txt", FileMode.Create)
            dup2(CInt(log.SafeFileHandle.DangerousGetHandle()), 2)
            Try
                Cigarette.PlaySound.ClickItem()
                Cigarette.PlaySound.HeartBeat()
                Cigarette.PlaySound.MenuPop()
                Cigarette.Sip.Show()
                Cigarette.Sip.Hide()
            Finally
                ' Descriptor 2 gets the saved stderr back and the copy is closed, even if a call
                ' throws.
                dup2(saved, 2)
                close(saved)
            End Try
        End Using
        Dim played As String = "coredll: played a sound of 844 bytes"
        ' The file is read after Using has closed it; each of the three sounds reports 844 bytes,
        ' and the panel reports shown, then hidden.
        Assert.Equal({played, played, played, "coredll: input panel shown", "coredll: input panel hidden"}, File.ReadAllLines("stderr.txt"))
    End Sub

    ''' <summary>
    ''' Direct libc calls for copying and closing file descriptors.
    ''' </summary>
    Private Declare Function dup Lib "libc" (ByVal descriptor As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal descriptor As Integer, ByVal target As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal descriptor As Integer) As Integer

End Class
