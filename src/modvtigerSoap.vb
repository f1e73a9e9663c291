Imports System.Net
Imports System.Xml

''' <summary>
''' Client of the CRM's SOAP service at gsVtUrl. Every call posts one SOAP 1.1 request through the
''' proxy in gsVtProxy, with the htaccess credentials when they are set, and reads the return
''' element of the reply. A call that cannot reach the server or gets an HTTP error is logged, once
''' a log file is set, and thrown on to its caller; a reply without a return element gives "" or False.
''' </summary>
Module modvtigerSoap
    Private Const SOAP_ENV As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const SOAP_NS As String = "urn:outlook"

    ' sParams holds name and value in turn. Returns the reply's operation element, or Nothing when
    ' the reply has no body element.
    Private Function oCallSoap(ByVal sOperation As String, ByVal ParamArray sParams() As String) As XmlElement
        Try
            Dim oXMLDoc As New XmlDocument
            Dim oEnvelope As XmlElement = oXMLDoc.CreateElement("soap", "Envelope", SOAP_ENV)
            oXMLDoc.AppendChild(oEnvelope)
            Dim oBody As XmlElement = oXMLDoc.CreateElement("soap", "Body", SOAP_ENV)
            oEnvelope.AppendChild(oBody)
            Dim oOperation As XmlElement = oXMLDoc.CreateElement(sOperation, SOAP_NS)
            oBody.AppendChild(oOperation)
            For i As Integer = 0 To sParams.Length - 2 Step 2
                oOperation.AppendChild(oXMLDoc.CreateElement(sParams(i), SOAP_NS)).InnerText = sParams(i + 1)
            Next

            Dim request As HttpWebRequest = CType(WebRequest.Create(gsVtUrl), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "text/xml; charset=utf-8"
            request.Headers.Add("SOAPAction", """" & SOAP_NS & "#" & sOperation & """")
            If gsVtProxy <> "" Then
                request.Proxy = New WebProxy(gsVtProxy)
                If gsVtPUser <> "" Then request.Proxy.Credentials = New NetworkCredential(gsVtPUser, gsVtPPW)
            End If
            If gsCredentialsUser <> "" Then request.Credentials = New NetworkCredential(gsCredentialsUser, gsCredentialsPW)

            Dim bRequest As Byte() = System.Text.Encoding.UTF8.GetBytes(oXMLDoc.OuterXml)
            request.ContentLength = bRequest.Length
            Using oStream As IO.Stream = request.GetRequestStream()
                oStream.Write(bRequest, 0, bRequest.Length)
            End Using

            Dim oReply As New XmlDocument
            oReply.XmlResolver = Nothing
            Using response As WebResponse = request.GetResponse()
                oReply.Load(response.GetResponseStream())
            End Using
            Dim oNsManager As New XmlNamespaceManager(oReply.NameTable)
            oNsManager.AddNamespace("soap", SOAP_ENV)
            Return CType(oReply.SelectSingleNode("/soap:Envelope/soap:Body/*", oNsManager), XmlElement)
        Catch ex As Exception
            If gsVtUserLogFile <> "" Then LogTheMessage("modvtigerSoap " & sOperation & " - " & ex.Message)
            Throw
        End Try
    End Function

    Private Function sReturn(ByVal oReply As XmlElement) As String
        If oReply Is Nothing OrElse oReply("return", SOAP_NS) Is Nothing Then Return ""
        Return oReply("return", SOAP_NS).InnerText
    End Function

    ''' <summary>
    ''' "TRUES" on success, "FALSES" for a wrong user or password, "VERSION" when the server
    ''' refuses this client's version. The session goes into gsvtSession.
    ''' </summary>
    Public Function sVtSoLogin(ByVal sUser As String, ByVal sPassword As String, ByVal sVersion As String) As String
        Dim oReply As XmlElement = oCallSoap("Login", "user", sUser, "password", sPassword, "version", sVersion)
        If Not oReply Is Nothing AndAlso Not oReply("session", SOAP_NS) Is Nothing Then gsvtSession = oReply("session", SOAP_NS).InnerText
        Return sReturn(oReply)
    End Function

    ' The user's records as XML: a root element holding a Contact, Task or Calendar section.
    Public Function svTigerSoGetContacts(ByVal sUserId As String) As String
        Return sReturn(oCallSoap("GetContacts", "user", sUserId))
    End Function

    Public Function svTigerSoGetTasks(ByVal sUserId As String) As String
        Return sReturn(oCallSoap("GetTasks", "user", sUserId))
    End Function

    Public Function svTigerSoGetClndr(ByVal sUserId As String) As String
        Return sReturn(oCallSoap("GetClndr", "user", sUserId))
    End Function

    ' Creates the record from the element's children and returns its new crmid.
    Public Function sVtSoNewContacts(ByVal sUserId As String, ByVal oItem As XmlElement) As String
        Return sReturn(oCallSoap("NewContacts", "user", sUserId, "item", oItem.OuterXml))
    End Function

    Public Function sVtSoNewTasks(ByVal sUserId As String, ByVal oItem As XmlElement) As String
        Return sReturn(oCallSoap("NewTasks", "user", sUserId, "item", oItem.OuterXml))
    End Function

    Public Function sVtSoNewClndr(ByVal sUserId As String, ByVal oItem As XmlElement) As String
        Return sReturn(oCallSoap("NewClndr", "user", sUserId, "item", oItem.OuterXml))
    End Function

    ' Updates the record that the element's crmid attribute names.
    Public Function sVtSoUpdateContacts(ByVal oItem As XmlElement) As Boolean
        Return sReturn(oCallSoap("UpdateContacts", "item", oItem.OuterXml)) = "true"
    End Function

    Public Function sVtSoUpdateTasks(ByVal oItem As XmlElement) As Boolean
        Return sReturn(oCallSoap("UpdateTasks", "item", oItem.OuterXml)) = "true"
    End Function

    Public Function sVtSoUpdateClndr(ByVal oItem As XmlElement) As Boolean
        Return sReturn(oCallSoap("UpdateClndr", "item", oItem.OuterXml)) = "true"
    End Function

    Public Function bVtSoDeleteContacts(ByVal sUserId As String, ByVal oItem As XmlElement) As Boolean
        Return sReturn(oCallSoap("DeleteContacts", "user", sUserId, "item", oItem.OuterXml)) = "true"
    End Function

    Public Function bVtSoDeleteTasks(ByVal sUserId As String, ByVal oItem As XmlElement) As Boolean
        Return sReturn(oCallSoap("DeleteTasks", "user", sUserId, "item", oItem.OuterXml)) = "true"
    End Function

    Public Function bVtSoDeleteClndr(ByVal sUserId As String, ByVal oItem As XmlElement) As Boolean
        Return sReturn(oCallSoap("DeleteClndr", "user", sUserId, "item", oItem.OuterXml)) = "true"
    End Function

    ''' <summary>
    ''' The contacts and accounts whose name, account name or e-mail holds sText, as a root element
    ''' with one element a hit (id, firstname, lastname, accountname, emailaddress, category).
    ''' </summary>
    Public Function sVtigerSoContactSearch(ByVal sUserId As String, ByVal sText As String) As String
        Return sReturn(oCallSoap("ContactSearch", "user", sUserId, "text", sText))
    End Function

    ' Files the mail at the contact or account and returns the new e-mail record's id.
    Public Function sAddMessageToContact(ByVal sUserId As String, ByVal sContactId As String, ByVal oMail As XmlNode) As String
        Return sReturn(oCallSoap("AddMessageToContact", "user", sUserId, "contactid", sContactId, "mail", oMail.OuterXml))
    End Function

    Public Function bAddEmailAttachment(ByVal sEmailId As String, ByVal sFileName As String, ByVal sFileData As String, ByVal sFileSize As String, ByVal sAtt As String) As Boolean
        Return sReturn(oCallSoap("AddEmailAttachment", "emailid", sEmailId, "filename", sFileName, "filedata", sFileData, "filesize", sFileSize, "att", sAtt)) = "true"
    End Function
End Module
