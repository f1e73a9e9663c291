' Copies the messages selected in the active Outlook explorer into an in-memory XML document,
' searches for matching contacts and posts each message to the contact the user picks. On load,
' the grid columns are built first, and then MailInitialize fills oXMLDocK with one MailN element
' per mail item and saves file attachments to a desktop folder named MailN. The search button
' fills the contact grid, and a grid click stores the hidden id in gsContactId. The add button
' then walks Mail1..MailN and uploads each message, plus the matching MailN folder's files when
' the checkbox is set. Closing the form deletes the whole attachments folder, so saved files exist
' only while the form is open.
Imports Microsoft.Office.Interop.Outlook
Imports System.Xml

Friend Class frmAddMsg
    ''' <summary>
    ''' Set by sGetMailId for each mail and written into that mail's datesent element, formatted as
    ''' yyyy-MM-dd.
    ''' </summary>
    Dim gsDate As String
    Dim gsMailId As String
    Dim gsContactId As String
    ''' <summary>
    ''' Holds the msgdetails document built once at load; MailN children are numbered from 1 in
    ''' selection order, which the add loop relies on.
    ''' </summary>
    Private oXMLDocK As New XmlDocument
    Private Sub cmdAddvtiger_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddvtiger.Click
        Try
            Dim sAttachments As String
            Dim sContactId As String
            Dim sFilesize As String
            Dim sAtt As String = ""

            ' An empty gsContactId means no contact row is selected, either because the grid was
            ' never clicked, a search returned nothing, or a previous add already cleared it.
            If gsContactId <> "" Then
                ' The child count doubles as the highest N, because MailInitialize names children
                ' Mail1, Mail2 and so on without gaps; three selected mails give iMailNum 3 and
                ' lookups of Mail1, Mail2 and Mail3.
                Dim iMailNum As Integer = oXMLDocK.DocumentElement.ChildNodes.Count
                Dim iMCount As Integer = 1
                While iMCount <= iMailNum
                    ' A non-empty return is treated as success and is used both as the attachment
                    ' owner and in the log line.
                    sContactId = sAddMessageToContact(gsVtUserId, gsContactId, oXMLDocK.DocumentElement.SelectSingleNode("Mail" & iMCount))
                    If sContactId <> "" Then
                        'Attachments
                        Dim strAttFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\crm-now Attachments" & "\Mail" & iMCount
                            ' The folder name uses the same desktop path and MailN numbering as
                            ' bGetAttachments, so each message picks up only the files saved from
                            ' its own mail item.
                            If My.Computer.FileSystem.DirectoryExists(strAttFolder) And CheckBox1.Checked = True Then
                                For Attachment As Integer = 0 To My.Computer.FileSystem.GetFiles(strAttFolder).Count - 1
                                    Dim rootLength As Integer = strAttFolder.Length
                                    ' Cutting off the folder path leaves the file name with a
                                    ' leading separator, for example a file ...\Mail2\report.pdf
                                    ' gives "\report.pdf".
                                    Dim relativePath As String = My.Computer.FileSystem.GetFiles(strAttFolder)(Attachment).Substring(rootLength)
                                    Dim FS As IO.FileStream = IO.File.Open(My.Computer.FileSystem.GetFiles(strAttFolder)(Attachment), IO.FileMode.Open)
                                    ' The whole file is read into memory and base64-encoded, and
                                    ' the raw byte count is sent as the size, unlike the KB/MB
                                    ' text shown in the attachment grid.
                                    Dim MemBuff As Byte() = New IO.BinaryReader(FS).ReadBytes(FS.Length)
                                    sAttachments = Convert.ToBase64String(MemBuff)
                                    sFilesize = FS.Length.ToString
                                    FS.Close()
                                    bAddEmailAttachment(sContactId, relativePath, sAttachments, sFilesize, sAtt)
                                Next
                            End If
                        LogTheMessage(Add_LogM2 & sContactId)
                    End If
                    iMCount = iMCount + 1
                End While
                ' Clearing the id after the loop means a second click reports that no contact is
                ' selected until the user picks a row again.
                gsContactId = ""
                sMsgDlg(Add_Message1, 0)
            Else
                sMsgDlg(Add_Message2, 0)
            End If
        Catch ex As System.Exception
            sMsgDlg("cmdAddvtiger_Click - " & ex.Message, 0)
            LogTheMessage("cmdAddvtiger_Click - " & ex.Message)
        End Try
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads the hidden Name1 column, which bPopulateCntsList fills with the record id, from
    ''' whichever row is current.
    ''' </summary>
    Private Sub FlxGrdDtls1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlxGrdDtls1.Click
        Try
            If FlxGrdDtls1.RowCount > 0 Then
                gsContactId = FlxGrdDtls1.CurrentRow.Cells("Name1").Value
            Else
                gsContactId = ""
            End If

        Catch ex As System.Exception
            sMsgDlg("frmAddMsg FlxGrdDtls1_ClickEvent - " & ex.Message, 0)
            LogTheMessage("frmAddMsg FlxGrdDtls1_ClickEvent - " & ex.Message)
            gsContactId = ""
        End Try
    End Sub
    Private Sub frmAddMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Only the two Chinese language codes switch the banner and icon; any other or missing
            ' value keeps the designer defaults.
            Dim sLang As String = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")
            If sLang = "zh_si" Or sLang = "zh_tr" Then
                PictureBox1.Image = My.Resources.banner_560x55c
                Me.Icon = My.Resources.crm_nowC
            End If

            TabControl1.TabPages(0).Text = Add_Reiter1
            TabControl1.TabPages(1).Text = Add_Reiter2
            TabControl1.TabPages(2).Text = Add_Reiter3
            Label1.Text = Add_Label1
            Label2.Text = Add_Label2
            Label3.Text = "DISABLED!"
            Label3.ForeColor = Color.Red
            Label4.Text = Add_Label4
            cmdSrchVtiger.Text = Add_Button1
            cmdAddvtiger.Text = Add_Button2
            cmdClose.Text = Add_Button3
            CheckBox1.Text = Add_Check1
            Me.Text = Frm_AddMsg
            ' Columns must exist before MailInitialize runs, because bGetAttachments adds rows to
            ' FlxGrdDtls2 during it.
            bInitializeLV()
            MailInitialize()
        Catch ex As System.Exception
            sMsgDlg("frmAddMsg_Load - " & ex.Message, 0)
            LogTheMessage("frmAddMsg_Load - " & ex.Message)
        End Try
    End Sub
    Private Sub cmdSrchVtiger_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSrchVtiger.Click
        Try
            FlxGrdDtls1.Rows.Clear()

            ' The grid is cleared before this check, so an empty address also removes earlier
            ' results.
            If Trim(txtAddress.Text) = "" Then
                sMsgDlg(Add_Message3, 0)
                Exit Sub
            End If
            Dim sContacts As String = sVtigerSoContactSearch(gsVtUserId, Trim(txtAddress.Text))
            ' An exception with an empty message is used to leave quietly, because
            ' bPopulateCntsList has already shown and logged its own error.
            If bPopulateCntsList(sContacts, FlxGrdDtls1) = False Then
                Throw New System.Exception("")
            Else
                ' Calling the click handler directly sets gsContactId from the row the grid marks
                ' as current after filling, or clears it when the search returned no rows.
                FlxGrdDtls1_ClickEvent(Nothing, Nothing)
            End If
        Catch ex As System.Exception
            If Not ex.Message = "" Then
                sMsgDlg("cmdSrchVtiger_Click - " & ex.Message, 0)
                LogTheMessage("cmdSrchVtiger_Click - " & ex.Message)
            End If
        End Try
    End Sub
    Private Sub bInitializeLV()
        Try
            LogTheMessage(Add_LogM5)
            FlxGrdDtls1.Columns.Add("Name1", Add_Flx1)
            ' Name1 carries the record id for gsContactId and is kept hidden from the user.
            FlxGrdDtls1.Columns("Name1").Visible = False
            FlxGrdDtls1.Columns.Add("Name2", Add_Flx2)
            FlxGrdDtls1.Columns.Add("Name3", Add_Flx3)
            FlxGrdDtls1.Columns.Add("Name4", Add_Flx4)
            FlxGrdDtls1.Columns.Add("Name5", Add_Flx7)
            FlxGrdDtls2.Columns.Add("Name1", Add_Flx5)
            FlxGrdDtls2.Columns.Add("Name2", Add_Flx6)
            LogTheMessage(Add_LogM10)
        Catch ex As System.Exception
            LogTheMessage(Add_LogM6 & " - " & ex.Message)
            sMsgDlg(Add_LogM6 & " - " & ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Must run only once per form, because a second call would try to append a second msgdetails
    ''' element, and XmlDocument allows only one document element.
    ''' </summary>
    Sub MailInitialize()

        'Declare all Dims
        Dim oOLE As Explorer
        Dim oSel As Selection
        Dim oOlRef As Object
        Dim oPINode As Xml.XmlProcessingInstruction
        Dim olNod As XmlElement
        Dim iNod As XmlElement
        Dim iCnt As Integer
        Dim oMailItem As MailItem
        Dim dCtctAttch As Dictionary(Of String, String)
        Try
            oMailItem = Nothing
            LogTheMessage(Add_LogM7)
            'Create Header and add it to XML
            oPINode = oXMLDocK.CreateProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            ' On an empty document FirstChild is Nothing, so InsertBefore simply appends the
            ' declaration as the first node.
            oXMLDocK.InsertBefore(oPINode, oXMLDocK.FirstChild)

            olNod = oXMLDocK.CreateElement("msgdetails")
            oXMLDocK.AppendChild(olNod)

            'Check if valid Object is selected
            If IsReference(oOlApp.Explorers) Then
                ' Only the active explorer's selection is read, so messages opened in separate
                ' inspector windows are not picked up.
                oOLE = oOlApp.ActiveExplorer()
                If IsReference(oOLE) Then
                    oSel = oOLE.Selection
                    iCnt = 1
                    For Each oOlRef In oSel
                        ' Each selected item is checked; a non-mail item shows a message and
                        ' closes the form even if earlier items were already processed.
                        If oOlRef.Class = OlObjectClass.olMail Then
                            'Set message Object
                            oMailItem = oOlRef
                            'Check subject
                            If oMailItem.Subject = "" Then
                                ' The placeholder is assigned on the Outlook item itself, so later
                                ' reads of Subject, including the XML subject node, see it.
                                oMailItem.Subject = "No Subject"
                            End If
                            ' sGetMailId also sets gsDate, which this mail's datesent node takes
                            ' below, and gsMailId, which becomes the search address.
                            If sGetMailId(oMailItem) = False Then
                                Throw New System.Exception("")
                            Else
                                txtAddress.Text = gsMailId
                            End If

                            Dim sLine As String = "----------------------------------"

                            ' txtMsg is rebuilt for every mail, and its final text, including this
                            ' sender and date line, becomes the body node, so the box ends up
                            ' showing the last mail.
                            txtMsg.Text = Add_MailSender & " " & oMailItem.SenderEmailAddress & " " & Add_MailDate & " " & oMailItem.SentOn

                            'Pick whether to choose HTML or Plain Text Body
                            If Trim(oMailItem.HTMLBody) <> "" Then
                                ' U+0001 is not a legal XML 1.0 character, so it is replaced with
                                ' literal text before the body goes into the XML document.
                                txtMsg.Text += "<BR>" & sLine & "<BR>" & oMailItem.HTMLBody.Replace(Convert.ToChar(1), "&1;")
                            Else
                                txtMsg.Text += vbNewLine & sLine & vbNewLine & oMailItem.Body
                            End If

                            'Get the Attachments
                            dCtctAttch = bGetAttachments(oMailItem, iCnt)
                            ' A Nothing result means bGetAttachments already reported the failure,
                            ' so the empty-message exception skips a second dialog and just closes
                            ' the form.
                            If dCtctAttch Is Nothing Then
                                Throw New System.Exception("")
                            End If

                            ' Each inline image referenced as src="cid:KEY" is turned into a data
                            ' URI built from the base64 content stored under KEY.
                            For Each wrd As KeyValuePair(Of String, String) In dCtctAttch
                                txtMsg.Text = txtMsg.Text.Replace("src=""cid:" & wrd.Key, "src=""data:image/jpeg;base64, " & wrd.Value)
                            Next

                            'Get if recieved of sent email
                            Dim sDir As String
                            Dim sTo As String = ""
                            Dim sCc As String = ""
                            Dim sBCc As String = ""
                            ' A mail with no receiving name is treated as sent, anything else as
                            ' received.
                            If oMailItem.ReceivedByName = "" Then
                                sDir = "Sent"
                            Else
                                sDir = "Recieved"
                            End If

                            ' Addresses are grouped by recipient type, and types other than To, CC
                            ' and BCC are ignored.
                            For Each oRecipient As Recipient In oMailItem.Recipients
                                If oRecipient.Type = OlMailRecipientType.olTo Then
                                    sTo = sTo & oRecipient.Address & ","
                                ElseIf oRecipient.Type = OlMailRecipientType.olCC Then
                                    sCc = sCc & oRecipient.Address & ","
                                ElseIf oRecipient.Type = OlMailRecipientType.olBCC Then
                                    sBCc = sBCc & oRecipient.Address & ","
                                End If
                            Next
                            ' The trailing separator is removed, so "a@x,b@y," becomes "a@x,b@y",
                            ' and a type with no recipients stays empty.
                            sTo = sTo.TrimEnd(","c)
                            sCc = sCc.TrimEnd(","c)
                            sBCc = sBCc.TrimEnd(","c)

                            ' iCnt only advances for mail items, keeping element names and
                            ' attachment folder numbers in step with each other.
                            iNod = oXMLDocK.CreateElement("Mail" & iCnt)
                            olNod.AppendChild(iNod)
                            AddChild(oXMLDocK, iNod, "subject", oMailItem.Subject)
                            AddChild(oXMLDocK, iNod, "body", txtMsg.Text)
                            AddChild(oXMLDocK, iNod, "datesent", gsDate)
                            AddChild(oXMLDocK, iNod, "direction", sDir)
                            AddChild(oXMLDocK, iNod, "to", sTo)
                            AddChild(oXMLDocK, iNod, "cc", sCc)
                            AddChild(oXMLDocK, iNod, "bcc", sBCc)
                            iCnt = iCnt + 1
                        Else
                            sMsgDlg(Add_Message4, 0)
                            Me.Close()
                        End If
                    Next
                End If
            Else
                sMsgDlg(Add_Message4, 0)
            End If
        Catch ex As System.Exception
            If Not ex.Message = "" Then
                sMsgDlg(Add_LogM12 & " - " & ex.Message, 0)
                LogTheMessage(Add_LogM12 & " - " & ex.Message)
            End If
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns False only when an exception occurs; a null item still returns True and leaves
    ''' gsMailId and gsDate unchanged.
    ''' </summary>
    Private Function sGetMailId(ByVal oMailItem As MailItem) As Boolean
        Try
            Dim oMailFolder As MAPIFolder
            If IsReference(oMailItem) Then
                oMailFolder = oMailItem.Parent
                ' Folder names are compared literally, so outgoing folders with other display
                ' names take the received branch.
                If oMailFolder.Name = "OutBox" Or oMailFolder.Name = "Sent Items" Or oMailFolder.Name = "Drafts" Then
                    ' Outgoing items use the first recipient, as the Outlook Recipients collection
                    ' is 1-based.
                    gsMailId = oMailItem.Recipients(1).Address
                    gsDate = Format(oMailItem.SentOn, "yyyy-MM-dd")
                Else
                    gsMailId = oMailItem.SentOnBehalfOfName
                    gsDate = Format(oMailItem.ReceivedTime, "yyyy-MM-dd")
                End If
            End If
            Return True
        Catch ex As System.Exception
            LogTheMessage(Add_LogM13 & " - " & ex.Message)
            sMsgDlg(Add_LogM13 & " - " & ex.Message, 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns a map from the value read through the first property address to the base64 of the
    ''' second property for attachments where the first is non-empty, saves every other attachment
    ''' as a file, and returns Nothing on any failure.
    ''' </summary>
    Private Function bGetAttachments(ByVal oMailItem As MailItem, ByVal count As Integer) As Dictionary(Of String, String)
        'Fetch Attachments from Email Items
        Dim strAttLoc As String = ""
        Dim sFName As String = ""
        Dim dicReturn As New Dictionary(Of String, String)
        Try
            LogTheMessage(Add_LogM14)
            Dim oAttachments As Attachments = oMailItem.Attachments
            ' The count makes the folder MailN, matching the element name MailInitialize gives
            ' this mail.
            strAttLoc = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\crm-now Attachments" & "\Mail" & count & "\"

            'Get Attachements if found
            For iAttch As Short = 1 To oAttachments.Count

                ' Skipped items are only logged and do not stop the loop.
                Dim iAttachment As Attachment = oAttachments(iAttch)

                'If the File has no conents such as embedded image then the attachment type will not be resolved and hence iAttchment will be nothing
                If iAttachment Is Nothing Then
                    'We need to skip this case
                    LogTheMessage("Type found in Attachment: " & TypeName(oAttachments(iAttch)))
                Else
                    Dim attachmentMAPIAccessor As PropertyAccessor = iAttachment.PropertyAccessor
                    Dim MIMECID As String = CStr(attachmentMAPIAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3712001E"))
                    ' Attachments with a non-empty value are kept only in the returned map and are
                    ' never written to disk or listed in the attachment grid.
                    If MIMECID <> "" Then
                        Dim sString As String = Convert.ToBase64String(attachmentMAPIAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x37010102"))
                        ' Dictionary.Add throws on a repeated key, which sends the whole call to
                        ' the catch block and returns Nothing.
                        dicReturn.Add(MIMECID, sString)
                    Else
                        ' GetFileName strips any folder part, and the full-path comparison below
                        ' also rejects names that would resolve outside the MailN folder.
                        sFName = IO.Path.GetFileName(iAttachment.FileName)
                        Dim sFilePath As String = IO.Path.GetFullPath(strAttLoc + sFName)
                        If sFName = "" OrElse sFName = "." OrElse sFName = ".." OrElse Not sFilePath.StartsWith(IO.Path.GetFullPath(strAttLoc), StringComparison.OrdinalIgnoreCase) Then
                            LogTheMessage("Attachment skipped, invalid file name: " & iAttachment.FileName)
                        Else
                            ' The folder is created only when a file is actually saved, so mails
                            ' without file attachments leave no MailN folder, and the add loop
                            ' then skips them.
                            If My.Computer.FileSystem.DirectoryExists(strAttLoc) = False Then
                                My.Computer.FileSystem.CreateDirectory(strAttLoc)
                            End If
                            iAttachment.SaveAsFile(sFilePath)

                            'Setting the File Size and Unit for Display Purpose:
                            Dim sFSize As String = FileLen(sFilePath)
                            ' Sizes are rounded to two decimals for display: 500 gives "500
                            ' Bytes", 2048 gives "2 KB", and 1536000 gives 1536000/1048576 = 1.46
                            ' "MB".
                            If sFSize < 1024 Then
                                sFSize = sFSize & " Bytes"
                            ElseIf sFSize >= 1024 And sFSize < 1048576 Then
                                sFSize = Math.Round(CDbl(sFSize) / 1024, 2) & " KB"
                            ElseIf sFSize >= 1048576 Then
                                sFSize = Math.Round(CDbl(sFSize) / 1048576, 2) & " MB"
                            End If

                            FlxGrdDtls2.Rows.Add(sFName, sFSize)
                        End If
                    End If
                End If
            Next
            LogTheMessage(Add_LogM15)
            Return dicReturn
        Catch ex As System.Exception
            sMsgDlg(Add_LogM16 & " - " & ex.Message, 0)
            LogTheMessage(Add_LogM16 & " - " & ex.Message & " Path: " & strAttLoc & sFName)
            ' Callers treat Nothing as an already reported failure.
            Return Nothing
        End Try
    End Function
    Private Sub frmAddMsg_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim strAttFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' All MailN folders are removed with their contents, so saved attachments cannot be
            ' uploaded once the form has closed.
            If My.Computer.FileSystem.DirectoryExists(strAttFolder + "\crm-now Attachments") Then
                My.Computer.FileSystem.DeleteDirectory(strAttFolder + "\crm-now Attachments", FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch ex As System.Exception
            sMsgDlg("frmAddMsg_FormClosed - " & ex.Message, 0)
            LogTheMessage("frmAddMsg_FormClosed - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Expects a root whose children are records with id, firstname, lastname, accountname,
    ''' emailaddress and category elements; an empty string or a root with no records shows the
    ''' no-result message and still returns True.
    ''' </summary>
    Function bPopulateCntsList(ByVal sSearchDetailsXML As String, ByRef FlxGrd As DataGridView) As Boolean
        Try
            Dim oXmlDoc As XmlDocument = New XmlDocument()
            Dim oXmlNodes As XmlNodeList
            Dim oXmlNode, oOppXmlNode As XmlNode
            Dim iCount, iCnt As Short
            Dim sId As String = ""
            Dim sFname As String = ""
            Dim sLname As String = ""
            Dim sAcName As String = ""
            Dim sEmail As String = ""
            Dim sType As String = ""

            If Not sSearchDetailsXML = "" Then
                ' With no resolver, external DTDs or entities referenced by the search reply are
                ' not fetched while loading.
                oXmlDoc.XmlResolver = Nothing
                oXmlDoc.LoadXml(sSearchDetailsXML)
                oXmlNodes = oXmlDoc.DocumentElement.ChildNodes
                If oXmlNodes.Count > 0 Then
                    'For each Record
                    For iCount = 0 To oXmlNodes.Count - 1
                        ' The field variables are declared once outside the loop, so a record that
                        ' lacks a field shows the value from the previous record.
                        oXmlNode = oXmlNodes.Item(iCount)
                        'Parse for each Field in a record
                        For iCnt = 0 To oXmlNode.ChildNodes.Count - 1
                            oOppXmlNode = oXmlNode.ChildNodes.Item(iCnt)
                            If oOppXmlNode.Name = "id" Then
                                sId = oOppXmlNode.InnerText
                            End If
                            If oOppXmlNode.Name = "firstname" Then
                                sFname = oOppXmlNode.InnerText
                            End If
                            If oOppXmlNode.Name = "lastname" Then
                                sLname = oOppXmlNode.InnerText
                            End If
                            If oOppXmlNode.Name = "accountname" Then
                                sAcName = oOppXmlNode.InnerText
                            End If
                            If oOppXmlNode.Name = "emailaddress" Then
                                sEmail = oOppXmlNode.InnerText
                            End If
                            If oOppXmlNode.Name = "category" Then
                                sType = oOppXmlNode.InnerText
                            End If

                            oOppXmlNode = Nothing
                        Next iCnt

                        ' Only the category values "Contact" and "Account" are replaced with
                        ' display text; any other value is shown unchanged.
                        If sType = "Contact" Then
                            sType = Add_Type
                        ElseIf sType = "Account" Then
                            sType = Add_Flx3
                        End If


                        ' Values are added in the column order set up in bInitializeLV, with the
                        ' id in the hidden Name1 column and first and last name joined by a space.
                        FlxGrdDtls1.Rows.Add(sId, sFname & " " & sLname, sAcName, sEmail, sType)

                    Next iCount
                Else
                    sMsgDlg(Add_Message5 & Trim(txtAddress.Text), 0)
                End If
            Else
                sMsgDlg(Add_Message5 & Trim(txtAddress.Text), 0)
            End If
            ' True is returned even when nothing was found, so the search handler still runs the
            ' click logic, which clears gsContactId on an empty grid.
            Return True
        Catch ex As System.Exception
            sMsgDlg("bPopulateCntsList - " & ex.Message, 0)
            LogTheMessage("bPopulateCntsList - " & ex.Message)
            Return False
        End Try
    End Function
End Class
