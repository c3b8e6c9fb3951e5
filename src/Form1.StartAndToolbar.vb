' Starts the program as a single window and builds its startup state. On load it detects the
' locale's decimal and date order, turns embedded GIFs into pairs of bitmaps (an untouched
' original plus a working copy drawn through a Graphics field), and reads the saved quit time,
' start time, packet price, daily count and life expectancy from cigtable into fields and text
' boxes. After that it computes the seconds since quitting, prepares the calendar and starts
' timTimer. The toolbar code shares objDisplay_ToolbarObject and its bitmap with the load code, so
' Form1_Load must build them before any click. A click clears the toolbar image, draws a yellow
' outline around the chosen button, shows the matching frame, or exits the application for the
' rightmost button.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Imports System.Data.SqlServerCe

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The running window is found by its caption, and a nonzero handle means one already exists.
    ''' In that case it is brought to the front and the new process ends without creating a second
    ''' form.
    ''' </summary>
    Public Shared Sub Main()
        Dim windowHandle As Integer = _
           FindWindow(Nothing, "My Last Cigarette".ToCharArray())

        If windowHandle <> 0 Then
            ' The window already exists
            ' Activate it
            SetForegroundWindow(windowHandle)
        Else
            ' Create the window
            Application.Run(New Form1)
        End If
    End Sub


    ''' <summary>
    ''' Everything depends on the flgInvalidRegionalSettings value left by CheckRegionalSettings.
    ''' When it is set, nothing is loaded and the form closes as soon as it is shown.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load
        'Create Any Critical resource that is always required at runtime

        CheckRegionalSettings()

        If flgInvalidRegionalSettings = False Then
            ' Zero formatted with two decimals and a leading digit gives "0.00" or "0,00". The
            ' second character is therefore the decimal separator, and a comma marks the amount
            ' format as European.
            If Mid(FormatNumber("0", 2, TriState.True, TriState.False, TriState.False), 2, 1) = "," Then
                flgEuropeanAmountFormat = True
            Else
                flgEuropeanAmountFormat = False
            End If

            ' The current culture parses "01/05/2001". A day-first culture reads it as 1 May, so
            ' Month returns 5 and the format is "UK". A month-first culture reads 5 January, which
            ' gives "US".
            If Month(CDate("01/05/2001")) = 5 Then
                sDS = "UK"
            Else
                sDS = "US"
            End If

            ' This runs before cn is opened further down, so the table read there comes after
            ' database setup.
            Initialise_Database()

            ' STREAM_GENERAL is reused for every resource. Each Bitmap is built from it
            ' immediately, before the next GetManifestResourceStream call replaces it.
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Settings.gif")
            PERSISTENT_BITMAP_Settings = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.RegisterScreen2.gif")
            picRegisterScreen.Image = New Bitmap(STREAM_GENERAL)

            ' The working bitmap gets a copy of the original, and all drawing goes onto the copy.
            ' The PERSISTENT_ bitmap stays clean so it can be painted back over the copy later.
            objDisplayBitmap_Settings = New Bitmap(240, 233)
            objDisplay_Settings = Graphics.FromImage(objDisplayBitmap_Settings)
            objDisplay_Settings.DrawImage(PERSISTENT_BITMAP_Settings, 0, 0)

            lblLife.TextAlign = ContentAlignment.TopCenter
            lblLifeExpectancy.TextAlign = ContentAlignment.TopCenter
            lblHeart.TextAlign = ContentAlignment.TopCenter
            lblLung.TextAlign = ContentAlignment.TopCenter
            lblNotSmoked.TextAlign = ContentAlignment.TopCenter
            lblNotSmokedFor.TextAlign = ContentAlignment.TopCenter
            lblQuote.TextAlign = ContentAlignment.TopCenter
            lblFatalities.TextAlign = ContentAlignment.TopCenter
            ' Only the fatalities and smoked labels are red. The others keep their designer colour
            ' and differ only in alignment.
            lblFatalities.ForeColor = System.Drawing.Color.Red
            lblSmoked.TextAlign = ContentAlignment.TopCenter
            lblSmoked.ForeColor = System.Drawing.Color.Red
            lblSaved.TextAlign = ContentAlignment.TopCenter
            lblSavedPW.TextAlign = ContentAlignment.TopCenter
            lblSavedPM.TextAlign = ContentAlignment.TopCenter
            lblSavedPA.TextAlign = ContentAlignment.TopCenter


            'Load the Splash sceern First
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Splash.gif")
            picSplash.Image = New Bitmap(STREAM_GENERAL)


            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Frame_LifeExpectancy.gif")
            PERSISTENT_BITMAP_LifeExpectancy = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Frame_NonSmoker.gif")
            PERSISTENT_BITMAP_NonSmoker = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Frame_Quote.gif")
            PERSISTENT_BITMAP_Quote = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Frame_Savings.gif")
            PERSISTENT_BITMAP_Savings = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Frame_TheEvidence.gif")
            PERSISTENT_BITMAP_TheEvidence = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Frame_VitalSigns.gif")
            PERSISTENT_BITMAP_VitalSigns = New Bitmap(STREAM_GENERAL)


            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Pointer.gif")
            PERSISTENT_BITMAP_Pointer = New Bitmap(STREAM_GENERAL)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Toolbar.gif")
            PERSISTENT_BITMAP_ToolbarObject = New Bitmap(STREAM_GENERAL)

            ' The canvas is 240 by 35 pixels. DrawToolbarOutline draws no further right than x 238
            ' or lower than y 33, so every outline fits.
            objDisplayBitmap_ToolbarObject = New Bitmap(240, 35)
            objDisplay_ToolbarObject = Graphics.FromImage(objDisplayBitmap_ToolbarObject)
            objDisplay_ToolbarObject.DrawImage(PERSISTENT_BITMAP_ToolbarObject, 0, 0)

            objDisplayBitmap_Pointer = New Bitmap(14, 15)
            objDisplay_Pointer = Graphics.FromImage(objDisplayBitmap_Pointer)
            objDisplay_Pointer.DrawImage(PERSISTENT_BITMAP_Pointer, 0, 0)


            objDisplayBitmap_LifeExpectancy = New Bitmap(240, 233)
            objDisplay_LifeExpectancy = Graphics.FromImage(objDisplayBitmap_LifeExpectancy)

            objDisplay_LifeExpectancy.DrawImage(PERSISTENT_BITMAP_LifeExpectancy, 0, 0)

            objDisplayBitmap_NonSmoker = New Bitmap(240, 233)
            objDisplay_NonSmoker = Graphics.FromImage(objDisplayBitmap_NonSmoker)
            objDisplay_NonSmoker.DrawImage(PERSISTENT_BITMAP_NonSmoker, 0, 0)

            objDisplayBitmap_Quote = New Bitmap(240, 233)
            objDisplay_Quote = Graphics.FromImage(objDisplayBitmap_Quote)
            objDisplay_Quote.DrawImage(PERSISTENT_BITMAP_Quote, 0, 0)

            objDisplayBitmap_Savings = New Bitmap(240, 233)
            objDisplay_Savings = Graphics.FromImage(objDisplayBitmap_Savings)
            objDisplay_Savings.DrawImage(PERSISTENT_BITMAP_Savings, 0, 0)

            objDisplayBitmap_TheEvidence = New Bitmap(240, 233)
            objDisplay_TheEvidence = Graphics.FromImage(objDisplayBitmap_TheEvidence)
            objDisplay_TheEvidence.DrawImage(PERSISTENT_BITMAP_TheEvidence, 0, 0)

            objDisplayBitmap_VitalSigns = New Bitmap(240, 233)
            objDisplay_VitalSigns = Graphics.FromImage(objDisplayBitmap_VitalSigns)
            objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_VitalSigns, 0, 0)


            ' The picture boxes hold the working bitmaps. Later drawing through the matching
            ' Graphics fields shows once the image is assigned again, as Display_Toolbar does.
            Me.picToolbar.Image = objDisplayBitmap_ToolbarObject

            Me.picLifeExpectancy.Image = objDisplayBitmap_LifeExpectancy
            Me.picNonSmoker.Image = objDisplayBitmap_NonSmoker
            Me.picQuote.Image = objDisplayBitmap_Quote
            Me.picSavings.Image = objDisplayBitmap_Savings
            Me.picTheEvidence.Image = objDisplayBitmap_TheEvidence
            Me.picVitalSigns.Image = objDisplayBitmap_VitalSigns

            cn.Open()

            SQL1 = "SELECT * FROM cigtable"
            cmd = New SqlCeCommand(SQL1, cn)

            dtr = cmd.ExecuteReader

            Try
                ' Each row overwrites the same fields, so with several rows the last one read
                ' wins. With no rows, or when an exception stops the read, the fields keep
                ' whatever they held before, and the parsing below uses those values.
                While dtr.Read

                    sTemp = dtr("QuitDate")
                    dblPricePerPacket = dtr("PricePerPacket")
                    intSmokedPerDay = dtr("NumberSmoked")
                    sTemp2 = dtr("StartedDate")
                    ' CLng rounds to the nearest whole number, with halves going to the even
                    ' neighbour. For example 75.5 becomes 76 and 76.5 becomes 76, so dblExpected
                    ' always holds a whole value.
                    dblExpected = CLng(CDbl(dtr("LifeExpectancy")))

                End While
            Catch e1 As SqlCeException
                ' Failures are only shown in a message box. Loading then carries on with the
                ' current field values.
                MsgBox("Get Values:Database failure occured: " & e1.Message & " is invalid." & SQL1)
            Catch ex As Exception
                MsgBox("Get Values:The following Error occured: " & ex.Message & "." & SQL1)
            Finally
                ' The reader is closed and the command disposed on both success and failure.
                ' cn.Close follows after the Try block.
                dtr.Close()
                cmd.Dispose()
            End Try

            cn.Close()

            ' DateValue keeps only the date part. Hour and Minute are read from the same string so
            ' the time can be added back below, padded to two digits. For example 9:05 gives "09"
            ' and "05".
            datDateStopped = DateValue(sTemp)
            'Date/Time Stopped
            If Hour(sTemp) < 10 Then
                txtQuitH.Text = "0" & Hour(sTemp)
            Else
                txtQuitH.Text = Hour(sTemp)
            End If
            If Minute(sTemp) < 10 Then
                txtQuitM.Text = "0" & Minute(sTemp)
            Else
                txtQuitM.Text = Minute(sTemp)
            End If

            ' The date is rebuilt as text in the order the culture parses: day-first when
            ' "01/07/2000" reads as July, month-first otherwise. A quit time of 3 February 2010 at
            ' 09:05 becomes "3/2/2010 09:05:00" in a day-first culture. The result carries both
            ' the quit date and time.
            If Month(CDate("01/07/2000")) = 7 Then
                datDateStopped = CDate(Day(datDateStopped) & "/" & Month(datDateStopped) & "/" & Year(datDateStopped) & " " & txtQuitH.Text & ":" & txtQuitM.Text & ":00")
            Else
                datDateStopped = CDate(Month(datDateStopped) & "/" & Day(datDateStopped) & "/" & Year(datDateStopped) & " " & txtQuitH.Text & ":" & txtQuitM.Text & ":00")
            End If
            ' The text box shows only the date, and the time is shown in txtQuitH and txtQuitM.
            txtQuit.Text = DateValue(datDateStopped)

            'Price per Packet
            txtPerPacket.Text = FormatNumber(dblPricePerPacket, 2, TriState.True, TriState.False, TriState.False)
            'Number Smoked
            txtPerDay.Text = CStr(intSmokedPerDay)

            ' The start date goes through the same steps as the quit date: the date part, padded
            ' hour and minute, then a culture-ordered rebuild that includes the time.
            datDateStarted = DateValue(sTemp2)
            'Date/Time Started
            If Hour(sTemp2) < 10 Then
                txtStartedH.Text = "0" & Hour(sTemp2)
            Else
                txtStartedH.Text = Hour(sTemp2)
            End If
            If Minute(sTemp2) < 10 Then
                txtStartedM.Text = "0" & Minute(sTemp2)
            Else
                txtStartedM.Text = Minute(sTemp2)
            End If

            ' This uses the same day-first test as the quit date, so both dates are built in the
            ' same order.
            If Month(CDate("01/07/2000")) = 7 Then
                datDateStarted = CDate(Day(datDateStarted) & "/" & Month(datDateStarted) & "/" & Year(datDateStarted) & " " & txtStartedH.Text & ":" & txtStartedM.Text & ":00")
            Else
                datDateStarted = CDate(Month(datDateStarted) & "/" & Day(datDateStarted) & "/" & Year(datDateStarted) & " " & txtStartedH.Text & ":" & txtStartedM.Text & ":00")
            End If
            txtStarted.Text = DateValue(datDateStarted)

            'Expected Life
            txtExpected.Text = dblExpected

            datNow = Now()

            ' This counts whole seconds from the quit date and time to now. It is negative when
            ' the stored quit time lies in the future. The value is ready before GetMessage runs
            ' on the next line.
            intSecondsStoppedFor = DateDiff("s", datDateStopped, datNow)

            GetMessage()

            ' Both fields start at zero in the local number format. The payment text is then
            ' tested below to choose the calculator image.
            txtPayment.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
            lblAmount.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)


            ' The second character of the zero amount is the decimal separator. It selects the
            ' calculator picture whose decimal key matches, and if neither test matches, picCalc
            ' keeps its designer image.
            If Mid(txtPayment.Text, 2, 1) = "." Then
                STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Calc2.gif")
                picCalc.Image = New Bitmap(STREAM_GENERAL)
            End If

            If Mid(txtPayment.Text, 2, 1) = "," Then
                STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("Cigarette.Calc22.gif")
                picCalc.Image = New Bitmap(STREAM_GENERAL)
            End If
            ' The calendar is cleared, initialised and displayed in that order before the
            ' registration check.
            Calendar_CLS()
            Initialise_Calendar()
            Display_Calendar()
            Is_Registered()


            ' timTimer is started only after every field above has been loaded and computed.
            Me.timTimer.Enabled = True
        Else
            ' The form cannot end while it loads, so it closes as soon as it is shown.
            AddHandler Shown, Sub() Close()
        End If
    End Sub

    ''' <summary>
    ''' Values 1 to 7 select a button whose left edge is at x 1, 35, 69, 103, 137, 172 or 206. Any
    ''' other value leaves a cleared toolbar with no outline. The toolbar image is refreshed, and
    ''' timToolbar is started, for every value.
    ''' </summary>
    Private Sub DrawToolbarOutline(ByVal intSelected As Integer)
        Dim intButtonX As Integer

        Toolbar_CLS()
        Select Case intSelected
            Case 1
                intButtonX = 1
                ' Each outline has top and bottom edges at y 1 and 33 and sides running from y 2
                ' to 33. Four short strokes at y 2 and y 32 fill the corners. For button 1 the top
                ' edge spans x 2 to 32 and the sides sit at x 1 and x 32.
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 31, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 2, intButtonX + 31, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 32, intButtonX + 31, 32)
            Case 2
                intButtonX = 35
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 31, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 2, intButtonX + 31, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 32, intButtonX + 31, 32)
            Case 3
                intButtonX = 69
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 31, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 2, intButtonX + 31, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 32, intButtonX + 31, 32)
            Case 4
                intButtonX = 103
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 31, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 2, intButtonX + 31, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 32, intButtonX + 31, 32)
            Case 5
                intButtonX = 137
                ' Buttons 5 and 7 are one pixel wider than the others. The right side sits at
                ' intButtonX + 32, which is x 169 for button 5, and the corner strokes move right
                ' by one to match.
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 32, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 32, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 32, 2, intButtonX + 32, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 32, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 32, intButtonX + 32, 32)
            Case 6
                intButtonX = 172
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 31, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 31, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 2, intButtonX + 31, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 30, 32, intButtonX + 31, 32)
            Case 7
                intButtonX = 206
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 1, intButtonX + 32, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 33, intButtonX + 32, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX, 2, intButtonX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 32, 2, intButtonX + 32, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 2, intButtonX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 2, intButtonX + 32, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 1, 32, intButtonX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intButtonX + 31, 32, intButtonX + 32, 32)


        End Select

        ' Without this reassignment the picture box would not show the new outline.
        Display_Toolbar()

        Me.timToolbar.Enabled = True
    End Sub

    ''' <summary>
    ''' The same bitmap object is assigned again, so the picture box picks up pixels changed through
    ''' objDisplay_ToolbarObject.
    ''' </summary>
    Private Sub Display_Toolbar()
        Me.picToolbar.Image = objDisplayBitmap_ToolbarObject
    End Sub

    ''' <summary>
    ''' Redraws the unmarked toolbar image over the working bitmap, erasing any outline drawn by
    ''' DrawToolbarOutline.
    ''' </summary>
    Private Sub Toolbar_CLS()
        ' A fresh Graphics is created on the same bitmap before drawing. DrawToolbarOutline draws
        ' through this field right after the call, so it must end up holding a usable Graphics.
        objDisplay_ToolbarObject.Dispose()
        objDisplay_ToolbarObject = Graphics.FromImage(objDisplayBitmap_ToolbarObject)
        objDisplay_ToolbarObject.DrawImage(PERSISTENT_BITMAP_ToolbarObject, 0, 0)
    End Sub

    ''' <summary>
    ''' Only the horizontal position of the click is tested. Any height inside the picture box
    ''' counts as long as X falls inside a button's range.
    ''' </summary>
    Private Sub picToolbar_MouseDown(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar.MouseDown

        ' A full garbage collection is forced on every toolbar click, before any drawing or frame
        ' change.
        GC.Collect()


        ' Hit ranges line up with DrawToolbarOutline's offsets. Clicks in the one- or two-pixel gaps
        ' between buttons, or past 238, do nothing.
        If e.X >= 0 And e.X <= 32 Then
            ' The first six buttons each check the trial flag first. When the trial has expired,
            ' the click shows the message and returns before any outline, sound or frame change.
            ' The exit button has no such check.
            If flgCigaretteTrialExpired = True Then
                MsgBox("Your trial has now expired. Please register to continue using and to enable further development.", , "Trial.")
                Exit Sub
            End If

            ' The outline is drawn first and the sound played next. HideAllFrames then runs before
            ' one frame is made visible, so only the chosen frame is showing afterwards.
            DrawToolbarOutline(1)

            PlaySound.HeartBeat()

            HideAllFrames()
            Me.fraNonSmoker.Visible = True
        End If

        ' The second button shows the life expectancy frame.
        If e.X >= 35 And e.X <= 66 Then

            If flgCigaretteTrialExpired = True Then
                MsgBox("Your trial has now expired. Please register to continue using and to enable further development.", , "Trial.")
                Exit Sub
            End If


            DrawToolbarOutline(2)

            PlaySound.HeartBeat()

            HideAllFrames()
            Me.fraLifeExpectancy.Visible = True
        End If

        ' The third button shows the savings frame.
        If e.X >= 69 And e.X <= 100 Then
            If flgCigaretteTrialExpired = True Then
                MsgBox("Your trial has now expired. Please register to continue using and to enable further development.", , "Trial.")
                Exit Sub
            End If


            DrawToolbarOutline(3)

            PlaySound.HeartBeat()

            HideAllFrames()
            Me.fraSavings.Visible = True
        End If

        ' The fourth range runs to x 135 while its outline ends at x 134. A click one pixel right
        ' of the outline still selects this button.
        If e.X >= 103 And e.X <= 135 Then

            If flgCigaretteTrialExpired = True Then
                MsgBox("Your trial has now expired. Please register to continue using and to enable further development.", , "Trial.")
                Exit Sub
            End If


            DrawToolbarOutline(4)

            PlaySound.HeartBeat()

            HideAllFrames()
            Me.fraVitalSigns.Visible = True
        End If

        ' The fifth button shows the quote frame.
        If e.X >= 137 And e.X <= 170 Then

            If flgCigaretteTrialExpired = True Then
                MsgBox("Your trial has now expired. Please register to continue using and to enable further development.", , "Trial.")
                Exit Sub
            End If

            DrawToolbarOutline(5)

            PlaySound.HeartBeat()

            HideAllFrames()
            Me.fraQuote.Visible = True
        End If

        ' The sixth button shows the evidence frame.
        If e.X >= 172 And e.X <= 203 Then

            If flgCigaretteTrialExpired = True Then
                MsgBox("Your trial has now expired. Please register to continue using and to enable further development.", , "Trial.")
                Exit Sub
            End If

            DrawToolbarOutline(6)

            PlaySound.HeartBeat()

            HideAllFrames()
            Me.fraTheEvidence.Visible = True
        End If

        ' The seventh button ends the application, whether or not the trial has expired.
        If e.X >= 206 And e.X <= 238 Then


            DrawToolbarOutline(7)

            PlaySound.HeartBeat()


            ' Both timers are switched off before Application.Exit, so no further ticks are raised
            ' from them while the forms close.
            Me.timTimer.Enabled = False
            Me.TimerYear.Enabled = False

            Application.Exit()


        End If
    End Sub


End Class
