' Stand-in for the CRM server's SOAP service (<URL>/vtigerservice.php?service=outlook), which
' cannot be had here: a console program on HttpListener bound to 127.0.0.1 that answers the
' operations of the add-in's modvtigerSoap. Users, passwords, the accepted client version and
' every user's records live in an XML data file, which is written back on every change.
' Start: mono CrmServer.exe <data file> <port> [<htaccess user> <htaccess password>]
' With htaccess credentials it refuses every request that does not bring them.
Imports System.Net
Imports System.Text
Imports System.Xml

''' <summary>
''' Serves one request at a time on a single thread: Main checks the Basic credentials, Handle reads
''' the operation element's children into a name-to-text map, and then dispatches on the operation's
''' local name. For Get, New, Update and Delete operations, the name's suffix picks the section and
''' record element through Kinds. Each operation that finishes saves the data file, including Login
''' and the Get operations. Its result goes back as the return element of an element named after the
''' operation plus "Response", alongside a session element after a successful Login. Any exception
''' becomes a soap:Fault with status 500.
''' </summary>
Module CrmServer
    Private Const SOAP_ENV As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const SOAP_NS As String = "urn:outlook"

    Private ReadOnly Data As New XmlDocument
    Private DataFile As String
    Private HtAccess As String = ""

    Sub Main(ByVal args As String())
        DataFile = args(0)
        Data.Load(DataFile)
        If args.Length > 3 Then HtAccess = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(args(2) & ":" & args(3)))

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(1) & "/")
        listener.Start()
        Console.WriteLine("CRM stand-in on http://127.0.0.1:" & args(1) & "/, data in " & DataFile)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                If HtAccess <> "" AndAlso context.Request.Headers("Authorization") <> HtAccess Then
                    context.Response.StatusCode = 401
                    context.Response.AddHeader("WWW-Authenticate", "Basic realm=""CRM""")
                    context.Response.Close()
                Else
                    Answer(context, 200, Handle(context.Request))
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Answer(context, 500, "<soap:Fault xmlns:soap=""" & SOAP_ENV & """><faultcode>soap:Server</faultcode><faultstring>" & System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>")
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal body As String)
        Dim bytes As Byte() = Encoding.UTF8.GetBytes("<soap:Envelope xmlns:soap=""" & SOAP_ENV & """><soap:Body>" & body & "</soap:Body></soap:Envelope>")
        context.Response.StatusCode = status
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ' Runs one operation and returns its response element.
    Private Function Handle(ByVal request As HttpListenerRequest) As String
        Dim envelope As New XmlDocument
        envelope.XmlResolver = Nothing
        envelope.Load(request.InputStream)
        Dim ns As New XmlNamespaceManager(envelope.NameTable)
        ns.AddNamespace("soap", SOAP_ENV)
        Dim operation As XmlElement = CType(envelope.SelectSingleNode("/soap:Envelope/soap:Body/*", ns), XmlElement)
        Dim args As New Dictionary(Of String, String)
        For Each param As XmlElement In operation.SelectNodes("*")
            args(param.LocalName) = param.InnerText
        Next

        Dim result As String
        Dim session As String = Nothing
        Dim op As String = operation.LocalName
        Select Case op
            Case "Login"
                Dim user As XmlElement = FindUser(args("user"))
                If args("version") <> Data.DocumentElement.GetAttribute("version") Then
                    result = "VERSION"
                ElseIf user Is Nothing OrElse user.GetAttribute("password") <> args("password") Then
                    result = "FALSES"
                Else
                    result = "TRUES"
                    session = Guid.NewGuid().ToString("N")
                End If
            Case "GetContacts", "GetTasks", "GetClndr"
                result = "<CRM>" & Section(args("user"), op.Substring(3)).OuterXml & "</CRM>"
            Case "NewContacts", "NewTasks", "NewClndr"
                Dim record As XmlElement = Data.CreateElement(ItemName(op.Substring(3)))
                result = NextId()
                record.SetAttribute("crmid", result)
                CopyChildren(args("item"), record)
                Section(args("user"), op.Substring(3)).AppendChild(record)
            Case "UpdateContacts", "UpdateTasks", "UpdateClndr"
                Dim item As XmlElement = ParseItem(args("item"))
                Dim record As XmlElement = FindRecord(Data.DocumentElement, ItemName(op.Substring(6)), item.GetAttribute("crmid"))
                If record IsNot Nothing Then
                    record.RemoveAll()
                    record.SetAttribute("crmid", item.GetAttribute("crmid"))
                    CopyChildren(args("item"), record)
                End If
                result = (record IsNot Nothing).ToString().ToLower()
            Case "DeleteContacts", "DeleteTasks", "DeleteClndr"
                Dim record As XmlElement = FindRecord(FindUser(args("user")), ItemName(op.Substring(6)), ParseItem(args("item")).GetAttribute("crmid"))
                If record IsNot Nothing Then record.ParentNode.RemoveChild(record)
                result = (record IsNot Nothing).ToString().ToLower()
            Case "ContactSearch"
                result = Search(args("user"), args("text"))
            Case "AddMessageToContact"
                Dim user As XmlElement = FindUser(args("user"))
                If FindRecord(user, "contactitems", args("contactid")) Is Nothing AndAlso FindRecord(user, "accountitems", args("contactid")) Is Nothing Then
                    Throw New ArgumentException("No contact or account " & args("contactid"))
                End If
                Dim record As XmlElement = Data.CreateElement("emailitems")
                result = NextId()
                record.SetAttribute("crmid", result)
                record.SetAttribute("parentid", args("contactid"))
                CopyChildren(args("mail"), record)
                Section(args("user"), "Email").AppendChild(record)
            Case "AddEmailAttachment"
                Dim record As XmlElement = FindRecord(Data.DocumentElement, "emailitems", args("emailid"))
                If record IsNot Nothing Then
                    Dim attachment As XmlElement = Data.CreateElement("attachment")
                    attachment.SetAttribute("filename", args("filename"))
                    attachment.SetAttribute("filesize", args("filesize"))
                    attachment.InnerText = args("filedata")
                    record.AppendChild(attachment)
                End If
                result = (record IsNot Nothing).ToString().ToLower()
            Case Else
                Throw New ArgumentException("Unknown operation " & op)
        End Select
        Data.Save(DataFile)

        Dim response As New XmlDocument
        Dim root As XmlElement = response.CreateElement(op & "Response", SOAP_NS)
        response.AppendChild(root)
        root.AppendChild(response.CreateElement("return", SOAP_NS)).InnerText = result
        If session IsNot Nothing Then root.AppendChild(response.CreateElement("session", SOAP_NS)).InnerText = session
        Return root.OuterXml
    End Function

    Private Function FindUser(ByVal name As String) As XmlElement
        For Each user As XmlElement In Data.DocumentElement.SelectNodes("user")
            If user.GetAttribute("name") = name Then Return user
        Next
        Return Nothing
    End Function

    ' The operations' kinds of record, with the user's section and the record element of each.
    Private ReadOnly Kinds As New Dictionary(Of String, String()) From {
        {"Contacts", {"Contact", "contactitems"}}, {"Tasks", {"Task", "taskitems"}}, {"Clndr", {"Calendar", "calendaritems"}},
        {"Account", {"Account", "accountitems"}}, {"Email", {"Email", "emailitems"}}}

    Private Function Section(ByVal userName As String, ByVal kind As String) As XmlElement
        Dim user As XmlElement = FindUser(userName)
        If user Is Nothing Then Throw New ArgumentException("No user " & userName)
        If user(Kinds(kind)(0)) Is Nothing Then user.AppendChild(Data.CreateElement(Kinds(kind)(0)))
        Return user(Kinds(kind)(0))
    End Function

    Private Function ItemName(ByVal kind As String) As String
        Return Kinds(kind)(1)
    End Function

    Private Function FindRecord(ByVal scope As XmlElement, ByVal itemName As String, ByVal crmid As String) As XmlElement
        If scope Is Nothing Then Return Nothing
        For Each record As XmlElement In scope.GetElementsByTagName(itemName)
            If record.GetAttribute("crmid") = crmid Then Return record
        Next
        Return Nothing
    End Function

    Private Function NextId() As String
        Dim id As Integer = CInt(Data.DocumentElement.GetAttribute("nextid"))
        Data.DocumentElement.SetAttribute("nextid", CStr(id + 1))
        Return CStr(id)
    End Function

    Private Function ParseItem(ByVal xml As String) As XmlElement
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        doc.LoadXml(xml)
        Return doc.DocumentElement
    End Function

    Private Sub CopyChildren(ByVal xml As String, ByVal record As XmlElement)
        For Each child As XmlElement In ParseItem(xml).SelectNodes("*")
            record.AppendChild(Data.ImportNode(child, True))
        Next
    End Sub

    ' Contacts and accounts whose name, account name or e-mail holds the text.
    Private Function Search(ByVal userName As String, ByVal text As String) As String
        Dim result As New XmlDocument
        result.AppendChild(result.CreateElement("result"))
        Dim fields() As String = {"firstname", "lastname", "accountname", "emailaddress"}
        For Each kind As String In {"Contacts", "Account"}
            For Each record As XmlElement In Section(userName, kind).SelectNodes("*")
                Dim found As Boolean = False
                For Each field As String In fields
                    If record(field) IsNot Nothing AndAlso record(field).InnerText.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 Then found = True
                Next
                If found Then
                    Dim hit As XmlElement = result.CreateElement("hit")
                    hit.AppendChild(result.CreateElement("id")).InnerText = record.GetAttribute("crmid")
                    For Each field As String In fields
                        hit.AppendChild(result.CreateElement(field)).InnerText = If(record(field) Is Nothing, "", record(field).InnerText)
                    Next
                    hit.AppendChild(result.CreateElement("category")).InnerText = Kinds(kind)(0)
                    result.DocumentElement.AppendChild(hit)
                End If
            Next
        Next
        Return result.OuterXml
    End Function
End Module
