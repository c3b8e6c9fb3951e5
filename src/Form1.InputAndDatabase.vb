' Turns taps on the form's picture-box keypads (a calculator, a month calendar and a registration
' screen) into actions by testing pixel rectangles, and keeps the settings in a local SQL Server
' CE database. The shared strCalling_Type value decides which settings text box receives a value
' picked on the calculator or the calendar; after that the settings are redrawn and the picker
' frame is hidden. Initialise_Database creates the file, the table and one seed row on first run.
' ExecuteSQLCommand is the single write path, opening and closing the shared connection cn for
' each statement. Is_Registered reads that row to set the trial and registration flags, and
' RegisterOK and Save_Settings write their changes back through ExecuteSQLCommand.
Imports System.IO
Imports System.Data.SqlServerCe
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keys sit on a grid with columns at x 5–23, 26–44, 47–65 and 68–86 and rows at y 26–44,
    ''' 47–65, 68–86, 89–107 and 110–128; the strict comparisons leave the gaps between keys dead. A
    ''' tap at (30,50) falls in column 2, row 2 and calls cmd5. Each test is a separate If, and the
    ''' rectangles do not overlap, so at most one key fires per tap.
    ''' </summary>
    Private Sub picCalc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCalc.MouseDown
        ' A display showing zero with either decimal separator is emptied and decimal_point is
        ' reset, so the next digit replaces the zero instead of being appended to it.
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then decimal_point = False : txtPayment.Text = ""
        If (e.X > 5 And e.X < 23 And e.Y > 26 And e.Y < 44) Then PlaySound.ClickItem() : cmd7()
        If (e.X > 5 And e.X < 23 And e.Y > 47 And e.Y < 65) Then PlaySound.ClickItem() : cmd4()
        If (e.X > 5 And e.X < 23 And e.Y > 68 And e.Y < 86) Then PlaySound.ClickItem() : cmd1()
        If (e.X > 5 And e.X < 23 And e.Y > 89 And e.Y < 107) Then PlaySound.ClickItem() : cmd0()

        If (e.X > 26 And e.X < 44 And e.Y > 26 And e.Y < 44) Then PlaySound.ClickItem() : cmd8()
        If (e.X > 26 And e.X < 44 And e.Y > 47 And e.Y < 65) Then PlaySound.ClickItem() : cmd5()
        If (e.X > 26 And e.X < 44 And e.Y > 68 And e.Y < 86) Then PlaySound.ClickItem() : cmd2()
        If (e.X > 26 And e.X < 44 And e.Y > 89 And e.Y < 107) Then PlaySound.ClickItem() : cmdTimesMinusOne()

        If (e.X > 47 And e.X < 65 And e.Y > 26 And e.Y < 44) Then PlaySound.ClickItem() : cmd9()
        If (e.X > 47 And e.X < 65 And e.Y > 47 And e.Y < 65) Then PlaySound.ClickItem() : cmd6()
        If (e.X > 47 And e.X < 65 And e.Y > 68 And e.Y < 86) Then PlaySound.ClickItem() : cmd3()
        If (e.X > 47 And e.X < 65 And e.Y > 89 And e.Y < 107) Then PlaySound.ClickItem() : cmdPoint()

        If (e.X > 47 And e.X < 65 And e.Y > 110 And e.Y < 128) Then PlaySound.ClickItem() : cmdClear()

        ' OK key: copies the display into the field chosen by strCalling_Type, then redraws the
        ' settings and hides the calculator.
        If (e.X > 68 And e.X < 86 And e.Y > 110 And e.Y < 128) Then
            PlaySound.ClickItem()
            ' An empty display or a lone separator becomes 0 so CDbl below does not fail.
            If RTrim(txtPayment.Text) = "" Or txtPayment.Text = "." Or txtPayment.Text = "," Then txtPayment.Text = "0"
            ' Negative results are stored as 0. Values are formatted to two decimals with a
            ' leading zero and no grouping or parentheses, so 1234.5 becomes 1234.50. When
            ' strCalling_Type matches no case, no field changes, but the frame is still hidden.
            Select Case strCalling_Type
                Case "txtPerPacket"
                    If CDbl(txtPayment.Text) < 0 Then
                        txtPerPacket.Text = FormatNumber(0, 2, TriState.True, TriState.False, TriState.False)
                    Else
                        txtPerPacket.Text = FormatNumber(txtPayment.Text, 2, TriState.True, TriState.False, TriState.False)
                    End If
                Case "txtPerDay"
                    If CDbl(txtPayment.Text) < 0 Then
                        txtPerDay.Text = FormatNumber(0, 2, TriState.True, TriState.False, TriState.False)
                    Else
                        txtPerDay.Text = FormatNumber(txtPayment.Text, 2, TriState.True, TriState.False, TriState.False)
                    End If
                Case "txtExpected"
                    If CDbl(txtPayment.Text) < 0 Then
                        txtExpected.Text = FormatNumber(0, 2, TriState.True, TriState.False, TriState.False)
                    Else
                        txtExpected.Text = FormatNumber(txtPayment.Text, 2, TriState.True, TriState.False, TriState.False)
                    End If

            End Select
            SETTINGS_CLS()
            Display_SETTINGS()
            fraCalculatorInput.Visible = False
        End If


        ' The equals key spans the first two columns of the bottom row.
        If (e.X > 5 And e.X < 44 And e.Y > 110 And e.Y < 128) Then PlaySound.ClickItem() : cmdEquals()

        If (e.X > 68 And e.X < 86 And e.Y > 26 And e.Y < 44) Then PlaySound.ClickItem() : cmdPlus()
        If (e.X > 68 And e.X < 86 And e.Y > 47 And e.Y < 65) Then PlaySound.ClickItem() : cmdMinus()
        If (e.X > 68 And e.X < 86 And e.Y > 68 And e.Y < 86) Then PlaySound.ClickItem() : cmdMult()
        If (e.X > 68 And e.X < 86 And e.Y > 89 And e.Y < 107) Then PlaySound.ClickItem() : cmdDiv()
        ' Runs after every tap, including taps that hit no key and the OK key.
        Update2()

    End Sub

    ''' <summary>
    ''' The four header hot spots (month back, month forward, year up, year down) each exit right
    ''' after acting, so a tap on them is never read as a day.
    ''' </summary>
    Private Sub picCal_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCal.MouseDown

        'Top Left button
        If (e.Y > 1 And e.Y < 17 And e.X > 1 And e.X < 18) Then
            PlaySound.ClickItem()
            Calendar_SubtractMonth()
            Exit Sub
        End If

        'Top right button
        If (e.Y > 1 And e.Y < 17 And e.X > 106 And e.X < 123) Then
            PlaySound.ClickItem()
            Calendar_AddMonth()
            Exit Sub
        End If

        'Top Year UP
        If (e.Y > 0 And e.Y < 9 And e.X > 93 And e.X < 105) Then
            PlaySound.ClickItem()
            Calendar_AddYear()
            Exit Sub
        End If

        'Top Year Down
        If (e.Y > 10 And e.Y < 20 And e.X > 93 And e.X < 105) Then
            PlaySound.ClickItem()
            Calendar_SubtractYear()
            Exit Sub
        End If

        ' Any tap outside the header clears the calendar and redraws the weekday bar, even when it
        ' lands above the day grid.
        Calendar_CLS()

        Call DisplayCalendarDaysBarSunToSat()

        'We are only interested if they select the days
        If e.Y > 39 Then
            If prevX <> 0 And prevY <> 0 Then iDay = (prevY - 1) * 7 + prevX
            ' Day cells are 17 pixels wide from x=1 and 13 pixels high from y=37. A tap at (40,60)
            ' gives xCell=39\17+1=3, yCell=23\13+1=2 and iDay=(2-1)*7+3=10, a 1-based, row-major
            ' index into aDateArray. Since only y>39 reaches here, yCell is at least 1.
            xCell = (e.X - 1) \ 17 + 1
            yCell = (e.Y - 37) \ 13 + 1
            iDay = (yCell - 1) * 7 + xCell
            ' Blank entries are grid cells with no day of the displayed month. Only a cell that
            ' holds a day number counts as a new choice.
            If aDateArray(iDay) <> "" Then
                PlaySound.ClickItem()
                flgUserClickedNewDate = True

                Call HighlightCurrentOrSelectedDate(xCell, yCell, prevX, prevY, iDay)

                txtCalendarDate.Text = stDate

                ' Builds the chosen date from stDate's year and month plus the tapped day number,
                ' in short date format.
                txtCalendarDate.Text = FormatDateTime(DateSerial(Year(stDate), Month(stDate), CInt(aDateArray(iDay))), DateFormat.ShortDate)
            Else
                flgUserClickedNewDate = False
            End If
            Call HighlightCurrentOrSelectedDate(xCell, yCell, prevX, prevY, iDay)
            Call DrawNumericDaysOfMonthMatrix(stDate)
            drawmonthname(stDate)


            ' After a tap on a blank cell, txtCalendarDate keeps its earlier text, and that
            ' earlier text is what gets copied.
            Select Case strCalling_Type
                Case "txtQuit"
                    txtQuit.Text = txtCalendarDate.Text
                Case "txtStarted"
                    txtStarted.Text = txtCalendarDate.Text
            End Select
            SETTINGS_CLS()
            Display_SETTINGS()
            fraSelectDate.Visible = False
            fraSelectDate.SendToBack()
            Display_Calendar()

        End If
    End Sub

    ''' <summary>
    ''' Only acts while TimerYear has a non-zero interval: it stops the timer and redraws the day
    ''' matrix for stDate.
    ''' </summary>
    Private Sub picCalc_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCalc.MouseUp
        If TimerYear.Interval > 0 Then TimerYear.Enabled = False : DrawNumericDaysOfMonthMatrix(stDate)
    End Sub


    Private Sub txtPerDay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPerDay.TextChanged
    End Sub


    Private Sub txtPerPacket_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPerPacket.TextChanged
    End Sub


    Private Sub txtQuit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQuit.TextChanged
    End Sub

    Private Sub txtStarted_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStarted.TextChanged
    End Sub

    Private Sub txtExpected_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExpected.TextChanged
    End Sub

    ''' <summary>
    ''' Does nothing when the database file already exists, so the table and seed row are made only
    ''' once. Errors are reported in a message box and not passed on.
    ''' </summary>
    Private Sub Initialise_Database()
        Dim strConnection As String
        Dim sqlEngine As SqlServerCe.SqlCeEngine

        Try
            'If the File does not exist create it.....
            If Not File.Exists("\my documents\Cigarette.sdf") Then
                ' create connection string and SQLCE Engine object for database routines
                strConnection = "data source =\my documents\Cigarette.sdf ;SSCE:Database Password=YOUR_DATABASE_PASSWORD"
                sqlEngine = New SqlServerCe.SqlCeEngine
                sqlEngine.LocalConnectionString = strConnection
                'We will create a database and add in the cigtable table and add the data row.
                sqlEngine.CreateDatabase()
                ' With IDENTITY (100,1) the seed row gets C_ID 100. SerialNo, DateInstalled and
                ' IsRegistered are text columns.
                ExecuteSQLCommand("CREATE TABLE cigtable ( C_ID int IDENTITY (100,1) Primary Key, QuitDate datetime, StartedDate datetime, NumberSmoked int, PricePerPacket real, LifeExpectancy real, SerialNo nvarchar(30) ,DateInstalled nvarchar(30),IsRegistered nvarchar(30))")
                sqlEngine.Dispose()
                sqlEngine = Nothing
                ' The serial joins parts of the current time without padding, so its length
                ' varies. For example, day 5 gives 5*3827=19135, of which Mid takes 913, and month
                ' 4 gives 148 Mod 15=13.
                Dim sTemp1 As String = Year(Now()) Mod 30 & Second(Now()) & (Month(Now()) * 37) Mod 15 & Mid(CStr(Day(Now()) * 3827), 2, 3) & Day(Now())
                sTemp = ConvertDateToDBFormat(CStr(DateValue(Now)))
                ' The last nine characters of the converted date are dropped before it is stored
                ' as DateInstalled.
                sTemp = Mid(sTemp, 1, Len(sTemp) - 9)
                ' Seeds the one row: not registered, quit today, started five years ago, 20 a day,
                ' price 4 and life expectancy 75.
                ExecuteSQLCommand("INSERT INTO cigtable(SerialNo,DateInstalled,IsRegistered,QuitDate,StartedDate,NumberSmoked,PricePerPacket,LifeExpectancy) VALUES('" & sTemp1 & "','" & sTemp & "','NO','" & ConvertDateToDBFormat(CStr(DateValue(Now))) & "','" & ConvertDateToDBFormat(CStr(DateAdd(DateInterval.Year, -5, DateValue(Now)))) & "',20,4,75)")
            End If
        Catch SQLExc As SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & SQLExc.Message & " is invalid")
        Catch Ex As Exception
            MsgBox("The following Error occured: " & Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any error from Open is ignored, so it surfaces only when the command runs. Command errors
    ''' are shown together with the SQL text. The command is disposed of and cn is closed after
    ''' every call, so each statement stands alone.
    ''' </summary>
    Private Sub ExecuteSQLCommand(ByVal strSQL As String)
        Dim SqlCommand1 As New SqlServerCe.SqlCeCommand
        Try
            cn.Open()
        Catch SQLExc As SqlServerCe.SqlCeException
        Catch Ex As Exception
        End Try

        Try
            SqlCommand1.CommandText = strSQL
            SqlCommand1.Connection = cn
            SqlCommand1.CommandType = CommandType.Text
            SqlCommand1.ExecuteNonQuery()
        Catch SQLExc As SqlServerCe.SqlCeException
            MsgBox("ExecuteSQLCommand:Database failure occured: " & SQLExc.Message & " is invalid." & strSQL)
        Catch Ex As Exception
            MsgBox("ExecuteSQLCommand:The following Error occured: " & Ex.Message & "." & strSQL)
        End Try

        SqlCommand1.Dispose()
        cn.Close()

    End Sub

    ''' <summary>
    ''' Turns spaces into zeros and quote, dot and dash separators into slashes; for example " 7.8"
    ''' becomes "07/8".
    ''' </summary>
    Private Function ReFormatDateCharacters(ByVal strDate As String)
        'Change from blank to zero to match sql date format.
        strDate = Replace(strDate, " ", "0")
        strDate = Replace(strDate, "'", "/")
        strDate = Replace(strDate, ".", "/")
        strDate = Replace(strDate, "-", "/")
        Return strDate
    End Function

    ''' <summary>
    ''' Reads every row; the loop keeps the last row's values. With no rows, datSQLinstalled keeps
    ''' the default Date, the day difference is over 7 and the trial is marked expired. The text
    ''' column dateinstalled is converted implicitly to Date.
    ''' </summary>
    Private Sub Is_Registered()
        Dim strSerialCode As String
        Dim datSQLinstalled As Date
        Dim strSQLIsRegistered As String

        cn.Open()
        'Assign a command to the Sql Command object
        cmd = New SqlServerCe.SqlCeCommand("SELECT * FROM cigtable", cn)

        'Open a data reader for reading the data returned
        dtr = cmd.ExecuteReader

        'read the data
        Do While dtr.Read()
            'Get the registration flag
            strSQLIsRegistered = dtr("IsRegistered")
            'Get the serial number
            strSerialCode = dtr("SerialNo")
            datSQLinstalled = dtr("dateinstalled")
        Loop
        cn.Close()
        'dispose of the data reader and command
        dtr.Close()
        cmd.Dispose()

        'Code for Check Time out
        If DateDiff(DateInterval.Day, datSQLinstalled, CDate(DateValue(Now))) > 7 Then flgCigaretteTrialExpired = True


        ' Registration, either stored as 'True' or granted by flgFULL_VERSION_NO_REG_REQUIRED,
        ' overrides trial expiry. The seed value 'NO' never matches.
        If strSQLIsRegistered = "True" Or flgFULL_VERSION_NO_REG_REQUIRED Then
            flgCigaretteIsRegistered = True
            flgCigaretteTrialExpired = False
            mnuRegister.Enabled = False
        Else
            flgCigaretteIsRegistered = False
            mnuRegister.Enabled = True


        End If


    End Sub

    Private Sub txtRegistrationCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegistrationCode.GotFocus
        ' Clears the prompt text so the user types into an empty box.
        If RTrim(txtRegistrationCode.Text) = "< Please enter Registration code here >" Then txtRegistrationCode.Text = ""
        Sip.Show()
    End Sub

    Private Sub picRegisterScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRegisterScreen.MouseDown
        ' Only the OK button's rectangle on the register screen responds.
        If (e.X > 82 And e.X < 158 And e.Y > 216 And e.Y < 230) Then PlaySound.ClickItem() : RegisterOK()
    End Sub

    Private Sub RegisterOK()
        Dim strFrontseriano As String
        ' The expected code is M, then the hex of characters 2–5 and of characters 5–8 of
        ' lblSerial, then C and the hex of characters 7–9; the slices overlap. A slice reading
        ' 2345 becomes 929. A serial that is too short, or has non-digits in these slices, makes
        ' CInt throw.
        strFrontseriano = "M" & Hex(CInt(Mid(lblSerial.Text, 2, 4))) & Hex(CInt(Mid(lblSerial.Text, 5, 4))) & "C" & Hex(CInt(Mid(lblSerial.Text, 7, 3)))
        ' The comparison ignores case and trailing spaces.
        If RTrim(LCase(txtRegistrationCode.Text)) = (RTrim(LCase(strFrontseriano))) Then
            flgCigaretteIsRegistered = True
            flgCigaretteTrialExpired = False
            ' With no WHERE clause this marks every row, which here is the single seeded row.
            SQL1 = "UPDATE cigtable SET IsRegistered = 'True'"
            ExecuteSQLCommand(SQL1)
            mnuRegister.Enabled = False
            MsgBox("Thank you for registering My Last Cigarette.NET.", 64, "Registration")
        Else
            MsgBox("This is not a valid registration code. Registration of My Last Cigarette failed.", 48, "Registration.")
        End If
        ' The register frame closes whether or not the code matched.
        fraRegister.Visible = False

    End Sub

    Private Sub Save_Settings()
        ' Checks run in order, and the first failure shows a message and exits before anything is
        ' stored.
        If Not IsDate(txtQuit.Text) Then MsgBox("Date that you quit smoking is invalid", MsgBoxStyle.Exclamation, "Invalid date.") : Exit Sub
        If Not IsDate(txtStarted.Text) Then MsgBox("Date that you started smoking is invalid.", MsgBoxStyle.Exclamation, "Invalid date.") : Exit Sub
        If Not IsNumeric(txtPerDay.Text) Then MsgBox("Invalid quantity of cigarettes smoked per day.", MsgBoxStyle.Exclamation, "Invalid quantity.") : Exit Sub
        If Not IsNumeric(txtPerPacket.Text) Then MsgBox("Invalid price per packet.", MsgBoxStyle.Exclamation, "Invalid price.") : Exit Sub
        If Not IsNumeric(txtExpected.Text) Then MsgBox("Invalid life expectancy entered.", MsgBoxStyle.Exclamation, "Invalid price.") : Exit Sub
        ' DateValue drops the time, so a quit date of today passes.
        If DateValue(txtQuit.Text) > Now Then MsgBox("Invalid date. Date you quit cannot be in the future", MsgBoxStyle.Exclamation, "Invalid date.") : Exit Sub
        ' Start must be strictly earlier than quit; the same day is rejected.
        If DateValue(txtStarted.Text) >= DateValue(txtQuit.Text) Then MsgBox("Invalid date. The date that you first started smoking cannot be greater or equal to the date that you stopped.", MsgBoxStyle.Exclamation, "Invalid date.") : Exit Sub

        If CDbl(txtPerDay.Text) < 1 Then MsgBox("Invalid quantity of cigarettes smoked per day.", MsgBoxStyle.Exclamation, "Invalid quantity.") : Exit Sub
        If CDbl(txtPerPacket.Text) < 0.1 Then MsgBox("Invalid price per packet. Price is in dollars/pounds etc.", MsgBoxStyle.Exclamation, "Invalid price.") : Exit Sub

        fraSettings.Visible = False
        dblPricePerPacket = CDbl(txtPerPacket.Text)
        ' CInt rounds to even, so 1.5 gives 2 and 2.5 also gives 2, although both passed the check
        ' above.
        intSmokedPerDay = CInt(txtPerDay.Text)
        datDateStopped = CDate(txtQuit.Text)
        datDateStarted = CDate(txtStarted.Text)

        'SAVE DATE OF QUIT
        strQuitStart = "QUIT"
        ' strQuitStart is QUIT, then START, around the two date updates and empty afterwards. Each
        ' column update is its own statement with its own open and close.
        ExecuteSQLCommand("UPDATE cigtable SET quitdate = '" & ConvertDateToDBFormat(CStr(datDateStopped)) & "'")
        strQuitStart = "START"
        ExecuteSQLCommand("UPDATE cigtable SET starteddate = '" & ConvertDateToDBFormat(CStr(datDateStarted)) & "'")
        strQuitStart = ""
        'The European amount problem, change comma to dot.
        'The database was not  accepting the current amount format.
        If flgEuropeanAmountFormat Then
            ' In the European format the price is sent as a quoted string normalised by
            ' EuropeanAmountFormat; otherwise the Double is concatenated directly.
            ExecuteSQLCommand("UPDATE cigtable SET priceperpacket = '" & EuropeanAmountFormat(txtPerPacket.Text) & "'")
        Else
            ExecuteSQLCommand("UPDATE cigtable SET priceperpacket = " & CDbl(txtPerPacket.Text))
        End If

        ExecuteSQLCommand("UPDATE cigtable SET numbersmoked = " & CInt(txtPerDay.Text))

        If flgEuropeanAmountFormat Then
            ExecuteSQLCommand("UPDATE cigtable SET lifeexpectancy = '" & EuropeanAmountFormat(txtExpected.Text) & "'")
        Else
            ExecuteSQLCommand("UPDATE cigtable SET lifeexpectancy = " & CDbl(txtExpected.Text))
        End If


        ' The stored dates have no time. Only the in-memory values gain the hour and minute. If
        ' those boxes do not form a valid time, CDate throws after the database has already been
        ' updated.
        datDateStopped = CDate(txtQuit.Text & " " & txtQuitH.Text & ":" & txtQuitM.Text & ":00")
        datDateStarted = CDate(txtStarted.Text & " " & txtStartedH.Text & ":" & txtStartedM.Text & ":00")

    End Sub

    ''' <summary>
    ''' C and F serve as placeholders so the two swaps do not collide. "1.234,50" becomes
    ''' "1.234C50", then "1F234C50", then "1F234.50" and finally "1234.50".
    ''' </summary>
    Private Function EuropeanAmountFormat(ByVal strAmount As String)
        'Change comma to dot and drop the dots used as separators
        strAmount = Replace(strAmount, ",", "C")
        strAmount = Replace(strAmount, ".", "F")
        strAmount = Replace(strAmount, "C", ".")
        strAmount = Replace(strAmount, "F", "")
        Return strAmount
    End Function


End Class
