''' <summary>
''' 003_PSBGui: the password dialog, the property page and the EnumDb client against the stand-in
''' that the test command starts on ENUMDB_FOLDER.
''' </summary>
Public Class GuiTests

    ''' <summary>
    ''' Works on the form opened last, so it only makes sense as a step inside Run while the dialog
    ''' is showing.
    ''' </summary>
    Private Shared Sub Fill(ByVal password As String, ByVal confirm As String, ByVal hint As String)
        Find("TextBox_password").Text = password
        Find("TextBox_ConfirmPassword").Text = confirm
        Find("TextBox_hint").Text = hint
    End Sub

    <Fact>
    Public Sub PasswordAdminHandsOnTheTrimmedPasswordAndHintAndCancelEmptiesThem()
        Using dialog As New PSBGui.password_admin()
            Dim result As DialogResult
            ' " pass1 " matches "pass1" because both are trimmed. The result is assigned only when
            ' ShowDialog returns, after OK closes the dialog.
            Run(Sub() result = dialog.ShowDialog(), Sub() Fill(" pass1 ", "pass1", " my hint "), Sub() Click("OK"))
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal({"pass1", "my hint"}, {dialog.getPassword(), dialog.getHint()})
            ' The same dialog is shown again, and Cancel empties the values that the earlier OK
            ' stored.
            Run(Sub() dialog.ShowDialog(), Sub() Click("Cancel"))
            Assert.Equal({"", ""}, {dialog.getPassword(), dialog.getHint()})
            ' Run clears Messages at its start, so this covers only the cancel run.
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Each row fails exactly one check, in the dialog's order. The single-space confirmation trims
    ''' to empty and counts as missing.
    ''' </summary>
    <Theory>
    <InlineData("", "", "", "Please fill in password.")>
    <InlineData("pass1", " ", "", "Please confirm password.")>
    <InlineData("pass1", "pass1", "", "Please enter a hint for the password.")>
    <InlineData("pass1", "pass2", "hint", "The password dose not match its confirmation." & vbCrLf & "Please try again.")>
    Public Sub PasswordAdminChecksEachFieldInTurnStaysOpenAndKeepsNothing(ByVal password As String, ByVal confirm As String, ByVal hint As String, ByVal message As String)
        Using dialog As New PSBGui.password_admin()
            Dim result As DialogResult
            ' A failed OK leaves the dialog open, so the Cancel step is what closes it. Closing a
            ' modal form this way gives DialogResult.Cancel.
            Run(Sub() result = dialog.ShowDialog(), Sub() Fill(password, confirm, hint), Sub() Click("OK"), Sub() Click("Cancel"))
            ' Assert.Single fails unless exactly one message box appeared, then returns its text.
            Assert.Equal(message, Assert.Single(Messages))
            Assert.Equal(DialogResult.Cancel, result)
            Assert.Equal({"", ""}, {dialog.getPassword(), dialog.getHint()})
        End Using
    End Sub

    ''' <summary>
    ''' Has no members of its own, so any difference in Text can only come from the type's name.
    ''' </summary>
    Private Class SamplePage
        Inherits PSBGui.PropertyPage
    End Class

    <Fact>
    Public Sub APropertyPageIsNamedByItsOwnType()
        Assert.Equal("PropertyPage", New PSBGui.PropertyPage().Text)
        Assert.Equal("SamplePage", New SamplePage().Text)
    End Sub

    <Fact>
    Public Sub TheServiceAnswersAboutAndListsTheDatabaseFiles()
        ' A unique file name lets the match find this file alone, whatever else the folder holds.
        Dim file As String = Path.Combine(Environment.GetEnvironmentVariable("ENUMDB_FOLDER"), Guid.NewGuid().ToString() & ".vdb")
        IO.File.WriteAllText(file, "")
        Dim service As New PSBGui.EnumDb_on_Ultidev.Service()
        Dim about As String = "EnumDb stand-in on " & Environment.MachineName
        Dim match As String = "Name = '" & Path.GetFileName(file) & "' AND Path = '" & Path.GetFullPath(file) & "'"
        Assert.Equal(about, service.About())
        Assert.Single(service.InfomatoSQL().Tables(0).Select(match))

        ' Waits for both completion events. Wait gives False after ten seconds, so a lost reply
        ' fails the test instead of hanging it.
        Dim answered As New Threading.CountdownEvent(2)
        Dim aboutAsync As String = Nothing
        Dim databasesAsync As DataSet = Nothing
        AddHandler service.AboutCompleted, Sub(sender, e)
                                               aboutAsync = e.Result
                                               answered.Signal()
                                           End Sub
        AddHandler service.InfomatoSQLCompleted, Sub(sender, e)
                                                     databasesAsync = e.Result
                                                     answered.Signal()
                                                 End Sub
        ' Each call gets its own user-state object, since both asynchronous calls are in flight at
        ' once on one proxy.
        service.AboutAsync("about")
        service.InfomatoSQLAsync("databases")
        Assert.True(answered.Wait(10000))
        Assert.Equal(about, aboutAsync)
        Assert.Single(databasesAsync.Tables(0).Select(match))
    End Sub
End Class
