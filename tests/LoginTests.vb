''' <summary>
''' 002_PSImport: the program's start and its login dialog. The stored hash is the MD5 of "secret".
''' </summary>
Public Class LoginTests
    Private Const SecretHash As String = "5eb65d433a752f20d1da4eb86c784c8a"

    ''' <summary>
    ''' Each engine gets its own fresh database. An empty hash leaves the password unregistered.
    ''' </summary>
    Private Shared Function Engine(ByVal hash As String) As VistaDbEngine
        Dim result As New VistaDbEngine()
        result.SetDescription("VistaDB")
        result.SetConnection("Data Source='" & Database.Create() & "'")
        If hash <> "" Then result.SetPassword(hash, "a cat's name")
        Return result
    End Function

    <Fact>
    Public Sub TheProgramStartsOnItsMainWindowAndTheRightPasswordGetsIn()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        ' FormMain takes its connection from the settings. The later path check shows it resolves
        ' to infomato.vdb in the current directory.
        IO.File.Copy(Engine(SecretHash).GetDbFile(), Path.Combine(folder, "infomato.vdb"))
        Environment.CurrentDirectory = folder
        ' lstSQL is Shared, so earlier tests' engines are cleared. Index 0 is then the engine
        ' FormMain_Load adds.
        PSImport.FormMain.lstSQL.Clear()
        Dim main As New PSImport.FormMain()
        ' Load runs inside Show and opens the login modally, so the steps act on the login as the
        ' form opened last.
        Run(Sub() main.Show(),
            Sub() Find("PasswordTextBox").Text = "secret",
            Sub() Click("OK"))
        Assert.Empty(Messages)
        ' FormMain_Load closes the main window unless the login returns OK.
        Assert.True(main.Visible)
        Dim made As IDbEngine = PSImport.FormMain.lstSQL(0)
        Assert.Equal("VistaDB", made.GetDescription())
        Assert.Equal(Path.Combine(folder, "infomato.vdb"), Path.GetFullPath(made.GetDbFile()))
        main.Close()
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsTheHintAndLetsTheUserTryAgain()
        PSImport.FormMain.lstSQL.Clear()
        PSImport.FormMain.lstSQL.Add(Engine(SecretHash))
        ' FormLogin looks its engine up in lstSQL by this description.
        PSImport.FormLogin.sSQLServer = "VistaDB"
        Using login As New PSImport.FormLogin()
            Dim result As DialogResult
            ' The two link handlers are private and are invoked by reflection. Each wrong OK and
            ' each link produces one message box, which Run records and closes.
            Run(Sub() result = login.ShowDialog(),
                Sub() Find("PasswordTextBox").Text = "wrong",
                Sub() Click("OK"),
                Sub() Handle(login, "LinkLabel1_Click"),
                Sub() Handle(login, "LinkLabel_help_LinkClicked"),
                Sub() Find("PasswordTextBox").Text = "secret",
                Sub() Click("OK"))
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal(3, Messages.Count)
            Assert.StartsWith("Wrong password", Messages(0))
            Assert.EndsWith("The password hint is a cat's name", Messages(0))
            Assert.Equal("The password hint is:" & vbCrLf & "a cat's name", Messages(1))
            Assert.StartsWith("If the password hint is empty", Messages(2))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoPasswordRegisteredTheDialogSaysSoAndCancels()
        PSImport.FormMain.lstSQL.Clear()
        PSImport.FormMain.lstSQL.Add(Engine(""))
        PSImport.FormLogin.sSQLServer = "VistaDB"
        Using login As New PSImport.FormLogin()
            Dim result As DialogResult
            ' There are no steps: the dialog shows its message unprompted, and Run closes that
            ' box.
            Run(Sub() result = login.ShowDialog())
            Assert.Equal(DialogResult.Cancel, result)
            Assert.StartsWith("Is this your first time?", Assert.Single(Messages))
        End Using
    End Sub
End Class
