''' <summary>The rules the jobs rest on: date and amount formats, calculator, checks, trial, region.</summary>
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Public Sub DatesGoToTheDatabaseYearFirstInEitherOrder()
        OnUiThread(
            Sub()
                ' Two-digit years are expanded by the converter, so 03 and 25 land in the 2000s
                ' and 45 lands in the 1900s. Month and day keep whatever digits were typed:
                ' "1/2/45" becomes "1945-1-2", not "1945-01-02".
                Dim f As Cigarette.Form1 = Start()
                Assert.Equal("2003-12-25 00:00:00", CallPrivate(f, "ConvertDateToDBFormat", "12/25/03"))
                Assert.Equal("1945-1-2 00:00:00", CallPrivate(f, "ConvertDateToDBFormat", "1/2/45"))
                Assert.Equal("2025-1-2 00:00:00", CallPrivate(f, "ConvertDateToDBFormat", "1/2/25"))
                ' With sDS set to "UK", input is read day first, and both "." and "-" separators
                ' are accepted. Under "QUIT", the time part comes from txtQuitH and txtQuitM
                ' (08:05). Under "START", it stays at midnight.
                SetPrivate(f, "sDS", "UK")
                SetPrivate(f, "strQuitStart", "QUIT")
                f.txtQuitH.Text = "08" : f.txtQuitM.Text = "05"
                Assert.Equal("2009-12-25 08:05:00", CallPrivate(f, "ConvertDateToDBFormat", "25.12.09"))
                SetPrivate(f, "strQuitStart", "START")
                Assert.Equal("1999-12-25 00:00:00", CallPrivate(f, "ConvertDateToDBFormat", "25-12-1999"))
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub DecimalCommaAndDayFirstSettingsAreSavedInDatabaseFormat()
        OnUiThread(
            Sub()
                ' Runs under de-DE, where the decimal separator is a comma and short dates are day
                ' first.
                Dim f As Cigarette.Form1 = StartRegistered()
                f.mnuSettings.PerformClick()
                Press(f.picSettings, 180, 190)
                ' After the press at (180,190), the keys ".NK" leave txtExpected reading "0,00".
                ' So a value keyed on the pad is written back with the culture's decimal comma.
                Keys(f, ".NK")
                Assert.Equal("0,00", f.txtExpected.Text)
                f.txtPerPacket.Text = "1.234,50" : f.txtExpected.Text = "80,5"
                f.txtQuit.Text = "05.01.2025" : f.txtStarted.Text = "01.02.2020"
                ' The press at (120,222) saves. The stored row must use a point decimal and
                ' zero-padded year-first dates. For example, "1.234,50" becomes "1234.5", and
                ' "05.01.2025" becomes 5 January.
                Press(f.picSettings, 120, 222)
                Assert.Equal({"1234.5", "80.5"}, {Row("PricePerPacket"), Row("LifeExpectancy")})
                Assert.Equal({"2025-01-05 00:00:00", "2020-02-01 00:00:00"}, {Row("QuitDate"), Row("StartedDate")})
                Finish(f)
                ' Saving in this culture must not raise any message box.
                Assert.Empty(Messages)
            End Sub, "de-DE")
    End Sub

    <Fact>
    Public Sub CalculatorSubtractsFromTheRunningValueAndRefusesDivisionByZero()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = StartRegistered()
                f.mnuSettings.PerformClick()
                Press(f.picSettings, 180, 190)
                ' Each operator applies to the running value: 9-4 gives 5, then 5-2 gives 3.
                Keys(f, "9-4-2=")
                Assert.Equal("3.00", f.lblAmount.Text)
                Keys(f, "C1.5*2=")
                Assert.Equal("3.00", f.lblAmount.Text)
                ' Dividing by zero shows exactly one message and resets the display to 0.00.
                Keys(f, "C5/0=")
                Assert.Equal({"Cannot divide by zero !"}, Messages)
                Assert.Equal("0.00", f.lblAmount.Text)
                ' N negates the entry, so 7 becomes -7.00.
                Keys(f, "C7N")
                Assert.Equal("-7.00", f.lblAmount.Text)
                ' K transfers the result to txtExpected. Here the field reads 0.00, not the -7.00
                ' on the display.
                Keys(f, "K")
                Assert.Equal("0.00", f.txtExpected.Text)
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveRefusesEachInvalidEntryAndWritesNothing()
        OnUiThread(
            Sub()
                Dim f As Cigarette.Form1 = StartRegistered()
                ' Snapshot of the saved row, taken before any attempt, so each refused save can be
                ' checked against it.
                Dim before() As String = {Row("QuitDate"), Row("StartedDate"), Row("NumberSmoked"), Row("PricePerPacket"), Row("LifeExpectancy")}
                ' Each tuple holds the field to spoil, the bad text and the single message
                ' expected.
                Dim cases() As Tuple(Of TextBox, String, String) = {
                    Tuple.Create(f.txtQuit, "x", "Date that you quit smoking is invalid"),
                    Tuple.Create(f.txtStarted, "x", "Date that you started smoking is invalid."),
                    Tuple.Create(f.txtPerDay, "x", "Invalid quantity of cigarettes smoked per day."),
                    Tuple.Create(f.txtPerPacket, "x", "Invalid price per packet."),
                    Tuple.Create(f.txtExpected, "x", "Invalid life expectancy entered."),
                    Tuple.Create(f.txtQuit, Today.AddDays(1).ToShortDateString(), "Invalid date. Date you quit cannot be in the future"),
                    Tuple.Create(f.txtStarted, Today.ToShortDateString(), "Invalid date. The date that you first started smoking cannot be greater or equal to the date that you stopped."),
                    Tuple.Create(f.txtPerDay, "0.5", "Invalid quantity of cigarettes smoked per day."),
                    Tuple.Create(f.txtPerPacket, "0.05", "Invalid price per packet. Price is in dollars/pounds etc.")}
                For Each entry As Tuple(Of TextBox, String, String) In cases
                    f.mnuSettings.PerformClick()
                    ' Every pass first resets all fields to valid values, so only the spoiled
                    ' entry can cause the refusal. A started date equal to today equals the quit
                    ' date, which the "greater or equal" rule refuses.
                    f.txtQuit.Text = Today.ToShortDateString() : f.txtStarted.Text = Today.AddYears(-1).ToShortDateString()
                    f.txtPerDay.Text = "10" : f.txtPerPacket.Text = "3" : f.txtExpected.Text = "70"
                    entry.Item1.Text = entry.Item2
                    ' Cleared so the assertion below sees only this save's message.
                    Messages.Clear()
                    Press(f.picSettings, 120, 222)
                    Assert.Equal({entry.Item3}, Messages)
                    ' A refused save leaves the settings frame open.
                    Assert.True(f.fraSettings.Visible)
                    Assert.Equal(before, {Row("QuitDate"), Row("StartedDate"), Row("NumberSmoked"), Row("PricePerPacket"), Row("LifeExpectancy")})
                Next
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub TrialStillRunsOnTheSeventhDay()
        OnUiThread(
            Sub()
                ' The install date is stored seven days back in "yyyy-M-d" form. Reaching
                ' fraNonSmoker with no message shows the trial has not yet expired.
                Dim f As Cigarette.Form1 = StartWith("DateInstalled", Today.AddDays(-7).ToString("yyyy-M-d"))
                Press(f.picToolbar, 16, 10)
                Assert.True(f.fraNonSmoker.Visible)
                Finish(f)
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavingsBarStopsAt148Pixels()
        OnUiThread(
            Sub()
                ' A quit date 2000 days back gives savings large enough to reach the bar's cap.
                Dim f As Cigarette.Form1 = StartWith("QuitDate", DbDate(Today.AddDays(-2000)))
                ' The tick is raised directly so the bar is drawn without waiting for the timer.
                Raise(f.timTimer, "OnTick", EventArgs.Empty)
                Dim bar As Bitmap = CType(f.picSavings.Image, Bitmap)
                ' Green runs from y=28 through y=175 inclusive, which is 175-28+1 = 148 rows. Rows
                ' 27 and 176 just outside that span must not be green.
                Assert.Equal(Color.Green.ToArgb(), bar.GetPixel(30, 28).ToArgb())
                Assert.Equal(Color.Green.ToArgb(), bar.GetPixel(30, 175).ToArgb())
                Assert.NotEqual(Color.Green.ToArgb(), bar.GetPixel(30, 27).ToArgb())
                Assert.NotEqual(Color.Green.ToArgb(), bar.GetPixel(30, 176).ToArgb())
                Finish(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub YearFirstRegionIsRefusedAndTheProgramCloses()
        OnUiThread(
            Sub()
                ' Under sv-SE, whose short date is year first, startup shows one refusal message
                ' and disposes the form. It also leaves no database file behind.
                Dim f As Cigarette.Form1 = Start()
                Assert.Equal(1, Messages.Count)
                Assert.StartsWith("Sorry, ", Messages(0))
                Assert.Contains(" is not compatible with your Pocket PC Regional Settings.", Messages(0))
                Assert.True(f.IsDisposed)
                Assert.False(File.Exists(DatabaseFile))
            End Sub, "sv-SE")
    End Sub

End Class
