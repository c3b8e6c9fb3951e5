' Runs two parts of the form: a month calendar that is redrawn one month at a time, and a
' calculator keypad that builds an amount in txtPayment. Each calendar step runs in a fixed order:
' clear, draw the weekday bar, move stDate, draw the month name and day grid, then hand the bitmap
' to picCal. The keypad handlers share decimal_point, strOperator, strThisValue and strLastValue.
' An operator key folds the current entry into strLastValue using the pending operator, and equals
' applies the pending operator to give the result. After an entry changes, Update2 writes a
' two-decimal copy to txtPayment2 and Update_Box shows that copy in lblAmount.
Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '****clear calendar before rendering new month (displaying multiple months)
    'if the user has reached a new month and selects a day that is greater than the 
    'last day in the new month, e.g. selects April but goes from March 31 to April 30, when
    'the User taps on say April 31, since April does not have 31, it defaults to May 1 and 
    'the User thinks that they have selected or clicked May and it goes to May

    Private Sub Calendar_AddMonth()
        ' The old month is cleared before anything new is drawn, so days from the previous grid
        ' cannot remain under the new one.
        Calendar_CLS() ' fixes how the calendar acts (for user experience feel)

        ' Reset so a date tapped in the previous month is not carried into the new one.
        flgUserClickedNewDate = False

        DisplayCalendarDaysBarSunToSat()

        ' DateAdd keeps the day where it can and clamps it otherwise, e.g. March 31 plus one month
        ' gives April 30.
        stDate = DateAdd("m", 1, stDate)
        drawmonthname(stDate)


        ' The day grid is built from the updated stDate, so it has to follow the DateAdd above.
        DrawNumericDaysOfMonthMatrix(stDate)


        ' Display_Calendar must come after both drawing calls, because it hands over the bitmap
        ' they drew into and then drops the field's reference.
        Display_Calendar()

        ' Shows the new stDate as text, including its time part, since CStr is applied to the
        ' whole date value.
        txtCalendarDate.Text = CStr(stDate)


    End Sub

    Private Sub Display_Calendar()

        ' The PictureBox now holds the bitmap that was drawn for this month.
        picCal.Image = objDisplayBitmap_Calendar

        ' After this the field is Nothing, so calling Display_Calendar again without redrawing
        ' would set picCal.Image to Nothing.
        objDisplayBitmap_Calendar = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the calendar starting from the current date and then shows its frame.
    ''' </summary>
    Private Sub Ready_The_Calendar_Display()
        Sip.Hide()
        ' Moves The 
        ' Calendar To The Screen And Shows The Current Month To The User Upon Activation.
        stDate = Now

        ' Moves The Calendar's Starting Month If 0 Month Is Added To The stDate 
        Calendar_AddMonth()
        ' Calendar_AddMonth has already run the full clear-and-draw sequence starting from Now
        ' before this call.
        Calendar_SubtractMonth()

        fraSelectDate.Visible = True
        ' Brought to the front so the date frame is not hidden behind other controls on the form.
        fraSelectDate.BringToFront()
    End Sub


    ''' <summary>
    ''' Each digit key follows the same pattern: a zero placeholder left by an operator key is
    ''' cleared, the digit is appended, and the display is refreshed. For example, "0.00" followed
    ''' by 5 becomes "5", then 1 makes "51", and lblAmount shows "51.00".
    ''' </summary>
    Private Sub cmd0()
        ' Both separators are tested because the placeholder may come from FormatNumber, which
        ' uses the locale's decimal separator.
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        ' The digit is appended to the raw text; formatting to two decimals happens only in
        ' txtPayment2.
        txtPayment.Text = txtPayment.Text & "0"

        ' Update2 must run before Update_Box, because Update_Box reads the txtPayment2 text that
        ' Update2 writes.
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd1()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "1"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd2()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "2"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd3()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "3"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd4()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "4"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd5()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "5"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd6()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "6"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd7()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "7"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd8()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "8"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmd9()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "9"

        Update2()
        Update_Box()
    End Sub

    Private Sub cmdClear()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        ' Resets every part of the calculator state, so the next operator key starts a new
        ' calculation instead of folding into an old value.
        decimal_point = False
        strOperator = ""
        strThisValue = "0"
        strLastValue = "0"
        ' With the entry left blank, Update2 writes a formatted zero to txtPayment2 and sets the
        ' label colour to black.
        txtPayment.Text = ""

        Update2()
        Update_Box()
    End Sub

    ''' <summary>
    ''' Division, minus, multiply and plus keys share one scheme: if an operator is pending, the
    ''' current entry in txtPayment2 is combined with strLastValue using it; otherwise the entry
    ''' becomes strLastValue. The new operator is then recorded and the displays are reset to zero.
    ''' </summary>
    Private Sub cmdDiv()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        ' Chaining example: after 8 and "+", strLastValue is 8; typing 2 and pressing this key
        ' computes 8 + 2 = 10 before "/" is recorded.
        If strOperator <> "" Then
            Select Case strOperator
                Case "+"
                    ' txtPayment2 is read instead of txtPayment because FormatNumber wrote it
                    ' without digit grouping, so CDbl can parse it back.
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    ' Subtraction and division take strLastValue as the left operand, so the order
                    ' in which values were entered is kept.
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "Rapid Entry")
                        ' cmdClear empties the operator and the stored values, but the lines after
                        ' the Select still run, so the new operator is recorded anyway.
                        cmdClear()
                    End If
                    ' The zero here is formatted by FormatNumber, so it is "0.00" or "0,00"
                    ' depending on the locale.
                    strThisValue = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
            End Select
        Else
            strThisValue = txtPayment2.Text
            strLastValue = CDbl(strThisValue)
        End If
        strOperator = "/"

        ' Both boxes show a zero placeholder that the next digit key clears before appending.
        txtPayment.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        decimal_point = False
    End Sub

    ''' <summary>
    ''' Applies the pending operator, shows the raw result in both boxes, then clears the operator.
    ''' For example, 7 / 2 gives 3.5 in txtPayment, and after Update2, txtPayment2 and lblAmount
    ''' show "3.50".
    ''' </summary>
    Private Sub cmdEquals()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        ' With no operator pending, the boxes are left unchanged and only the state reset below
        ' runs.
        If strOperator <> "" Then
            Select Case strOperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue

                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue

                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue

                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue
            End Select
        End If
        strOperator = ""
        strThisValue = "0.00"
        ' This is read before Update2 reformats txtPayment2, so after a calculation strLastValue
        ' keeps the unrounded result, e.g. 3.5 rather than a two-decimal copy.
        strLastValue = txtPayment2.Text
        decimal_point = False

        ' Covers a placeholder that was blanked at the top with no operator pending, so the
        ' display shows 0 instead of staying empty.
        If RTrim(txtPayment.Text) = "" Then
            txtPayment.Text = "0"
        End If

        Update2()
        Update_Box()

        ' Set last so the flag is raised only after the result has been shown.
        flgEqualsWasLastButtonPressed = True
    End Sub

    Private Sub cmdMinus()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If strOperator <> "" Then
            Select Case strOperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        Else
            strThisValue = txtPayment2.Text
            strLastValue = CDbl(strThisValue)
        End If
        strOperator = "-"

        ' Literal placeholder with a dot, unlike the FormatNumber zero used by cmdDiv; the digit
        ' keys accept either form.
        txtPayment.Text = "0.00"
        txtPayment2.Text = "0.00"
        decimal_point = False
    End Sub

    Private Sub cmdMult()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If strOperator <> "" Then
            Select Case strOperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        Else
            strThisValue = txtPayment2.Text
            strLastValue = CDbl(strThisValue)
        End If
        strOperator = "*"

        txtPayment.Text = "0.00"
        txtPayment2.Text = "0.00"
        decimal_point = False
    End Sub

    Private Sub cmdPlus()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If strOperator <> "" Then
            Select Case strOperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) + CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strLastValue) - CDbl(strThisValue)
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CDbl(strThisValue) * CDbl(strLastValue)
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CDbl(strLastValue) / CDbl(strThisValue)
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        Else
            strThisValue = txtPayment2.Text
            strLastValue = CDbl(strThisValue)
        End If
        strOperator = "+"

        txtPayment.Text = "0.00"
        txtPayment2.Text = "0.00"
        decimal_point = False
    End Sub

    ''' <summary>
    ''' Adds a decimal separator only once per number, guarded by decimal_point, which the digit
    ''' placeholder reset and the operator keys set back to False.
    ''' </summary>
    Private Sub cmdPoint()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If decimal_point = False Then
            ' Finds the locale's decimal separator by formatting zero with two decimals and
            ' reading the second character: "0.00" gives "." and "0,00" gives ",".
            If Mid(FormatNumber("0", 2, TriState.True, TriState.False, TriState.False), 2, 1) = "." Then
                txtPayment.Text = txtPayment.Text & "."
            Else
                txtPayment.Text = txtPayment.Text & ","
            End If
            decimal_point = True
            Update2()
            Update_Box()
        End If
    End Sub

    Private Sub cmdTimesMinusOne()
        If (txtPayment.Text = "0.00") Or (txtPayment.Text = "0,00") Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        ' A lone separator, "." or ",", cannot be converted by CDbl, so negation is skipped.
        If txtPayment.Text = "." Or txtPayment.Text = "," Then
            Exit Sub
        End If
        ' Blank entry is not negated, so pressing this key before any digit does nothing.
        If RTrim(txtPayment.Text) <> "" Then
            ' CDbl result is written back as text, e.g. "12.5" becomes "-12.5"; Update2 then shows
            ' "-12.50" in red.
            txtPayment.Text = CDbl(txtPayment.Text) * -1
            txtPayment2.Text = txtPayment.Text
            Update2()
            Update_Box()
        End If
    End Sub

    ''' <summary>
    ''' Keeps txtPayment2 in step with txtPayment as a two-decimal number without grouping, and
    ''' colours lblAmount by sign.
    ''' </summary>
    Public Sub Update2()
        ' With this in effect, a CDbl or FormatNumber failure on text that is not a number skips
        ' only that statement, and the next one runs.
        On Error Resume Next

        ' A blank entry or a lone "." is shown as zero, because neither holds a number to format.
        If (RTrim(txtPayment.Text) <> "") And (RTrim(txtPayment.Text) <> ".") Then
            txtPayment2.Text = FormatNumber(txtPayment.Text, 2, TriState.True, TriState.False, TriState.False)
            ' Negative amounts turn the label red, and zero or positive amounts turn it black.
            If CDbl(txtPayment.Text) < 0 Then
                lblAmount.ForeColor = Color.Red
            Else
                lblAmount.ForeColor = Color.Black
            End If
        Else

            txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
            lblAmount.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Update_Box()
        ' Reformats txtPayment2 for display, so it depends on Update2 having just written a number
        ' there.
        lblAmount.Text = FormatNumber(txtPayment2.Text, 2, TriState.True, TriState.False, TriState.False)
    End Sub


End Class
