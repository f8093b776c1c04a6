' Wraps one VistaDB database behind IDbEngine. SetConnection must be called first, because every
' query method opens a fresh VistaDBConnection from the stored connection string. SetConnection
' also pulls the database file path out of that string and checks that a test query returns a row.
' The password hash and hint are kept as Name/Value rows in a Parameters table, and users are read
' from UserTable. Database errors are caught and raised as ErrorEvent, then turned into a False,
' empty or partial result. isAdminPasswordSet is the one exception: it returns False without
' raising anything.
Imports VistaDB
Imports VistaDB.Provider
Imports VistaDB.DDA
Imports System.IO
Imports System.Security.Permissions

Public Class VistaDbEngine
    Implements IDbEngine

    ''' <summary>
    ''' EnumUsers reads these columns by position (0 to 3), so the select list order must stay
    ''' UserID, Email, FirstName, LastName. isAdminPasswordSet also runs this query to check that
    ''' the table can be queried.
    ''' </summary>
    Public Shared sUsersCmd As String = "SELECT UserID, Email, FirstName, LastName FROM UserTable order by UserID"

    Private sDescription As String = String.Empty
    Private Shared bCancel As Boolean

    Public Event ErrorEvent(ByVal subject As String, ByVal description As String) Implements IDbEngine.ErrorEvent

    Private sConnection As String = String.Empty
    ''' <summary>
    ''' Filled only by SetConnection, and only when the Data Source value names a file that exists;
    ''' otherwise it stays empty.
    ''' </summary>
    Private sFile As String = String.Empty
    Private sPicture As String = String.Empty
    Private sPwdHash As String = String.Empty
    Private sSite As String
    Private bUsed As Boolean = False

    Public Function GetConnection() As String Implements IDbEngine.GetConnection
        Return sConnection
    End Function
    Public Sub SetDbPicture(ByVal picture As String) Implements IDbEngine.SetDbPicture
        sPicture = picture
    End Sub

    Public Function GetDbPicture() As String Implements IDbEngine.GetDbPicture
        Return sPicture
    End Function

    Public Sub SetDescription(ByVal description As String) Implements IDbEngine.SetDescription
        sDescription = description
    End Sub

    Public Function GetDescription() As String Implements IDbEngine.GetDescription
        Return sDescription
    End Function
    Public Sub SetSite(ByVal site As String) Implements IDbEngine.SetSite
        sSite = site
    End Sub

    Public Function GetSite() As String Implements IDbEngine.GetSite
        Return sSite
    End Function
    ''' <summary>
    ''' Records the connection string, extracts the Data Source file path into sFile, then opens the
    ''' database and runs SELECT GETDATE(). Returns True only when that query yields at least one
    ''' row; an open or query failure raises ErrorEvent and returns False. sFile is set from the
    ''' string alone, so it can be filled even when the connection fails.
    ''' </summary>
    Public Function SetConnection(ByVal connection As String) As Boolean Implements IDbEngine.SetConnection
        Dim nResult As Integer
        Dim sKey As String
        Dim sToken() As Char = ";"
        Dim aParts() As String
        Dim aSubParts() As String
        Dim sValue As String
        Dim sCheck As String

        ' Clear the previous path so a string without a usable Data Source does not keep the old
        ' file.
        sFile = ""
        sConnection  = connection
        aParts = connection.Split(sToken)
        For Each sPart As String In aParts
            ' The match ignores case and leading spaces and collapses a double space, so "DATA
            ' SOURCE" and " data source" both match.
            sKey = sPart.Trim().ToLower()
            sKey = sKey.Replace("  ", " ")
            If sKey.StartsWith("data source") Then
                sToken = "="
                ' sToken is reused for the '=' split; the outer split on ';' has already run, so
                ' the reassignment does not affect it.
                aSubParts = sPart.Split(sToken)
                sValue = ""
                If aSubParts.Length >= 2 Then
                    ' Rejoin everything after the first '=' so a path that contains '=' is kept
                    ' whole, for example "Data Source=a=b.vdb" gives "a=b.vdb".
                    For nn As Integer = 1 To aSubParts.Length-1 
                        sValue += IIf(nn = 1, aSubParts(nn).Trim(), "=" + aSubParts(nn).Trim())
                    Next
                    sCheck = ""
                    ' Drop a single quote only in the first or last position, then turn doubled
                    ' quotes into one. For example, "'my''db.vdb'" becomes "my''db.vdb" and then
                    ' "my'db.vdb".
                    For nn As Integer = 0 To sValue.Length-1
                        If nn = 0 Then
                            If sValue.Substring(nn,1) <> "'" Then
                                sCheck += sValue.Substring(nn,1)
                            End If
                        ElseIf nn = sValue.Length-1 Then
                            If sValue.Substring(nn,1) <> "'" Then
                                sCheck += sValue.Substring(nn,1)
                            End If
                        Else
                            sCheck += sValue.Substring(nn,1)
                        End If
                    Next
                    sValue = sCheck
                    sValue = sValue.Replace("''", "'")
                    ' Only a path that exists on disk is accepted, and the first one found ends
                    ' the search.
                    If IO.File.Exists(sValue) Then
                        sFile =  sValue
                        Exit For
                    End If
                End If
            End If
        Next

        nResult = 0
        Using conn As New VistaDBConnection()
            Try
                conn.ConnectionString = sConnection
                conn.Open()
                ' A harmless query that proves the connection works; counting rows turns success
                ' into a value greater than zero.
                Using cmd As New VistaDBCommand("SELECT GETDATE()", conn)
                    Dim dr As VistaDBDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        nResult = nResult + 1
                    End While
                    dr.Close()
                End Using
            Catch e As Exception
                RaiseEvent ErrorEvent("VistaEngine.SetConnection", e.Message)
                nResult = -1
            End Try
        End Using
        Return nResult > 0
    End Function

    ''' <summary>
    ''' Inserts or updates the 'Hash' row and then the 'Hint' row in Parameters. The two writes are
    ''' separate statements, so if the hint write fails the new hash is already stored while the
    ''' method returns False.
    ''' </summary>
    Public Function SetPassword(ByVal hash As String, ByVal hint As String) As Boolean Implements IDbEngine.SetPassword
        Using conn As New VistaDBConnection()
            conn.ConnectionString = sConnection
            Try
                conn.Open()
                Using cmd As New VistaDBCommand("SELECT COUNT(*) FROM Parameters WHERE [Name] = 'Hash'", conn)
                    Dim nResult As Int64 = Convert.ToInt64(cmd.ExecuteScalar())
                    ' A count of zero means the row does not exist yet, so it is inserted;
                    ' otherwise the existing row is overwritten.
                    If nResult = 0 Then
                        Using cmd1 As New VistaDBCommand("INSERT INTO Parameters ([Name], [Value]) VALUES('Hash', @Value)", conn)
                            cmd1.Parameters.AddWithValue("@Value", hash)
                            cmd1.ExecuteNonQuery()
                        End Using
                    Else
                        Using cmd1 As New VistaDBCommand("UPDATE Parameters SET [Value] = @Value WHERE [Name] = 'Hash'", conn)
                            cmd1.Parameters.AddWithValue("@Value", hash)
                            cmd1.ExecuteNonQuery()
                        End Using
                    End If
                End Using
                Using cmd As New VistaDBCommand("SELECT COUNT(*) FROM Parameters WHERE [Name] = 'Hint'", conn)
                    Dim nResult As Int64 = Convert.ToInt64(cmd.ExecuteScalar())
                    If nResult = 0 Then
                        Using cmd1 As New VistaDBCommand("INSERT INTO Parameters ([Name], [Value]) VALUES('Hint', @Value)", conn)
                            cmd1.Parameters.AddWithValue("@Value", hint)
                            cmd1.ExecuteNonQuery()
                        End Using
                    Else
                        Using cmd1 As New VistaDBCommand("UPDATE Parameters SET [Value] = @Value WHERE [Name] = 'Hint'", conn)
                            cmd1.Parameters.AddWithValue("@Value", hint)
                            cmd1.ExecuteNonQuery()
                        End Using
                    End If
                End Using
            Catch e As Exception
                RaiseEvent ErrorEvent("VistaEngine.SetPassword", e.Message)
                Return False
            End Try
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Returns the Value of the Parameters row named what. Returns an empty string when no row
    ''' exists, the value is NULL, or the query fails (the failure also raises ErrorEvent). If
    ''' several rows share the name, the last non-null one read wins.
    ''' </summary>
    Private Function GetPasswordPhrase(ByVal what As String) As String
        Dim sPhrase As String = ""
        Using conn As New VistaDBConnection()
            conn.ConnectionString = sConnection
            Try
                conn.Open()
                Using cmd As New VistaDBCommand("SELECT [Value] FROM Parameters WHERE [Name] = @Name", conn)
                    cmd.Parameters.AddWithValue("@Name", what)
                    Dim dr As VistaDBDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        If Not dr.IsDBNull(0) Then
                            sPhrase = dr.GetString(0)
                        End If
                    End While
                    dr.Close()
                End Using
            Catch e As Exception
                RaiseEvent ErrorEvent("VistaEngine.GetPasswordPhrase", e.Message)
                Return ""
            End Try

        End Using
        Return sPhrase
    End Function
    Public Function GetPasswordHint() As String Implements IDbEngine.GetPasswordHint
        Return GetPasswordPhrase("Hint")
    End Function
    Public Function GetPassword() As String Implements IDbEngine.GetPassword
        Return GetPasswordPhrase("Hash")
    End Function

    ''' <summary>
    ''' Clears the caller's list and fills it with one DbUser per UserTable row, returning the
    ''' list's count. On an error, ErrorEvent is raised and the list keeps the rows read before the
    ''' failure.
    ''' </summary>
    Public Function EnumUsers(ByRef Users As ArrayList) As Integer Implements IDbEngine.EnumUsers
        Dim nResult As Integer = 0
        Dim conn As New VistaDBConnection()
        conn.ConnectionString = sConnection

        Users.Clear()
        Try
            conn.Open()
            Using cmd As New VistaDBCommand(sUsersCmd, conn)
                Dim dr As VistaDBDataReader = cmd.ExecuteReader()
                While dr.Read()
                    Dim u = New DbUser()
                    ' UserID is read with GetInt64, so the column must hold 64-bit integers; a
                    ' NULL here throws and ends the read through the Catch.
                    u.UserId = dr.GetInt64(0)
                    ' NULL text columns are skipped, leaving that DbUser property at its default.
                    If Not dr.IsDBNull(1) Then
                         u.Email = dr.GetString(1)
                    End If
                    If Not dr.IsDBNull(2) Then
                         u.FirstName = dr.GetString(2)
                    End If
                    If Not dr.IsDBNull(3) Then
                         u.LastName = dr.GetString(3)
                    End If
                    Users.Add(u)
                    nResult = nResult + 1
                End While
                dr.Close()
            End Using
        Catch e As Exception
            RaiseEvent ErrorEvent("VistaEngine.EnumUsers", e.Message)
        Finally
            conn.Close()
        End Try 
        Return Users.Count
    End Function
    Public Function GetDbFile() As String Implements IDbEngine.GetDbFile
        Return sFile
    End Function
    Public Function GetUsed() As Boolean Implements IDbEngine.GetUsed
        Return bUsed
    End Function
    ''' <summary>
    ''' Returns True only if the user query runs and a 'Hash' row exists in Parameters. Any failure,
    ''' such as a missing table or no connection, gives False without raising ErrorEvent.
    ''' </summary>
    Public Function isAdminPasswordSet() As Boolean Implements IDbEngine.isAdminPasswordSet
        Using conn As New VistaDBConnection()
            conn.ConnectionString = sConnection
            Try
                conn.Open()
                ' Executed only for its side effect: it throws when UserTable cannot be queried,
                ' which sends control to the Catch.
                Using cmd As New VistaDBCommand(sUsersCmd, conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New VistaDBCommand("SELECT COUNT(*) FROM Parameters WHERE [Name] = 'Hash'", conn)
                    Dim nResult As Int64 = Convert.ToInt64(cmd.ExecuteScalar())
                    If nResult > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End Using
            Catch e As Exception
                Return False
            Finally

            End Try
        End Using
        Return False
    End Function

    Public Sub SetUsed(ByVal bUse As Boolean) Implements IDbEngine.SetUsed
        bUsed = bUse
    End Sub

End Class
