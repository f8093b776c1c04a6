''' <summary>
''' Uses PSBGui as a caller would: prints what the EnumDb service says of itself and the databases
''' it lists, then opens password_admin and, on OK, registers the chosen password and hint in the
''' database whose connection string is given, in the form that PSImport's login checks.
''' Usage: Example.exe "Data Source='infomato.vdb'"
''' </summary>
Module Example
    <STAThread>
    Sub Main(ByVal args() As String)
        Dim service As New PSBGui.EnumDb_on_Ultidev.Service()
        Console.WriteLine(service.About())
        For Each row As DataRow In service.InfomatoSQL().Tables(0).Rows
            Console.WriteLine(String.Join(vbTab, row.ItemArray))
        Next

        Dim dialog As New PSBGui.password_admin()
        If dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim engine As New VistaDbEngine()
            AddHandler engine.ErrorEvent, Sub(subject, description) Console.WriteLine(subject & ": " & description)
            If engine.SetConnection(args(0)) AndAlso engine.SetPassword(PSImport.Utilities.MD5Hash2(dialog.getPassword()), dialog.getHint()) Then
                Console.WriteLine("The administrator password is registered.")
            End If
        Else
            Console.WriteLine("No password was registered.")
        End If
    End Sub
End Module
