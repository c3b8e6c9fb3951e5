<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test works in its own working directory, so it gets its own database file, and runs its
''' body on its own thread, where message boxes are closed as they open and their text recorded.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    ''' <summary>
    ''' Row and Store open this path with SQLite directly rather than through the SqlServerCe
    ''' classes, so their values come back in SQLite's own forms.
    ''' </summary>
    Protected Const DatabaseFile As String = "\my documents\Cigarette.sdf"
    Protected ReadOnly Messages As New List(Of String)
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Field initializers run before the constructor body, so this holds the directory in use
    ''' before the test switches into Folder, and Dispose can return to it.
    ''' </summary>
    Private ReadOnly Previous As String = Directory.GetCurrentDirectory()

    ''' <summary>
    ''' The current directory belongs to the whole process, which is why the assembly turns off
    ''' parallel tests: two tests switching it at once would share one database.
    ''' </summary>
    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Directory.SetCurrentDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(Previous)
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Runs body on a new STA thread, as Windows Forms needs, under the given culture, and rethrows
    ''' any failure on the caller's thread with its original stack. The culture sets how dates and
    ''' money are formatted, so tests compare against en-US text such as $28.00.
    ''' </summary>
    Protected Sub OnUiThread(ByVal body As Action, Optional ByVal culture As String = "en-US")
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim ui As New Thread(
            Sub()
                Try
                    Thread.CurrentThread.CurrentCulture = New CultureInfo(culture)
                    ' A Windows Forms timer ticks from the message loop, which a modal message box
                    ' keeps running, so CloseMessageBoxes still fires while a box waits for an
                    ' answer.
                    Dim closer As New Windows.Forms.Timer With {.Interval = 50}
                    AddHandler closer.Tick, AddressOf CloseMessageBoxes
                    closer.Start()
                    body()
                Catch ex As Exception
                    ' Raise and CallPrivate invoke through reflection, which wraps failures in
                    ' TargetInvocationException; the inner one is kept so the test reports the
                    ' real assertion or error.
                    failure = ExceptionDispatchInfo.Capture(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
                Finally
                    ' ToList copies OpenForms first, since disposing a form removes it from that
                    ' collection; this way no form outlives the test.
                    For Each left As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        left.Dispose()
                    Next
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Message boxes are matched by their form's class name and their text taken from its
            ' private msgbox_text field; the Visible check skips a box not yet shown.
            If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible Then
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                box.Close()
            End If
        Next
    End Sub

    ''' <summary>Creates Form1 as Main does and shows it, so Form1_Load runs.</summary>
    Protected Shared Function Start() As Cigarette.Form1
        Dim f As New Cigarette.Form1()
        f.Show()
        ' DoEvents handles the messages queued by Show before the test goes on.
        Application.DoEvents()
        Return f
    End Function

    Protected Shared Sub Finish(ByVal f As Cigarette.Form1)
        f.timTimer.Enabled = False
        f.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>The first start makes the database, then the value is written before the next.</summary>
    Protected Shared Function StartWith(ByVal column As String, ByVal value As Object) As Cigarette.Form1
        Finish(Start())
        Store(column, value)
        Return Start()
    End Function

    Protected Shared Function StartRegistered() As Cigarette.Form1
        ' Storing the text True in IsRegistered makes the next start act as a registered copy; a
        ' new database holds NO there.
        Return StartWith("IsRegistered", "True")
    End Function

    Protected Shared Sub Press(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        ' Calling OnMouseDown and OnMouseUp through reflection hands the control's handlers these
        ' exact client coordinates, with no real pointer involved.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        Raise(target, "OnMouseDown", e)
        Raise(target, "OnMouseUp", e)
    End Sub

    Protected Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    Protected Shared Function CallPrivate(ByVal f As Cigarette.Form1, ByVal method As String, ParamArray args() As Object) As Object
        Return GetType(Cigarette.Form1).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    Protected Shared Sub SetPrivate(ByVal f As Cigarette.Form1, ByVal field As String, ByVal value As Object)
        GetType(Cigarette.Form1).GetField(field, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, value)
    End Sub

    ''' <summary>The calculator's keys at their centres in picCalc; N is +/- and K is OK.</summary>
    Private Shared ReadOnly KeyAt As New Dictionary(Of Char, Point) From {
        {"7"c, New Point(14, 35)}, {"4"c, New Point(14, 56)}, {"1"c, New Point(14, 77)}, {"0"c, New Point(14, 98)},
        {"8"c, New Point(35, 35)}, {"5"c, New Point(35, 56)}, {"2"c, New Point(35, 77)}, {"N"c, New Point(35, 98)},
        {"9"c, New Point(56, 35)}, {"6"c, New Point(56, 56)}, {"3"c, New Point(56, 77)}, {"."c, New Point(56, 98)},
        {"+"c, New Point(77, 35)}, {"-"c, New Point(77, 56)}, {"*"c, New Point(77, 77)}, {"/"c, New Point(77, 98)},
        {"="c, New Point(24, 119)}, {"C"c, New Point(56, 119)}, {"K"c, New Point(77, 119)}}

    Protected Shared Sub Keys(ByVal f As Cigarette.Form1, ByVal presses As String)
        For Each key As Char In presses
            Press(f.picCalc, KeyAt(key).X, KeyAt(key).Y)
        Next
    End Sub

    Protected Shared Function Row(ByVal column As String) As String
        Using cn As New SqliteConnection("Data Source=" & DatabaseFile)
            cn.Open()
            ' The column is pasted into the SQL, so it may be an expression such as COUNT(*); CAST
            ' AS TEXT gives SQLite's own text, so a real column reads 4.0 and an integer 20. Only
            ' the first row's value is returned.
            Using cmd As New SqliteCommand("SELECT CAST(" & column & " AS TEXT) FROM cigtable", cn)
                Return CStr(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Protected Shared Sub Store(ByVal column As String, ByVal value As Object)
        Using cn As New SqliteConnection("Data Source=" & DatabaseFile)
            cn.Open()
            ' With no WHERE clause every row of cigtable is updated; the value is bound as a
            ' parameter, but the column name is pasted in.
            Using cmd As New SqliteCommand("UPDATE cigtable SET " & column & " = @value", cn)
                cmd.Parameters.AddWithValue("@value", value)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Protected Shared Function DbDate(ByVal d As Date) As String
        ' Month and day are unpadded but the time is padded, so the fourth of March at 7:05 reads
        ' 3-4 07:05:00 after the year.
        Return d.ToString("yyyy-M-d HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

End Class
