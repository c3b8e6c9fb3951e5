' Stand-in for SQL Server CE (System.Data.SqlServerCe), which no registry serves. It keeps the
' program's database in SQLite through Mono.Data.Sqlite. Of the connection string only
' "data source" is used, as the file name given; the rest, the password included, is not used.
Option Strict On

Namespace System.Data.SqlServerCe

    ''' <summary>Every SQLite error reaches the program as this, with SQLite's message.</summary>
    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Module SqlCe

        Public Function DataSource(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split("="c)
                If pair.Length = 2 AndAlso String.Equals(pair(0).Trim(), "data source", StringComparison.OrdinalIgnoreCase) Then
                    Return pair(1).Trim()
                End If
            Next
            Throw New ArgumentException("The connection string names no data source.")
        End Function

        Public Function Failure(ByVal ex As SqliteException) As SqlCeException
            Return New SqlCeException(ex.Message, ex)
        End Function

    End Module

    ''' <summary>
    ''' Unlike SqlCeConnection, which is IDisposable, this class has no Dispose, so it cannot stand
    ''' in a Using block; only Close releases the SQLite connection.
    ''' </summary>
    Public Class SqlCeConnection
        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Inner = New SqliteConnection("Data Source=" & DataSource(connectionString))
        End Sub

        Public Sub Open()
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw Failure(ex)
            End Try
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class SqlCeEngine
        Implements IDisposable

        Public Property LocalConnectionString As String

        Public Sub CreateDatabase()
            Dim fileName As String = DataSource(LocalConnectionString)
            If File.Exists(fileName) Then
                Throw New SqlCeException("The database file already exists: " & fileName, Nothing)
            End If
            Try
                SqliteConnection.CreateFile(fileName)
            Catch ex As SqliteException
                Throw Failure(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Dispose does nothing here, whereas SqlCeEngine's Dispose releases the engine.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As SqlCeConnection
        ''' <summary>
        ''' CommandType is stored but never read, so every command runs as SQL text, whereas SQL
        ''' Server CE opens the named table for TableDirect.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Private Function Prepared() As SqliteCommand
            Return New SqliteCommand(CommandText, Connection.Inner)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Using command As SqliteCommand = Prepared()
                    Return command.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw Failure(ex)
            End Try
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Return New SqlCeDataReader(Prepared().ExecuteReader())
            Catch ex As SqliteException
                Throw Failure(ex)
            End Try
        End Function

        ''' <summary>
        ''' Dispose is empty, unlike SqlCeCommand's; each Execute call builds its own SqliteCommand
        ''' instead.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Gives values typed as SQL Server CE does: datetime as Date, int as Integer, real as Single,
    ''' nvarchar as String. Dates are read as text and parsed here, since the program writes them
    ''' with unpadded parts, such as 2026-11-4 8:5:00.
    ''' </summary>
    Public Class SqlCeDataReader
        Private ReadOnly Inner As SqliteDataReader
        Private Shared ReadOnly DateFormats() As String = {"yyyy-M-d H:m:s", "yyyy-M-d H:m", "yyyy-M-d"}

        Friend Sub New(ByVal inner As SqliteDataReader)
            Me.Inner = inner
        End Sub

        Public Function Read() As Boolean
            Try
                Return Inner.Read()
            Catch ex As SqliteException
                Throw Failure(ex)
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal columnName As String) As Object
            Get
                For i As Integer = 0 To Inner.FieldCount - 1
                    If String.Equals(Inner.GetName(i), columnName, StringComparison.OrdinalIgnoreCase) Then Return Value(i)
                Next
                Throw New IndexOutOfRangeException(columnName)
            End Get
        End Property

        Private Function Value(ByVal i As Integer) As Object
            If Inner.IsDBNull(i) Then Return DBNull.Value
            Dim declared As String = Inner.GetDataTypeName(i).ToLowerInvariant()
            If declared.StartsWith("datetime") Then
                Return Date.ParseExact(Inner.GetString(i).Trim(), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None)
            ElseIf declared.StartsWith("int") Then
                Return Convert.ToInt32(Inner.GetValue(i), CultureInfo.InvariantCulture)
            ElseIf declared.StartsWith("real") Then
                Return Convert.ToSingle(Inner.GetValue(i), CultureInfo.InvariantCulture)
            End If
            Return Convert.ToString(Inner.GetValue(i), CultureInfo.InvariantCulture)
        End Function

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

End Namespace
