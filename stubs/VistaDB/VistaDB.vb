' Stand-in for VistaDB's ADO.NET provider, which no registry serves: only the members that
' VistaDbEngine calls. A database is an SQLite file, and SQLite does the work through
' Mono.Data.Sqlite, which comes with Mono.

Namespace VistaDB.Provider

    Public Class VistaDBConnection
        Implements IDisposable

        Public Property ConnectionString As String = String.Empty
        Friend Connection As SqliteConnection

        ''' <summary>
        ''' Opens the file named by the connection string's Data Source, quoted or not. A missing
        ''' file fails to open instead of being created.
        ''' </summary>
        Public Sub Open()
            Dim given As New DbConnectionStringBuilder()
            given.ConnectionString = ConnectionString
            Dim source As Object = Nothing
            If Not given.TryGetValue("Data Source", source) Then
                Throw New ArgumentException("The connection string names no Data Source.")
            End If
            Dim sqlite As New SqliteConnectionStringBuilder()
            sqlite.DataSource = CStr(source)
            sqlite.FailIfMissing = True
            Connection = New SqliteConnection(sqlite.ToString())
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class VistaDBCommand
        Implements IDisposable

        Private ReadOnly command As SqliteCommand
        Public ReadOnly Property Parameters As VistaDBParameterCollection

        Public Sub New(ByVal sql As String, ByVal connection As VistaDBConnection)
            command = New SqliteCommand(sql, connection.Connection)
            Parameters = New VistaDBParameterCollection(command.Parameters)
        End Sub

        Public Function ExecuteReader() As VistaDBDataReader
            Return New VistaDBDataReader(command.ExecuteReader())
        End Function

        Public Function ExecuteScalar() As Object
            Return command.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            command.Dispose()
        End Sub
    End Class

    Public Class VistaDBParameterCollection
        Private ReadOnly parameters As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            Me.parameters = parameters
        End Sub

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            parameters.AddWithValue(name, value)
        End Sub
    End Class

    Public Class VistaDBDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return reader.IsDBNull(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return reader.GetString(i)
        End Function

        Public Function GetInt64(ByVal i As Integer) As Long
            Return reader.GetInt64(i)
        End Function

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

    ''' <summary>
    ''' SQL's GETDATE(): the current date and time. Mono.Data.Sqlite finds it by its attribute.
    ''' </summary>
    <SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class GetDateFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateTime.Now
        End Function
    End Class

End Namespace
