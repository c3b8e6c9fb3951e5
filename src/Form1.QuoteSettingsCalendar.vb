' Shows a daily anti-smoking message and picture, a settings panel and a small calendar. All three
' are drawn with GDI+ onto off-screen bitmaps, which are then given to picture boxes. The message
' is chosen by the day of the month. The settings panel paints the current values into fixed boxes
' and maps clicks on those boxes to a numeric input frame or to the calendar, with strCalling_Type
' recording which field was clicked. The calendar keeps its shown date in stDate and is rebuilt on
' every change: Calendar_CLS makes a fresh canvas, then the day bar, title and day matrix are
' drawn before Display_Calendar.
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "MORE FUNCTIONS"
    ''' <summary>
    ''' Sets lblQuote and the evidence picture for today, using the shared stream_general and
    ''' scary_bitmap fields as scratch space for the loaded GIF.
    ''' </summary>
    Private Sub GetMessage()

        ' Day(Now) returns 1 to 31 and every value has its own case, so each call sets one message
        ' and draws exactly one embedded GIF at offset (7,19) on the evidence canvas.
        Select Case Day(Now)

            Case 1
                lblQuote.Text = "In the A to Z of cancers smoking is a cause of all of them. Every second as a non smoker reduces your risk."
                ' Every case repeats these four steps and changes only the text and the picture
                ' name: open the resource stream, build scary_bitmap, draw it onto the shared
                ' canvas, show the canvas.
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic1.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                ' The picture box is given the canvas bitmap, not scary_bitmap, so it keeps
                ' showing the composed picture after scary_bitmap is disposed below.
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 2
                lblQuote.Text = "Treat yourself to a teeth cleaning session at the dentist. As a non smoker you can look forward to cleaner teeth, fresher breath, and healthier gums."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic2.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 3
                lblQuote.Text = "You don't need a cigarette. You just feel the pull of that deadly nicotine addiction. After a few weeks your craving will disappear. Having a cigarette may feel like it relieves stress but it is the addiction that causes the stress in the frist place."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic3.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 4
                lblQuote.Text = "Buying cigarettes is an investment in ill health later in life. You may well have felt healthy as a smoker but the damage was storing up. Don't give in !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic4.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 5
                lblQuote.Text = "Already your heart is feeling the benefits from your having quit this revolting habit. There is less harmful corbon monoxide in your blood and oxygen is being carried more effectively."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic5.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 6
                lblQuote.Text = "Smoking causes hardened arteries and reduced blood supply to vital organs. As a non smoker you can revert some of the damage done and you will soon feel healthier."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic6.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 7
                lblQuote.Text = "Amputations caused by smoking are common. Many have lost legs, feet, fingers and whole arms. Take up some exercise and make the most of being a non smoker."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic7.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 8
                lblQuote.Text = "You will soon find that you breathe more easily and are less prone to shortness of breath."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic8.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 9
                lblQuote.Text = "Smokers rarely reach old age. Those that do often live a thankless existence coughing and wheezing. Don't be one of them."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic9.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 10
                lblQuote.Text = "Smoking makes you smell. It also reduces your sensation of taste. As a non smoker you will no longer smell like an ashtray. You will also enjoy your food more !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic10.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 11
                lblQuote.Text = "Bing a smoker is being ignorant. Don't be desensitized to the risks of smoking. Find out all you can about the dangers of smoking and the benefits of quitting."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic11.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 12
                lblQuote.Text = "Smoking kils sex drive and causes impotency due to the clogging up of blood vessels. Enjoy Life. Don't give in !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic12.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 13
                lblQuote.Text = "Smoking thins the skin and causes premature wrinkling especially around the eyes and mouth. By quitting you can reduce any further damage."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic13.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence
            Case 14
                lblQuote.Text = "Smoking can lead to baldness. By reducing blood and oxygen flow in the scalp hair folicles die leaving a nice empty patch."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic14.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 15
                lblQuote.Text = "In some cases smoking can even cause blindness. As a non smoker you may notice improvements to your sight. This is down to increased bllod flow and oxygen efficiency."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic15.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 16
                lblQuote.Text = "Even one cigarette a day is a potential killer. Don't fool yourself that the occasional cigarette is okay. It's all or nothing as far as health is concerned."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic16.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 17
                ' The vbLf and vbCr pairs split this label into separate lines.
                lblQuote.Text = "Smoking causes a shorter life. This life is often plagued by health problems with time in hospital. Quitting offers a better quality longer life." & vbLf & vbCr & _
                                 vbLf & vbCr & "Do you really want to end up in hospital breathing oxygen and spitting coughed up sputum into a glass !?"
                ' Picture numbering restarts here: day 17 uses Pic1, and each later day uses the
                ' picture numbered day minus 16, so day 20 shows Pic4.
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic1.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 18
                lblQuote.Text = "Remember how dirty and disgusting being a smoker was ?" & vbLf & vbCr & _
                                 " Yellowing wallpaper. " & vbLf & vbCr & "All that smoke." & vbLf & vbCr & "All that ash. " & vbLf & vbCr & "All those cigarette butts ?" & vbLf & vbCr & " Not any more !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic2.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 19
                lblQuote.Text = "The proportion of people quitting smoking is rising every year. They know it makes sense. Only a fool would continue smoking knowing the damage it causes."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic3.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 20
                lblQuote.Text = "Dont give in to that just one more cigarette mentality. If it really is your last cigarette then stick to it ! It's never too late to experience the benefits of quitting."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic4.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 21
                lblQuote.Text = "Stay away from situations that cause you to smoke. Missing the pub for a few weeks is a small sacrifice to make. You may live an extra 10 years longer than if you had remained a smoker."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic5.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 22
                lblQuote.Text = "Chest pains, tingling fingers, shortness of breath, coughing and wheezing... all will improve now that you have quit."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic6.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 23
                lblQuote.Text = "Manufacturers of cigarettes add 100s of chemicals to help keep you addicted. Many are poisonous in their own right. Don't be a sucker. Stay quit !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic7.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 24
                lblQuote.Text = "Smoking = Lingering Death"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic8.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 25
                lblQuote.Text = "Find something new to do with your hands. Try a Nicorette Inhaler or something similar. You need to break the habit as well as the addiction."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic9.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 26
                lblQuote.Text = "Smell the air. Taste good food. Go for a swim. Everything feels better as a non smoker !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic10.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 27
                lblQuote.Text = "People put off quitting smoking for years. And then they die. Quit now. There is absolutely no valid reason not to."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic11.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 28
                lblQuote.Text = "Smoking breeds mediocrity. Think of the most succesful people that you know. How many smoke ? Bet most of them don't. "
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic12.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 29
                lblQuote.Text = "When you first quit you'll find yourself experiencing mood swings and irritability. Take a week off work and hibernate ! It will al be worth it."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic13.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 30
                lblQuote.Text = "Ferrari, Beach Home, perhaps regular holidays or a big pension ? All could be paid for with the money wasted on smoking. Just see how the savings add up."
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic14.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

            Case 31
                lblQuote.Text = "You've just made one of the most difficult and important decisions in your life. Congratulations on being a non smoker !"
                stream_general = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pic15.gif")
                scary_bitmap = New Bitmap(stream_general)
                objDisplay_TheEvidence.DrawImage(scary_bitmap, 7, 19)
                picTheEvidence.Image = objDisplayBitmap_TheEvidence

        End Select
        ' The picture is drawn into the shared bitmap, so it and its stream are no longer needed.
        scary_bitmap.Dispose()
        ' The bitmap is disposed before its stream is closed, because GDI+ may read from the
        ' stream for as long as a bitmap built on it is alive.
        stream_general.Close()

    End Sub

    ''' <summary>
    ''' Opens the settings panel only when flgCigaretteIsRegistered is True; otherwise it shows a
    ''' demo notice and returns without touching the panel.
    ''' </summary>
    Private Sub mnuSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettings.Click

        If flgCigaretteIsRegistered = False Then
            MsgBox("This is a demo. Please register to enable user settings. Thank you.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Demo.")
            Exit Sub
        End If

        fraSettings.Visible = True
        fraSettings.BringToFront()
        ' SETTINGS_CLS must run before Display_SETTINGS, because it repaints the blank background
        ' so the values drawn next do not overlap text left from an earlier showing.
        SETTINGS_CLS()
        Display_SETTINGS()

    End Sub
    ''' <summary>
    ''' Each of these four handlers copies the chosen item's text from a combo box into its paired
    ''' text box, so the quit and start hours and minutes end up in txtQuitH, txtQuitM, txtStartedH
    ''' and txtStartedM.
    ''' </summary>
    Private Sub cmbQuitH_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbQuitH.SelectedIndexChanged

        txtQuitH.Text = cmbQuitH.Text

    End Sub
    Private Sub cmbQuitM_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbQuitM.SelectedIndexChanged

        txtQuitM.Text = cmbQuitM.Text

    End Sub
    Private Sub cmbStartedH_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStartedH.SelectedIndexChanged

        txtStartedH.Text = cmbStartedH.Text

    End Sub
    Private Sub cmbStartedM_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStartedM.SelectedIndexChanged

        txtStartedM.Text = cmbStartedM.Text

    End Sub
    ''' <summary>
    ''' Resets the settings canvas by replacing its Graphics and painting PERSISTENT_BITMAP_Settings
    ''' over the bitmap at (0,0), which covers every value drawn before.
    ''' </summary>
    Private Sub SETTINGS_CLS()

        ' objDisplay_Settings must already hold a Graphics here, since it is disposed without a
        ' Nothing check; the old one is disposed before a new one is made on the same bitmap.
        objDisplay_Settings.Dispose()
        objDisplay_Settings = Graphics.FromImage(objDisplayBitmap_Settings)
        objDisplay_Settings.DrawImage(PERSISTENT_BITMAP_Settings, 0, 0)

    End Sub

    ''' <summary>
    ''' Hit-tests the click against fixed rectangles on the settings image. The value boxes share
    ''' the column x 146 to 230, matching the 84-pixel boxes Display_SETTINGS centres text in. Their
    ''' y ranges (22–41, 49–68, 76–94, 130–149, 184–203) and the save area (y 215–231) do not
    ''' overlap, so one click triggers at most one action.
    ''' </summary>
    Private Sub picSettings_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picSettings.MouseDown

        ' Both bounds are inclusive, so a click exactly on an edge such as (81, 215) still saves.
        If e.X >= 81 And e.X <= 157 And e.Y >= 215 And e.Y <= 231 Then
            PlaySound.ClickItem()
            Save_Settings()
        End If

        If e.X >= 146 And e.X <= 230 And e.Y >= 22 And e.Y <= 41 Then
            PlaySound.ClickItem()
            ' strCalling_Type records which setting was clicked; here the per-day count goes to
            ' the numeric input frame, which is brought to the front and refreshed so it paints at
            ' once.
            strCalling_Type = "txtPerDay"
            Call cmdClear()
            fraCalculatorInput.Visible = True
            fraCalculatorInput.BringToFront()
            fraCalculatorInput.Refresh()
        End If

        If e.X >= 146 And e.X <= 230 And e.Y >= 49 And e.Y <= 68 Then
            PlaySound.ClickItem()
            strCalling_Type = "txtPerPacket"
            Call cmdClear()
            fraCalculatorInput.Visible = True
            fraCalculatorInput.BringToFront()
            fraCalculatorInput.Refresh()
        End If

        ' For the quit and start boxes the calendar is prepared instead of the numeric frame, and
        ' strCalling_Type is set only after Ready_The_Calendar_Display returns.
        If e.X >= 146 And e.X <= 230 And e.Y >= 76 And e.Y <= 94 Then
            PlaySound.ClickItem()
            Call Ready_The_Calendar_Display()
            strCalling_Type = "txtQuit"
        End If

        If e.X >= 146 And e.X <= 230 And e.Y >= 130 And e.Y <= 149 Then
            PlaySound.ClickItem()
            Call Ready_The_Calendar_Display()
            strCalling_Type = "txtStarted"
        End If

        ' The expected box opens the same numeric input frame as the per-day and per-packet boxes,
        ' with its own strCalling_Type value.
        If e.X >= 146 And e.X <= 230 And e.Y >= 184 And e.Y <= 203 Then
            PlaySound.ClickItem()
            strCalling_Type = "txtExpected"
            Call cmdClear()
            fraCalculatorInput.Visible = True
            fraCalculatorInput.BringToFront()
            fraCalculatorInput.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Paints the five setting values onto the settings canvas. Each value is centred horizontally
    ''' in its 84-pixel box starting at x 146. Each y is 3 pixels below the top of the matching
    ''' click area in picSettings_MouseDown.
    ''' </summary>
    Private Sub Display_SETTINGS()

        Dim textSize As SizeF
        'Centre each value's text within its box
        textSize = objDisplay_Settings.MeasureString(txtPerDay.Text, GeneralFontBold8)
        ' For example, a value measuring 20 pixels wide is drawn at 146 + (84 − 20) / 2 = 178; a
        ' value wider than 84 pixels starts left of 146 and runs past both edges of its box.
        objDisplay_Settings.DrawString(txtPerDay.Text, GeneralFontBold8, BlackBrush, (146) + (((84) - textSize.Width) / 2), 25)
        textSize = objDisplay_Settings.MeasureString(txtPerPacket.Text, GeneralFontBold8)
        objDisplay_Settings.DrawString(txtPerPacket.Text, GeneralFontBold8, BlackBrush, (146) + (((84) - textSize.Width) / 2), 52)
        textSize = objDisplay_Settings.MeasureString(txtQuit.Text, GeneralFontBold8)
        objDisplay_Settings.DrawString(txtQuit.Text, GeneralFontBold8, BlackBrush, (146) + (((84) - textSize.Width) / 2), 79)
        textSize = objDisplay_Settings.MeasureString(txtStarted.Text, GeneralFontBold8)
        objDisplay_Settings.DrawString(txtStarted.Text, GeneralFontBold8, BlackBrush, (146) + (((84) - textSize.Width) / 2), 133)
        textSize = objDisplay_Settings.MeasureString(txtExpected.Text, GeneralFontBold8)
        objDisplay_Settings.DrawString(txtExpected.Text, GeneralFontBold8, BlackBrush, (146) + (((84) - textSize.Width) / 2), 187)

        ' The picture box is pointed at the canvas bitmap and refreshed so the new text shows
        ' without waiting for a paint message.
        picSettings.Image = objDisplayBitmap_Settings
        picSettings.Refresh()

    End Sub
