<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Database files made from 001_part's schema, written through the VistaDB stand-in.
''' </summary>
Module Database
    Function Create() As String
        Dim file As String = Path.GetTempFileName()
        Execute(file, IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(Database).Assembly.Location), "schema.sql")))
        Return file
    End Function

    ''' <summary>
    ''' Runs every statement of the SQL and gives the first value that it selects, if any.
    ''' </summary>
    Function Execute(ByVal file As String, ByVal sql As String) As Object
        Using conn As New VistaDBConnection()
            conn.ConnectionString = "Data Source=" & file
            conn.Open()
            Using cmd As New VistaDBCommand(sql, conn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module

''' <summary>
''' Plays a dialog as a user would. A timer ticks inside the modal loops: while a message box is
''' open, its text goes into Messages and the box is closed; else the next step is posted to run
''' outside the tick, since a timer doesn't tick again while its handler runs. Forms still
''' open long after the last step are closed, so that a broken dialog fails instead of hanging.
''' </summary>
Module Dialogs
    Public Messages As New List(Of String)

    Sub Run(ByVal show As Action, ByVal ParamArray steps() As Action)
        Messages.Clear()
        Dim nextStep As Integer = 0
        Dim ticks As Integer = 0
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    ticks += 1
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    If box IsNot Nothing Then
                        Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.DialogResult = DialogResult.OK
                    ElseIf nextStep < steps.Length Then
                        nextStep += 1
                        Application.OpenForms(Application.OpenForms.Count - 1).BeginInvoke(steps(nextStep - 1))
                    ElseIf ticks > 50 Then
                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                            f.Close()
                        Next
                    End If
                End Sub
            timer.Start()
            show()
        End Using
    End Sub

    ''' <summary>
    ''' The control of that name on the form opened last.
    ''' </summary>
    Function Find(ByVal name As String) As Control
        Return Application.OpenForms(Application.OpenForms.Count - 1).Controls.Find(name, True)(0)
    End Function

    Sub Click(ByVal name As String)
        CType(Find(name), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Calls a form's private event handler, as a click on a link does.
    ''' </summary>
    Sub Handle(ByVal form As Form, ByVal handler As String)
        form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, Nothing})
    End Sub
End Module
