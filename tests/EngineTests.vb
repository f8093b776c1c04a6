''' <summary>
''' 001_part: VistaDbEngine on database files made from the schema.
''' </summary>
Public Class EngineTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own engine and
    ''' its own error list.
    ''' </summary>
    Private ReadOnly engine As New VistaDbEngine()
    Private ReadOnly errors As New List(Of String)

    Public Sub New()
        ' Only the subject is kept, so a test can compare which engine methods failed and in what
        ' order.
        AddHandler engine.ErrorEvent, Sub(subject, description) errors.Add(subject)
    End Sub

    <Fact>
    Public Sub SetConnectionOpensTheDatabaseAndFindsItsFile()
        Dim file As String = Database.Create()
        ' The path is quoted and followed by another key. GetDbFile still gives the bare path, and
        ' the Open call reads only Data Source.
        Assert.True(engine.SetConnection("Data Source='" & file & "';Open Mode=NonexclusiveReadWrite"))
        Assert.Equal(file, engine.GetDbFile())
        Assert.Empty(errors)
    End Sub

    <Fact>
    Public Sub FailuresGiveFalseAndRaiseErrorEvent()
        ' A new GUID name in the temp folder names a file that does not exist. Open refuses a
        ' missing file, so nothing is created, as the File.Exists check confirms.
        Dim missing As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".vdb")
        Assert.False(engine.SetConnection("Data Source='" & missing & "'"))
        Assert.Equal("", engine.GetDbFile())
        ' With no connection, SetPassword also returns False and raises its own ErrorEvent, after
        ' the one from SetConnection.
        Assert.False(engine.SetPassword("hash", "hint"))
        Assert.False(IO.File.Exists(missing))
        Assert.Equal({"VistaEngine.SetConnection", "VistaEngine.SetPassword"}, errors)
    End Sub

    <Fact>
    Public Sub SetPasswordRegistersThenUpdatesTheHashAndHint()
        Dim file As String = Database.Create()
        ' An unquoted Data Source is accepted as well.
        engine.SetConnection("Data Source=" & file)
        Assert.False(engine.isAdminPasswordSet())
        Assert.True(engine.SetPassword("first", "old hint"))
        Assert.True(engine.SetPassword("second", "new hint"))
        Assert.Equal("second", engine.GetPassword())
        Assert.Equal("new hint", engine.GetPasswordHint())
        Assert.True(engine.isAdminPasswordSet())
        ' COUNT(*) comes back from ExecuteScalar as a Long, hence 2L. The row count is pinned
        ' after one registration and one update.
        Assert.Equal(2L, Database.Execute(file, "SELECT COUNT(*) FROM Parameters"))
        Assert.Empty(errors)
    End Sub

    <Fact>
    Public Sub EnumUsersListsUsersInUserIdOrder()
        Dim file As String = Database.Create()
        ' Id 7 goes in before id 3 and has a NULL last name, so the test checks ordering by UserId
        ' rather than by insertion, and that null becomes an empty string.
        Database.Execute(file, "INSERT INTO UserTable VALUES (7, 'b@example.org', 'Bea', NULL);" &
                               "INSERT INTO UserTable VALUES (3, 'a@example.org', 'Al', 'Smith');")
        engine.SetConnection("Data Source=" & file)
        ' The list starts with a string. If EnumUsers did not clear it first, users(0) would be
        ' that string and the DbUser assignment below would fail.
        Dim users As New ArrayList From {"left over"}
        Assert.Equal(2, engine.EnumUsers(users))
        Dim first As DbUser = users(0), second As DbUser = users(1)
        Assert.Equal({3L, 7L}, {first.UserId, second.UserId})
        Assert.Equal({"a@example.org", "Al", "Smith"}, {first.Email, first.FirstName, first.LastName})
        Assert.Equal({"b@example.org", "Bea", ""}, {second.Email, second.FirstName, second.LastName})
    End Sub
End Class