#End Region


#Region "Calendar Control Sub & Functions- Call CIGARETTE arrangement"


    ''' <summary>
    ''' Steps the calendar one year according to ButtonDirection, where 1 moves forward and 2 moves
    ''' back. For any other value stDate is unchanged and no title is drawn, so the rebuilt calendar
    ''' shows only the day bar and the matrix for the same month.
    ''' </summary>
    Public Sub TimerYear_tick()

        ' The calendar is cleared and redrawn as in Calendar_AddYear, so the old title and days go.
        Call Calendar_CLS()
        Call DisplayCalendarDaysBarSunToSat()

        Select Case ButtonDirection
            Case 1
                'User Clicked Forward + 1 Year
                stDate = DateAdd("yyyy", 1, stDate)
                Call drawmonthname(stDate)

            Case 2
                'User Clicked Backwards - 1 Year
                stDate = DateAdd("yyyy", -1, stDate)
                Call drawmonthname(stDate)
        End Select
        Call DrawNumericDaysOfMonthMatrix(stDate)
        Call Display_Calendar()
        ' Writing stDate back keeps the text box in step, so the next txtCalendarDate_Click
        ' reopens the calendar at this date.
        txtCalendarDate.Text = CStr(stDate)

    End Sub

    ''' <summary>
    ''' Opens the calendar at the date in txtCalendarDate, or at the current date when the box is
    ''' empty. CDate parses with the current culture, the same culture CStr uses when the other
    ''' calendar routines write this box.
    ''' </summary>
    Public Sub txtCalendarDate_Click()

        PlaySound.ClickItem()

        If txtCalendarDate.Text = "" Then
            OpenCloseCalendar(Now)
        Else
            OpenCloseCalendar(CDate(txtCalendarDate.Text))
        End If

        On Error Resume Next

    End Sub

    ''' <summary>
    ''' The calendar is cleared first, then the title is drawn before the day matrix.
    ''' </summary>
    Public Sub OpenCloseCalendar(ByVal dtInitial As DateTime)

        ' stDate is the shared date that every later year and month step works from; prevX and
        ' prevY start from 0 on each opening.
        stDate = dtInitial
        prevX = 0
        prevY = 0

        Call Calendar_CLS()
        Call DisplayCalendarDaysBarSunToSat()

        'Sets Months Name
        Call drawmonthname(stDate)

        'Opens Calendar
        picCal.Visible = True

        'Redraws contents of calendar
        Call DrawNumericDaysOfMonthMatrix(stDate)
        ' Unlike the year and month steps, opening does not write txtCalendarDate, so the text box
        ' keeps the date it already held.
        Call Display_Calendar()

    End Sub

    ''' <summary>
    ''' Sets up the calendar at the current date without showing it. It draws onto
    ''' objDisplay_Calendar without creating it, so Calendar_CLS must have made that Graphics first.
    ''' </summary>
    Public Sub Initialise_Calendar()

        Call DisplayCalendarDaysBarSunToSat()

        ' ii is a shared field, not a local, so this loop overwrites whatever it held. The loop
        ' fills aDayWidth(1) to aDayWidth(31) with 10, one entry per possible day number, and
        ' leaves element 0 as it was.
        ii = 1
        'Sets the width of each of the 31 days to 10
        Do Until ii = 32
            aDayWidth(ii) = 10
            ii = ii + 1
        Loop

        stDate = Now

        'Draws current numerical days for current month.
        Call DrawNumericDaysOfMonthMatrix(stDate)
        'Draws selected months name.
        Call drawmonthname(stDate)

        'Draws current calendar date to calendar box
        txtCalendarDate.Text = CStr(stDate)

    End Sub


    ''' <summary>
    ''' Draws a red box and the day number for one cell of the 7-column day matrix. Cells are
    ''' counted from 1 along rows: the column is (arrayDay − 1) Mod 7, times 17 pixels, and the row
    ''' is (arrayDay − 1) \ 7, times 13 pixels below y 37. aDateArray(arrayDay) holds the cell's day
    ''' number, which also indexes aDayWidth to offset the box and text. xC and yC are not drawn
    ''' with; they are only copied into xP and yP.
    ''' </summary>
    Private Sub HighlightCurrentOrSelectedDate(ByVal xC As Integer, ByVal yC As Integer, ByRef xP As Integer, ByRef yP As Integer, ByVal arrayDay As Integer)

        'Xc & Yc current x & y values
        'Xp & Yp previous x & y values.
        'arrayDay contains the current day number.

        If arrayDay Mod 7 <> 0 Then


            'Draws current numerical days not multiple of seven
            objDisplay_Calendar.DrawRectangle(RedPen, (((arrayDay - 1) Mod 7) * 17) + (aDayWidth(CInt(aDateArray(arrayDay))) - 2), 37 + ((arrayDay - 1) \ 7) * 13, aDayWidth(CInt(aDateArray(arrayDay))) + 3, 11)
            ' For example, arrayDay 10 is column 2, row 1, so with a day width of 10 the box
            ' starts at x 34 + 8 = 42, y 50, measures 13 by 11, and the number is drawn at x 45.
            objDisplay_Calendar.DrawString(aDateArray(arrayDay), GeneralFont7, BlackBrush, (((arrayDay - 1) Mod 7) * 17) + (aDayWidth(CInt(aDateArray(arrayDay))) + 1), (37 + ((arrayDay - 1) \ 7) * 13))
        Else
            'Draws current numerical days multiple of seven

            objDisplay_Calendar.DrawRectangle(RedPen, 102 + (aDayWidth(CInt(aDateArray(arrayDay))) - 2), 37 + (((arrayDay - 2) \ 7) * 13), aDayWidth(CInt(aDateArray(arrayDay))) + 3, 11)
            ' Multiples of 7 fall in the last column, at x 6 × 17 = 102. For these cells (arrayDay
            ' − 2) \ 7 gives the same row as (arrayDay − 1) \ 7, so arrayDay 14 lands at x 110, y
            ' 50.
            objDisplay_Calendar.DrawString(aDateArray(arrayDay), GeneralFont7, BlackBrush, 102 + (aDayWidth(CInt(aDateArray(arrayDay))) + 1), (37 + (((arrayDay - 2) \ 7) * 13)))
        End If

        ' xP and yP are ByRef, so the caller's previous position becomes this cell's coordinates
        ' once the drawing is done.
        xP = xC
        yP = yC

    End Sub

    ''' <summary>
    ''' Rebuilds the calendar canvas from the embedded background GIF, replacing both the bitmap and
    ''' its Graphics, so every later draw starts on a clean picture.
    ''' </summary>
    Private Sub Calendar_CLS()

        'Clears the calendar.
        If Not objDisplay_Calendar Is Nothing Then objDisplay_Calendar.Dispose()
        ' The Graphics is disposed before the bitmap it was created from, and each is checked
        ' because either may still be Nothing.
        If Not objDisplayBitmap_Calendar Is Nothing Then objDisplayBitmap_Calendar.Dispose()
        ' STREAM_GENERAL is the same field as stream_general in GetMessage, since Visual Basic
        ' names ignore case.
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.mscroll2.gif")
        ' If the resource name does not match exactly, GetManifestResourceStream returns Nothing
        ' and New Bitmap throws.
        ' The GIF loads indexed, and GDI+ draws only on a non-indexed copy.
        objDisplayBitmap_Calendar = New Bitmap(New Bitmap(STREAM_GENERAL))
        ' Only the outer copy is kept, and it holds its own pixels, so the stream can be closed
        ' right away.
        STREAM_GENERAL.Close()
        ' Any Graphics reference taken before this call belongs to the disposed bitmap, so later
        ' drawing must go through the new objDisplay_Calendar.
        objDisplay_Calendar = Graphics.FromImage(objDisplayBitmap_Calendar)

    End Sub

    Public Sub drawmonthname(ByVal iDate As Date)
        'Draws the month and year of the date as the calendar's title

        strMonthName = MonthName(Month(iDate), True) & " " & Year(iDate)
        ' MonthName with True gives the abbreviated month name for the current culture, followed
        ' here by a space and the four-digit year, drawn at (38, 7).
        objDisplay_Calendar.DrawString(strMonthName, GeneralFont7, BlackBrush, 38, 7)

    End Sub

    ''' <summary>
    ''' Moves the shown date forward one year and rebuilds in the fixed order: Calendar_CLS, day
    ''' bar, title, matrix, display. It also clears flgUserClickedNewDate and writes the new date
    ''' back to the text box.
    ''' </summary>
    Private Sub Calendar_AddYear()

        Call Calendar_CLS()

        Call DisplayCalendarDaysBarSunToSat()

        flgUserClickedNewDate = False

        stDate = DateAdd("yyyy", 1, stDate)

        Call drawmonthname(stDate)
        Call DrawNumericDaysOfMonthMatrix(stDate)
        Call Display_Calendar()

        txtCalendarDate.Text = CStr(stDate)

    End Sub

    ''' <summary>
    ''' Mirrors Calendar_AddYear one year back, and the same 29 February to 28 February adjustment
    ''' applies.
    ''' </summary>
    Private Sub Calendar_SubtractYear()
        Call Calendar_CLS()

        flgUserClickedNewDate = False

        Call DisplayCalendarDaysBarSunToSat()

        stDate = DateAdd("yyyy", -1, stDate)

        Call drawmonthname(stDate)
        Call DrawNumericDaysOfMonthMatrix(stDate)
        Call Display_Calendar()

        txtCalendarDate.Text = CStr(stDate)
    End Sub
    ''' <summary>
    ''' Steps back one month. DateAdd limits the day to the new month's length, so the 31st becomes
    ''' the 30th when the previous month has 30 days, and later steps keep that smaller day.
    ''' </summary>
    Private Sub Calendar_SubtractMonth()
        Call Calendar_CLS()

        flgUserClickedNewDate = False

        Call DisplayCalendarDaysBarSunToSat()

        stDate = DateAdd("m", -1, stDate)

        Call drawmonthname(stDate)
        Call DrawNumericDaysOfMonthMatrix(stDate)
        Call Display_Calendar()

        ' Writing the new date back means a later txtCalendarDate_Click reopens the calendar at
        ' this month.
        txtCalendarDate.Text = CStr(stDate)
    End Sub
#End Region


End Class
