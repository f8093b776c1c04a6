' Stand-in for the EnumDb web service, which can't be had: a console program that answers its two
' SOAP operations at the URL it is given. About names this stand-in and the machine it runs on;
' InfomatoSQL gives a DataSet with a row for each database file (*.vdb) in the folder it is given.
' Usage: EnumDb.exe URL FOLDER

Module EnumDb
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(New Uri(args(0)).GetLeftPart(UriPartial.Authority) & "/")
        listener.Start()
        Console.WriteLine("EnumDb stand-in at " & args(0) & ", listing " & args(1))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim action As String = If(context.Request.Headers("SOAPAction"), "").Trim(""""c)
            Dim operation As String = action.Substring(action.LastIndexOf("/"c) + 1)
            If operation = "About" OrElse operation = "InfomatoSQL" Then
                context.Response.ContentType = "text/xml; charset=utf-8"
                Using writer As XmlWriter = XmlWriter.Create(context.Response.OutputStream, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                    writer.WriteStartElement("soap", "Envelope", SoapNamespace)
                    writer.WriteStartElement("soap", "Body", SoapNamespace)
                    writer.WriteStartElement(operation & "Response", "http://tempuri.org/")
                    writer.WriteStartElement(operation & "Result")
                    If operation = "About" Then
                        writer.WriteString("EnumDb stand-in on " & Environment.MachineName)
                    Else
                        Dim databases As DataSet = ListDatabases(args(1))
                        databases.WriteXmlSchema(writer)
                        databases.WriteXml(writer, XmlWriteMode.DiffGram)
                    End If
                    writer.WriteEndDocument()
                End Using
            Else
                context.Response.StatusCode = 400
            End If
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' One table, a row for each database file (*.vdb) in the folder: its name and full path.
    ''' </summary>
    Private Function ListDatabases(ByVal folder As String) As DataSet
        Dim databases As New DataSet("InfomatoSQL")
        Dim table As DataTable = databases.Tables.Add("Databases")
        table.Columns.Add("Name")
        table.Columns.Add("Path")
        For Each file As String In Directory.GetFiles(folder, "*.vdb")
            table.Rows.Add(Path.GetFileName(file), Path.GetFullPath(file))
        Next
        Return databases
    End Function
End Module
