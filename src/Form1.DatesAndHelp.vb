' Converts dates typed on the form into a year-first database text form, draws a month calendar
' grid, and handles several help and registration menu items. ConvertDateToDBFormat reads the
' class-level sDS and strQuitStart values and the quit or start hour and minute boxes to build a
' "year-month-day hour:minute:00" string. DrawNumericDaysOfMonthMatrix and
' DisplayCalendarDaysBarSunToSat paint onto the shared objDisplay_Calendar surface, Monday first,
' with the same 17-pixel column pitch, so the letter bar lines up above the numbers.
' CheckRegionalSettings flags year-first short date formats, because the slash split in
' ConvertDateToDBFormat takes the third part as the year.
Option Strict Off
Option Explicit On 

Imports Microsoft.Win32
Imports System.IO.StringWriter
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Data.SqlServerCe

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " CONNECTION "

#End Region

    ''' <summary>
    ''' Returns the date as text rather than a Date, typed Object because no return type is given.
    ''' Parts are joined without zero padding. If ReFormatDateCharacters yields "3/7/05" with sDS
    ''' "US", strQuitStart "QUIT", hour 14 and minute 30, the result is "2005-3-7 14:30:00"; outside
    ''' US order the same input gives "2005-7-3 14:30:00". If strQuitStart matches none of the three
    ''' cases, s is never set and Nothing is returned.
    ''' </summary>
    Private Function ConvertDateToDBFormat(ByVal strDate As String)
        strDate = ReFormatDateCharacters(strDate)

        Dim s As Object

        ' j is a class-level array. After the split, parts 0 and 1 hold month and day in the order
        ' set by sDS, and part 2 holds the year. A string with fewer than two slashes has no j(2),
        ' so the year check below throws.
        j = Split(strDate, "/", -1, CompareMethod.Text)


        ' Two-digit years 40 to 99 become 19xx and 00 to 39 become 20xx. A year not two
        ' characters long is kept as typed.
        If Len(RTrim(j(2))) = 2 Then
            Select Case RTrim(j(2))
                Case "40" : j(2) = "1940"
                Case "41" : j(2) = "1941"
                Case "42" : j(2) = "1942"
                Case "43" : j(2) = "1943"
                Case "44" : j(2) = "1944"
                Case "45" : j(2) = "1945"
                Case "46" : j(2) = "1946"
                Case "47" : j(2) = "1947"
                Case "48" : j(2) = "1948"
                Case "49" : j(2) = "1949"
                Case "50" : j(2) = "1950"
                Case "51" : j(2) = "1951"
                Case "52" : j(2) = "1952"
                Case "53" : j(2) = "1953"
                Case "54" : j(2) = "1954"
                Case "55" : j(2) = "1955"
                Case "56" : j(2) = "1956"
                Case "57" : j(2) = "1957"
                Case "58" : j(2) = "1958"
                Case "59" : j(2) = "1959"
                Case "60" : j(2) = "1960"
                Case "61" : j(2) = "1961"
                Case "62" : j(2) = "1962"
                Case "63" : j(2) = "1963"
                Case "64" : j(2) = "1964"
                Case "65" : j(2) = "1965"
                Case "66" : j(2) = "1966"
                Case "67" : j(2) = "1967"
                Case "68" : j(2) = "1968"
                Case "69" : j(2) = "1969"
                Case "70" : j(2) = "1970"
                Case "71" : j(2) = "1971"
                Case "72" : j(2) = "1972"
                Case "73" : j(2) = "1973"
                Case "74" : j(2) = "1974"
                Case "75" : j(2) = "1975"
                Case "76" : j(2) = "1976"
                Case "77" : j(2) = "1977"
                Case "78" : j(2) = "1978"
                Case "79" : j(2) = "1979"
                Case "80" : j(2) = "1980"
                Case "81" : j(2) = "1981"
                Case "82" : j(2) = "1982"
                Case "83" : j(2) = "1983"
                Case "84" : j(2) = "1984"
                Case "85" : j(2) = "1985"
                Case "86" : j(2) = "1986"
                Case "87" : j(2) = "1987"
                Case "88" : j(2) = "1988"
                Case "89" : j(2) = "1989"
                Case "90" : j(2) = "1990"
                Case "91" : j(2) = "1991"
                Case "92" : j(2) = "1992"
                Case "93" : j(2) = "1993"
                Case "94" : j(2) = "1994"
                Case "95" : j(2) = "1995"
                Case "96" : j(2) = "1996"
                Case "97" : j(2) = "1997"
                Case "98" : j(2) = "1998"
                Case "99" : j(2) = "1999"
                Case "00" : j(2) = "2000"
                Case "01" : j(2) = "2001"
                Case "02" : j(2) = "2002"
                Case "03" : j(2) = "2003"
                Case "04" : j(2) = "2004"
                Case "05" : j(2) = "2005"
                Case "06" : j(2) = "2006"
                Case "07" : j(2) = "2007"
                Case "08" : j(2) = "2008"
                Case "09" : j(2) = "2009"
                ' This is a string range test: the remaining two-character values from "10"
                ' through "39" get "20" prefixed, so "27" becomes "2027"; "00" to "09" are listed
                ' above.
                Case "10" To "39" : j(2) = "20" & RTrim(j(2))

            End Select

        End If

        ' strQuitStart picks the time part: the quit boxes, the start boxes, or midnight when it
        ' is empty.
        Select Case strQuitStart
            Case "QUIT"
                'US
                If sDS = "US" Then
                    ' US order treats j(0) as the month, so the output is year, j(0), j(1); the
                    ' other branch swaps the last two.
                    s = RTrim(j(2)) & "-" & RTrim(j(0)) & "-" & RTrim(j(1)) & " " & txtQuitH.Text & ":" & txtQuitM.Text & ":00"
                Else
                    'UK
                    s = RTrim(j(2)) & "-" & RTrim(j(1)) & "-" & RTrim(j(0)) & " " & txtQuitH.Text & ":" & txtQuitM.Text & ":00"
                End If
            Case "START"
                'US
                If sDS = "US" Then
                    s = RTrim(j(2)) & "-" & RTrim(j(0)) & "-" & RTrim(j(1)) & " " & txtStartedH.Text & ":" & txtStartedM.Text & ":00"
                Else
                    'UK
                    s = RTrim(j(2)) & "-" & RTrim(j(1)) & "-" & RTrim(j(0)) & " " & txtStartedH.Text & ":" & txtStartedM.Text & ":00"
                End If
            Case ""
                If sDS = "US" Then
                    s = RTrim(j(2)) & "-" & RTrim(j(0)) & "-" & RTrim(j(1)) & " 00" & ":00" & ":00"
                Else
                    s = RTrim(j(2)) & "-" & RTrim(j(1)) & "-" & RTrim(j(0)) & " 00" & ":00" & ":00"
                End If
        End Select

        Return (s)

    End Function

    ''' <summary>
    ''' Fills aDateArray with day numbers by grid cell and draws them. Cell 1 is the Monday of the
    ''' first row, and nFirstDay runs from 1 for Monday to 7 for Sunday, so day d sits in cell
    ''' nFirstDay+d-1. A month starting on Wednesday has nFirstDay 3, so day 1 is drawn at column 2
    ''' of row 0; a 31-day month starting on Sunday reaches cell 37 and a sixth row.
    ''' </summary>
    Sub DrawNumericDaysOfMonthMatrix(ByVal iDate As Date)

        mmonth = Month(iDate)

        ' The first of the next month minus one day gives the month's last day, so nMonthDays is
        ' 28 to 31, leap years included.
        tmpDate = DateAdd("m", 1, DateSerial(Year(iDate), Month(iDate), 1))
        nMonthDays = Day(DateAdd("d", -1, tmpDate))
        nFirstDay = Weekday(DateSerial(Year(iDate), Month(iDate), 1), FirstDayOfWeek.Monday)

        'empty the elements preceeding the first day of the month
        For ii = 0 To nFirstDay - 1
            aDateArray(ii) = ""
        Next ii

        'empty the elements after the last day of the month
        For ii = nFirstDay + nMonthDays To UBound(aDateArray)
            aDateArray(ii) = ""
        Next ii

        'display the days of month
        ii = 1
        For nArrayElCnt = nFirstDay To nFirstDay + nMonthDays - 1
            aDateArray(nArrayElCnt) = ii
            ' The column is (cell-1) Mod 7, spaced 17 pixels apart, plus a per-day offset from
            ' aDayWidth indexed by day number. Rows start at y 37 and step 13 pixels.
            objDisplay_Calendar.DrawString(aDateArray(nArrayElCnt), GeneralFont7, BlackBrush, (((nArrayElCnt - 1) Mod 7) * 17) + aDayWidth(ii), 37 + ((nArrayElCnt - 1) \ 7) * 13)
            ii = ii + 1
        Next nArrayElCnt

        ' The shown date is highlighted only when the user has not picked a new date. For
        ' nFirstDay 3 and day 10 the cell is 12, so column 5 and row 2 are passed along with prevX
        ' and prevY.
        If flgUserClickedNewDate = False Then

            nArrayElCnt = nFirstDay + Day(iDate) - 1
            HighlightCurrentOrSelectedDate(nArrayElCnt Mod 7, (nArrayElCnt \ 7) + 1, prevX, prevY, nArrayElCnt)

        End If

    End Sub

    ''' <summary>
    ''' Draws one-letter day names, Monday first, at the same 17-pixel pitch as the numbers plus an
    ''' 11-pixel offset. The row sits 14 pixels above the first date row at y 37.
    ''' </summary>
    Private Sub DisplayCalendarDaysBarSunToSat()
        ii = 1
        Do While ii <= 7
            Dim sDayName As String = WeekdayName(ii, True, FirstDayOfWeek.Monday)
            ' Only the first letter is kept, so in English Tuesday and Thursday share a letter, as
            ' do Saturday and Sunday.
            sDayName = Mid(sDayName, 1, 1)
            objDisplay_Calendar.DrawString(sDayName, GeneralFontBold7, BlackBrush, (((ii - 1) * 17) + 11), 37 - 14)
            ii = ii + 1
        Loop
    End Sub


    ''' <summary>
    ''' Builds a multi-line list and shows it in an information box. Each line ends with vbLf
    ''' followed by vbCr.
    ''' </summary>
    Private Sub mnuOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOther.Click
        Dim sMsg As String = ""
        sMsg = sMsg & "Billable Buddy - The Original Billable Time Manager" & vbLf & vbCr
        sMsg = sMsg & "EasyLoan - Visual Loan Analyzer" & vbLf & vbCr
        sMsg = sMsg & "EasyFinance - Visual Loan and Investment Analyzer." & vbLf & vbCr
        sMsg = sMsg & "Norlarix Money - World's best selling mobile personal finance manager." & vbLf & vbCr
        sMsg = sMsg & "Games Pack 1 - Old Skool Classics." & vbLf & vbCr
        sMsg = sMsg & "Games Pack 2 - Arcade Classics" & vbLf & vbCr
        sMsg = sMsg & "Casino Sim - First with Real Prizes!" & vbLf & vbCr
        sMsg = sMsg & "Enterprise Power Pack - Award Winning Business Titles" & vbLf & vbCr
        sMsg = sMsg & "and many more ..." & vbLf & vbCr
        MsgBox(sMsg, MsgBoxStyle.Information, "Other Great Titles!")
    End Sub


    ''' <summary>
    ''' Shows fixed about text in an information box, using the same line-break pair as the other
    ''' menus.
    ''' </summary>
    Private Sub mnuAbout_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        MsgBox("My Last Cigarette V3.04" & vbLf & vbCr & "(C) 2003" & vbLf & vbCr & "Norlarix Mobile Solutions" & vbLf & vbCr & _
        "Concept, Design and Coding:" & vbLf & vbCr & "John Doe" & vbLf & vbCr & "http://www.vendor.example", MsgBoxStyle.Information, "About")
    End Sub

    ''' <summary>
    ''' Loads the serial number into lblSerial, then shows the registration panel. Every row of
    ''' cigtable is read and each one overwrites the label, so the last row read wins; with no rows
    ''' the label keeps its previous text. cn, cmd and dtr are class-level fields reused here.
    ''' </summary>
    Private Sub mnuRegister_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click

        cn.Open()


        cmd = New SqlCeCommand("SELECT * FROM cigtable", cn)

        dtr = cmd.ExecuteReader()

        Do While dtr.Read
            lblSerial.Text = dtr("SerialNo")

        Loop

        cn.Close()
        dtr.Close()
        cmd.Dispose()


        fraRegister.Visible = True

        ' BringToFront keeps the panel above other controls that share its area.
        fraRegister.BringToFront()

        Try
            cmd = Nothing


        Catch SQLExep As SqlCeException
        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Shows the change list in an information box with the same line-break pair.
    ''' </summary>
    Private Sub mnuVersionHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVersionHistory.Click
        Dim sMsg As String = ""
        sMsg = sMsg & "V4.04 Compatibility check at startup." & vbLf & vbCr
        sMsg = sMsg & "V4.03 Latest Microsoft .NET Core." & vbLf & vbCr


        MsgBox(sMsg, MsgBoxStyle.Information, "Version History.")

    End Sub


    ''' <summary>
    ''' Detects year-first short date formats by converting a fixed date to text. With Option Strict
    ''' Off, the Date is turned into a string through the current culture's short date pattern, so
    ''' the text differs by region.
    ''' </summary>
    Private Sub CheckRegionalSettings()
        Dim strRegionalSetting As String
        strRegionalSetting = DateSerial(2003, 12, 1)

        Select Case strRegionalSetting
            ' These six renderings all start with the year, which ConvertDateToDBFormat would read
            ' as a month or day. A match warns the user and sets flgInvalidRegionalSettings, which
            ' this method never resets.
            Case "2003-12-01", "2003/12/01", "2003.12.01", "03-12-01", "03/12/01", "03.12.01"


                MsgBox("Sorry, My Last Cigarette is not compatible with your Pocket PC Regional Settings. You may wish to change these to either UK, US, French, German, Italian, Spanish or Portuguese.", MsgBoxStyle.Critical, _
                "Regional Settings")
                flgInvalidRegionalSettings = True
        End Select

    End Sub

End Class
