''' <summary>
''' The import wizard's main window. On load it makes the database engine from the settings and
''' asks for the administrator password; Cancel ends the program.
''' </summary>
Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The database engines (IDbEngine), in which FormLogin looks its own up by description.
    ''' </summary>
    Public Shared lstSQL As New ArrayList

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "INFOMATO import wizard"
        Dim engine As IDbEngine = New VistaDbEngine()
        engine.SetDescription("VistaDB")
        engine.SetConnection(My.Settings.ConnectionString)
        lstSQL.Add(engine)
        FormLogin.sSQLServer = engine.GetDescription()
        Using login As New FormLogin()
            If login.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End Using
    End Sub
End Class
