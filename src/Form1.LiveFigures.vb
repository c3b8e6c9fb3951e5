' Drives a live statistics display: a repeating timer works out, from the stop date, start date,
' daily count and packet price, how long smoking has stopped, the money saved, the life regained
' and several recovery percentages, and writes them to labels. Each tick first repaints two
' off-screen bitmaps with their background images through the CLS methods. It then draws pointer
' images and a growth bar onto them and hands them to picture boxes through the Display methods.
' The time breakdown variables are reused between steps, so the order of calculations matters. A
' separate one-shot timer redraws the toolbar once.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets each of the six information frames to invisible and changes nothing else.
    ''' </summary>
    Private Sub HideAllFrames()

        Me.fraLifeExpectancy.Visible = False
        Me.fraNonSmoker.Visible = False
        Me.fraQuote.Visible = False
        Me.fraSavings.Visible = False
        Me.fraTheEvidence.Visible = False
        Me.fraVitalSigns.Visible = False

    End Sub

    ''' <summary>
    ''' Fires once: it clears and redraws the toolbar, then disables its own timer so it stays quiet
    ''' until something re-enables it.
    ''' </summary>
    Private Sub timToolbar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timToolbar.Tick
        ' Actions:
        Toolbar_CLS()
        Display_Toolbar()
        ' Disable itself:
        timToolbar.Enabled = False
    End Sub

    ''' <summary>
    ''' Recomputes every figure from the current time on each tick rather than adding to stored
    ''' totals.
    ''' </summary>
    Private Sub timTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timTimer.Tick
        Dim intSmokedSince As Long

        Try
            ' Both CLS calls must run before any drawing, so the pointers and bar land on a fresh
            ' copy of the background instead of on the previous tick's drawing.
            VitalSigns_CLS()
            ' Buffering System...
            Savings_CLS()

            ' Life expectancy:
            ' Part 1
            datNow = Now

            intSecondsStoppedFor = DateDiff("s", datDateStopped, datNow)

            ' Prices are per packet of 20, so the daily cost is perDay / 20 * price. For example,
            ' 10 a day at 8.00 a packet costs 4.00 a day, giving 28.00 a week, 121.76 a month (an
            ' average month of 30.44 days) and 1460.00 a year.
            dblSavedOverall = intSecondsStoppedFor / 86400 * (intSmokedPerDay / 20) * dblPricePerPacket
            dblSavedPW = (intSmokedPerDay / 20) * dblPricePerPacket * 7
            dblSavedPM = (intSmokedPerDay / 20) * dblPricePerPacket * 30.44
            dblSavedPA = (intSmokedPerDay / 20) * dblPricePerPacket * 365

            lblSaved.Text = FormatCurrency(dblSavedOverall, 2, TriState.True, TriState.False, TriState.False)
            lblSavedPW.Text = FormatCurrency(dblSavedPW, 2, TriState.True, TriState.False, TriState.False)
            lblSavedPM.Text = FormatCurrency(dblSavedPM, 2, TriState.True, TriState.False, TriState.False)
            lblSavedPA.Text = FormatCurrency(dblSavedPA, 2, TriState.True, TriState.False, TriState.False)


            ' Shown to four decimals: at 20 a day, one second adds about 0.00023.
            lblNotSmoked.Text = FormatNumber(intSecondsStoppedFor / 86400 * intSmokedPerDay, 4, TriState.True, TriState.False, TriState.False)

            ' Total life
            intLifeIcrease = intSecondsStoppedFor / 86400 * intSmokedPerDay * 6 * 60

            '------------------------------------------------------
            ' Life increase
            dblResult = intLifeIcrease

            ' The life gain credits 360 seconds per cigarette not smoked. Fix then peels off
            ' 365-day years, days, hours and minutes, so 100000 seconds gives 0y,1d,3h,46m, and
            ' the 40 seconds left in intS are not displayed.
            intY = Fix(dblResult / 31536000)
            dblResult = dblResult - (intY * 31536000)

            intD = Fix(dblResult / 86400)
            dblResult = dblResult - (intD * 86400)

            intH = Fix(dblResult / 3600)
            dblResult = dblResult - (intH * 3600)

            intM = Fix(dblResult / 60)
            dblResult = dblResult - (intM * 60)

            intS = Fix(dblResult)

            lblLifeExpectancy.Text = intY & "y," & intD & "d," & intH & "h," & intM & "m"

            ' Time not smoked:
            dblResult = intSecondsStoppedFor
            ' The same breakdown is applied to the time since stopping, and its intY, intD and
            ' intH are left in place for the vital-sign pointers below.
            intY = Fix(dblResult / 31536000)
            dblResult = dblResult - (intY * 31536000)

            intD = Fix(dblResult / 86400)
            dblResult = dblResult - (intD * 86400)

            intH = Fix(dblResult / 3600)
            dblResult = dblResult - (intH * 3600)

            intM = Fix(dblResult / 60)
            dblResult = dblResult - (intM * 60)

            intS = Fix(dblResult)

            ' Each pointer is drawn at y = 17 + fraction * 167, moving from 17 to 184 as whole
            ' days or hours approach its limit and staying at 184 beyond it. For example, 42 days
            ' on the 84-day respiration scale puts it at y 100.5.
            lblNotSmokedFor.Text = intY & "y," & intD & "d," & intH & "h," & intM & "m"

            ' The Vital Signs
            ' Respiration
            If (intY * 365 + intD) > 84 Then
                ' Show cap...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 37, 184)
            Else
                ' Show down just progressing...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 37, CSng(17 + (((intY * 365) + intD) / 84) * 167))
            End If

            ' Circulation
            If (intY * 365 + intD) > 3650 Then
                ' Show cap...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 83, 184)
            Else
                ' Show down just progressing...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 83, CSng(17 + (((intY * 365) + intD) / 3650) * 167))
            End If


            ' Cilia function
            If (intY * 365 * 24 + intD * 24 + intH) > 24 Then
                ' Show cap...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 129, 184)
            Else
                ' Show down just progressing...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 129, CSng(17 + (((intY * (365 * 24)) + (intD * 24) + intH) / 24) * 167))
            End If

            ' Extra HDL
            If (intY * 365 + intD) > 70 Then
                ' Show cap...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 175, 184)
            Else
                ' Show down just progressing...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 175, CSng(17 + (((intY * 365) + intD) / 70) * 167))
            End If


            ' Tar is cleared from lungs
            If (intY * 365 * 24 + intD * 24 + intH) > 48 Then
                ' Show cap...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 221, 184)
            Else
                ' Show down just progressing...
                objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_Pointer, 221, CSng(17 + (((intY * 365 * 24) + (intD * 24) + intH) / 48) * 167))
            End If


            dblResult = intSecondsStoppedFor

            ' The TOTAL fatalities avoided at the moment per second, could be deceeding to zero.
            lblFatalities.Text = FormatNumber((dblResult * 0.110984), 0, TriState.True, TriState.False, TriState.False)

            ' Heart rate:
            ' Stopped smoking:    320616000 - 120000time           / 320616000 %
            dblResult = intSecondsStoppedFor
            ' Heart and lung share one linear fraction over 320616000 seconds. At zero both show
            ' 100%; at 160308000 seconds the heart shows 50% and the lung 75%, because the lung
            ' figure is 50 plus half the heart figure.
            lblHeart.Text = FormatNumber((((320616000 - dblResult) / 320616000) * 100), 4, TriState.True, TriState.False, TriState.False) & "%"

            ' Normal lung activity:
            ' Is 50% after 9 months
            ' 2 years after that the lung capacity deteriorates at normal rate.
            ' Years smoked you live.
            lblLung.Text = FormatNumber(50 + (((320616000 - dblResult) / 320616000) * 50), 4, TriState.True, TriState.False, TriState.False) & "%"

            ' The bar stands on y 176 and grows upwards one pixel per 10 days until it reaches
            ' 148 pixels, at 1480 days.
            If (((intY * 365) + intD) / 10) < 148 Then
                ' Keep drawing upwards...
                objDisplay_Savings.FillRectangle(GreenBrush, 28, CSng(176 - (((intY * 365) + intD) / 10)), 8, CSng(((intY * 365) + intD) / 10))
            Else
                ' We are at the cap...
                objDisplay_Savings.FillRectangle(GreenBrush, 28, 176 - 148, 8, 148)
            End If

            ' Expectancy calculation:
            intSmokedSince = DateDiff("s", datDateStarted, Now) / 86400 * intSmokedPerDay * 6

            ' intSmokedSince is in minutes: days since starting times the daily count times 6.
            ' Dividing by 525600 converts it to 365-day years, so 20 a day over 3650 days removes
            ' about 0.83 years. A non-numeric txtExpected makes CDbl throw and stops the timer.
            lblLife.Text = FormatNumber(CDbl(txtExpected.Text) - (intSmokedSince / 525600), 1, TriState.True, TriState.False, TriState.False)


            Dim intSmokedCount As Long

            ' This counts whole days from start to stop, so a partial final day adds nothing.
            intSmokedCount = DateDiff(DateInterval.Day, datDateStarted, datDateStopped)
            intSmokedCount = intSmokedCount * intSmokedPerDay

            lblSmoked.Text = intSmokedCount

            Display_VitalSigns()
            Display_Savings()

        Catch ex As Exception
            ' The timer is disabled before the message box so the failing tick cannot raise a new
            ' dialog on every interval.
            timTimer.Enabled = False
            MsgBox("Exception: Timer: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Disposes the previous Graphics before opening a new one on the same bitmap, so
    ''' objDisplay_VitalSigns must already hold a Graphics on entry. The background then overwrites
    ''' the last tick's pointers.
    ''' </summary>
    Private Sub VitalSigns_CLS()
        ' The display buffer:
        objDisplay_VitalSigns.Dispose()
        objDisplay_VitalSigns = Graphics.FromImage(objDisplayBitmap_VitalSigns)
        objDisplay_VitalSigns.DrawImage(PERSISTENT_BITMAP_VitalSigns, 0, 0)
    End Sub

    Private Sub Display_VitalSigns()
        ' The same buffer bitmap is assigned on every tick.
        picVitalSigns.Image = objDisplayBitmap_VitalSigns
    End Sub

    ''' <summary>
    ''' Works like VitalSigns_CLS for the savings buffer, erasing the previous tick's bar.
    ''' </summary>
    Private Sub Savings_CLS()
        ' The display buffer:
        objDisplay_Savings.Dispose()
        objDisplay_Savings = Graphics.FromImage(objDisplayBitmap_Savings)
        objDisplay_Savings.DrawImage(PERSISTENT_BITMAP_Savings, 0, 0)
    End Sub

    Private Sub Display_Savings()
        picSavings.Image = objDisplayBitmap_Savings
    End Sub


End Class
