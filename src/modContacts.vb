''' <summary>
''' Moves contacts between Outlook and the CRM's XML. sGetOlContacts serializes the sync folder's
''' contacts into an Outlook/Contact/contactitems document. sCreateOlContacts, bUpdateOlContacts and
''' bDelOlContacts apply CRM elements back to Outlook and find existing contacts by their entryid
''' attribute. SetOlContact is the field mapping shared by create and update. Every public function
''' catches its own errors, shows and logs them unless the message is empty, and returns "" or False
''' instead of throwing.
''' </summary>
Module modContacts
    ' *********************************************************************************************
    ' sGetOlContacts: Alle Kontakte aufsammeln, return als XML-String
    ' *********************************************************************************************
    Public Function sGetOlContacts() As String
        Dim oOlContactsFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim oOlContactItem As Microsoft.Office.Interop.Outlook.ContactItem
        Dim oOlContactItems As Microsoft.Office.Interop.Outlook.Items
        Dim oXMLDoc As New System.Xml.XmlDocument
        Dim oXMLContactsElement As System.Xml.XmlElement
        Dim oXmlContactsChild As System.Xml.XmlElement
        Dim sTMPBirthday As String
        Dim oFrmSync As frmSync = Nothing

        Try
            '
            ' Kontakte aus default-Folder holen
            '
            If gsCntsSyncFolderId = "" Then
                oOlContactsFolder = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
            Else
                oOlContactsFolder = oOlApp.GetNamespace("MAPI").GetFolderFromID(gsCntsSyncFolderId)
            End If

            oOlContactItems = oOlContactsFolder.Items

            oXMLContactsElement = oXMLDoc.CreateElement("Outlook")
            oXMLDoc.AppendChild(oXMLContactsElement)

            ' One Contact element holds every contactitems child. A folder without contacts
            ' therefore still returns an Outlook root with an empty Contact section, not "".
            Dim oXMLEntityElement As System.Xml.XmlElement = oXMLDoc.CreateElement("Contact")
            oXMLContactsElement.AppendChild(oXMLEntityElement)

            ' The progress form exists only when there are items. Otherwise oFrmSync stays
            ' Nothing, which the catch checks before closing it.
            If oOlContactItems.Count > 0 Then
                oFrmSync = New frmSync
                oFrmSync.Show()
                oFrmSync.PrgBarSync.Minimum = 0
                ' Maximum is Count + 1, so the loop never fills the bar: with 5 items it ends at 5
                ' of 6.
                oFrmSync.PrgBarSync.Maximum = oOlContactItems.Count + 1
                oFrmSync.PrgBarSync.Value = 0
                oFrmSync.lblSynStatus.Text = Syncing_Label1

                ' Outlook's Items collection is 1-based, hence 1 To Count.
                For iCount As Integer = 1 To oOlContactItems.Count
                    ' Yielding and pumping messages here lets the progress form repaint between
                    ' contacts.
                    System.Threading.Thread.Sleep(0)
                    System.Windows.Forms.Application.DoEvents()

                    ' Distribution lists and other items are not ContactItems: they are logged and
                    ' skipped.
                    oOlContactItem = TryCast(oOlContactItems.Item(iCount), Microsoft.Office.Interop.Outlook.ContactItem)

                    If oOlContactItem Is Nothing Then
                        LogTheMessage("Type found in Contacts: " & TypeName(oOlContactItems.Item(iCount)))
                    ElseIf CntsPrivate Or oOlContactItem.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olNormal Then
                        oXmlContactsChild = oXMLDoc.CreateElement("contactitems")
                        oXMLEntityElement.AppendChild(oXmlContactsChild)

                        ' bUpdateOlContacts and bDelOlContacts use the entryid attribute to find the
                        ' contact again.
                        AddAttribute(oXmlContactsChild, "entryid", oOlContactItem.EntryID)

                        ' Outlook marks a contact without birthday with the year 4501.
                        If Year(oOlContactItem.Birthday) = 4501 Then
                            sTMPBirthday = ""
                        Else
                            ' The zero-padded year-month-day text is what SetOlContact later
                            ' parses back.
                            sTMPBirthday = Format(oOlContactItem.Birthday, "yyyy-MM-dd")
                        End If

                        ' The children follow Cfl_Array's order, as the conflict grid pairs them by
                        ' position.
                        AddChild(oXMLDoc, oXmlContactsChild, "title", EncodeUTF8(oOlContactItem.Title))
                        AddChild(oXMLDoc, oXmlContactsChild, "firstname", EncodeUTF8(oOlContactItem.FirstName))
                        AddChild(oXMLDoc, oXmlContactsChild, "lastname", EncodeUTF8(oOlContactItem.LastName))
                        ' The birthday is not passed through EncodeUTF8, since it is either empty
                        ' or digits and dashes.
                        AddChild(oXMLDoc, oXmlContactsChild, "birthday", sTMPBirthday)
                        AddChild(oXMLDoc, oXmlContactsChild, "emailaddress", EncodeUTF8(oOlContactItem.Email1Address))
                        AddChild(oXMLDoc, oXmlContactsChild, "jobtitle", EncodeUTF8(oOlContactItem.JobTitle))
                        AddChild(oXMLDoc, oXmlContactsChild, "department", EncodeUTF8(oOlContactItem.Department))
                        AddChild(oXMLDoc, oXmlContactsChild, "accountname", EncodeUTF8(oOlContactItem.CompanyName))
                        AddChild(oXMLDoc, oXmlContactsChild, "officephone", EncodeUTF8(oOlContactItem.BusinessTelephoneNumber))
                        AddChild(oXMLDoc, oXmlContactsChild, "homephone", EncodeUTF8(oOlContactItem.HomeTelephoneNumber))
                        AddChild(oXMLDoc, oXmlContactsChild, "otherphone", EncodeUTF8(oOlContactItem.OtherTelephoneNumber))
                        AddChild(oXMLDoc, oXmlContactsChild, "fax", EncodeUTF8(oOlContactItem.BusinessFaxNumber))
                        AddChild(oXMLDoc, oXmlContactsChild, "mobile", EncodeUTF8(oOlContactItem.MobileTelephoneNumber))
                        AddChild(oXMLDoc, oXmlContactsChild, "assistant", EncodeUTF8(oOlContactItem.AssistantName))
                        AddChild(oXMLDoc, oXmlContactsChild, "assistantphone", EncodeUTF8(oOlContactItem.AssistantTelephoneNumber))
                        AddChild(oXMLDoc, oXmlContactsChild, "reportsto", EncodeUTF8(oOlContactItem.ManagerName))
                        AddChild(oXMLDoc, oXmlContactsChild, "mailingstreet", EncodeUTF8(oOlContactItem.BusinessAddressStreet))
                        AddChild(oXMLDoc, oXmlContactsChild, "mailingcity", EncodeUTF8(oOlContactItem.BusinessAddressCity))
                        AddChild(oXMLDoc, oXmlContactsChild, "mailingstate", EncodeUTF8(oOlContactItem.BusinessAddressState))
                        AddChild(oXMLDoc, oXmlContactsChild, "mailingzip", EncodeUTF8(oOlContactItem.BusinessAddressPostalCode))
                        AddChild(oXMLDoc, oXmlContactsChild, "mailingcountry", EncodeUTF8(oOlContactItem.BusinessAddressCountry))
                        AddChild(oXMLDoc, oXmlContactsChild, "otherstreet", EncodeUTF8(oOlContactItem.OtherAddressStreet))
                        AddChild(oXMLDoc, oXmlContactsChild, "othercity", EncodeUTF8(oOlContactItem.OtherAddressCity))
                        AddChild(oXMLDoc, oXmlContactsChild, "otherstate", EncodeUTF8(oOlContactItem.OtherAddressState))
                        AddChild(oXMLDoc, oXmlContactsChild, "otherzip", EncodeUTF8(oOlContactItem.OtherAddressPostalCode))
                        AddChild(oXMLDoc, oXmlContactsChild, "othercountry", EncodeUTF8(oOlContactItem.OtherAddressCountry))
                        AddChild(oXMLDoc, oXmlContactsChild, "description", EncodeUTF8(oOlContactItem.Body))
                        AddChild(oXMLDoc, oXmlContactsChild, "category", EncodeUTF8(oOlContactItem.Categories))
                    End If

                    ' The guard keeps Value at or below Maximum, as setting it higher would throw.
                    If oFrmSync.PrgBarSync.Value < oFrmSync.PrgBarSync.Maximum Then
                        oFrmSync.PrgBarSync.Value += 1
                    End If
                Next

                ' The form is closed only after the loop. The document below is read outside the
                ' If, so both the empty and the filled case return it.
                oFrmSync.Close()
            End If

            ' Assigning to the function name sets the result, which the catch replaces with "".
            sGetOlContacts = oXMLDoc.OuterXml

        Catch ex As Exception
            ' A failure returns "", while an empty folder returns a non-empty document, so callers
            ' can tell the two apart.
            If Not oFrmSync Is Nothing Then oFrmSync.Close()
            ' An empty exception message produces neither a dialog nor a log line, only the ""
            ' result.
            If Not ex.Message = "" Then
                sMsgDlg("sGetOlContacts - " & ex.Message, 0)
                LogTheMessage("sGetOlContacts - " & ex.Message)
            End If
            Return ""
        End Try
    End Function

    ' *********************************************************************************************
    ' sGetvTigerContacts: Alle Kontakte des Benutzers vom Server holen
    ' *********************************************************************************************
    Public Function sGetvTigerContacts() As String
        Try
            ' gsVtUserId must already hold the logged-in user. The SOAP client rethrows network
            ' and HTTP errors, which end here as "". A reply without a return element also gives
            ' "", so the two cases look the same to callers.
            sGetvTigerContacts = svTigerSoGetContacts(gsVtUserId)
        Catch ex As Exception
            If Not ex.Message = "" Then
                sMsgDlg("sGetvTigerContacts - " & ex.Message, 0)
                LogTheMessage("sGetvTigerContacts - " & ex.Message)
            End If
            Return ""
        End Try
    End Function

    ' *********************************************************************************************
    ' sCreateOlContacts: Einen Kontakt anlegen, und die neue Entry-ID zurück geben
    ' *********************************************************************************************
    Public Function sCreateOlContacts(ByVal oXMLVtElement As System.Xml.XmlElement) As String
        Try
            Dim oOlContactItem As Microsoft.Office.Interop.Outlook.ContactItem

            If gsCntsSyncFolderId = "" Then
                ' Items.Add creates the new contact inside the chosen folder, so its location
                ' follows the same rule as the export.
                oOlContactItem = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts).Items.Add("IPM.Contact")
            Else
                oOlContactItem = oOlApp.GetNamespace("MAPI").GetFolderFromID(gsCntsSyncFolderId).Items.Add("IPM.Contact")
            End If

            ' The fields are filled before Save. A missing child element throws here, so the item
            ' is never saved and "" is returned.
            SetOlContact(oOlContactItem, oXMLVtElement)
            ' EntryID is read after Save, because an unsaved new item has none.
            oOlContactItem.Save()
            ' Returning the EntryID lets the caller pair the new Outlook contact with the CRM
            ' record.
            sCreateOlContacts = oOlContactItem.EntryID

        Catch ex As Exception
            If Not ex.Message = "" Then
                sMsgDlg("sCreateOlContacts - " & ex.Message, 0)
                LogTheMessage("sCreateOlContacts - " & ex.Message)
            End If
            Return ""
        End Try
    End Function

    ' *********************************************************************************************
    ' bUpdateOlContacts: Die Daten eines Kontakts updaten
    ' *********************************************************************************************
    Public Function bUpdateOlContacts(ByVal node As System.Xml.XmlElement) As Boolean
        Try
            Dim oOlContactItem As Microsoft.Office.Interop.Outlook.ContactItem

            ' GetItemFromID looks the id up across the session, not only in the sync folder. An
            ' unknown id throws, and the function returns False.
            oOlContactItem = oOlApp.GetNamespace("MAPI").GetItemFromID(node.GetAttribute("entryid"))
            SetOlContact(oOlContactItem, node)
            oOlContactItem.Save()

            ' True is only reached after Save succeeded.
            bUpdateOlContacts = True
        Catch ex As Exception
            If Not ex.Message = "" Then
                sMsgDlg("bUpdateOlContacts - " & ex.Message, 0)
                LogTheMessage("bUpdateOlContacts - " & ex.Message)
            End If
            Return False
        End Try
    End Function

    ' *********************************************************************************************
    ' bDelOlContacts: Den Kontakt löschen
    ' *********************************************************************************************
    Public Function bDelOlContacts(ByVal node As System.Xml.XmlElement) As Boolean
        Try
            ' If the id names an item that is not a contact, the conversion to ContactItem throws
            ' and the function returns False.
            Dim oOlContactItem As Microsoft.Office.Interop.Outlook.ContactItem = oOlApp.GetNamespace("MAPI").GetItemFromID(node.GetAttribute("entryid"))

            If Not oOlContactItem Is Nothing Then
                oOlContactItem.Delete()
            End If
            ' An entry whose lookup gave Nothing still counts as deleted and returns True.
            bDelOlContacts = True
        Catch ex As Exception
            bDelOlContacts = False
            If Not ex.Message = "" Then
                LogTheMessage("bDelOlContacts - " & ex.Message)
                sMsgDlg("bDelOlContacts - " & ex.Message, 0)
            End If
        End Try
    End Function

    ' Writes the element's children into the contact. An empty birthday leaves Outlook's "none",
    ' and a missing or empty category keeps the contact's categories, as with tasks.
    Private Sub SetOlContact(ByVal oOlContactItem As Microsoft.Office.Interop.Outlook.ContactItem, ByVal node As System.Xml.XmlElement)
        ' Every child except category is read without a Nothing check, so it must be present. A
        ' missing one throws a NullReferenceException, which the calling function catches.
        oOlContactItem.Title = DecodeUTF8(node.SelectSingleNode("title").InnerText)
        oOlContactItem.FirstName = DecodeUTF8(node.SelectSingleNode("firstname").InnerText)
        oOlContactItem.LastName = DecodeUTF8(node.SelectSingleNode("lastname").InnerText)
        If node.SelectSingleNode("birthday").InnerText = "" Then
            oOlContactItem.Birthday = #1/1/4501#
        Else
            ' Parsing with the de-de culture accepts both the year-month-day text written by
            ' sGetOlContacts and a day.month.year form.
            oOlContactItem.Birthday = Date.Parse(node.SelectSingleNode("birthday").InnerText, New System.Globalization.CultureInfo("de-de"))
        End If
        oOlContactItem.Email1Address = DecodeUTF8(node.SelectSingleNode("emailaddress").InnerText)
        oOlContactItem.JobTitle = DecodeUTF8(node.SelectSingleNode("jobtitle").InnerText)
        oOlContactItem.Department = DecodeUTF8(node.SelectSingleNode("department").InnerText)
        oOlContactItem.CompanyName = DecodeUTF8(node.SelectSingleNode("accountname").InnerText)
        oOlContactItem.BusinessTelephoneNumber = DecodeUTF8(node.SelectSingleNode("officephone").InnerText)
        oOlContactItem.HomeTelephoneNumber = DecodeUTF8(node.SelectSingleNode("homephone").InnerText)
        oOlContactItem.OtherTelephoneNumber = DecodeUTF8(node.SelectSingleNode("otherphone").InnerText)
        oOlContactItem.BusinessFaxNumber = DecodeUTF8(node.SelectSingleNode("fax").InnerText)
        oOlContactItem.MobileTelephoneNumber = DecodeUTF8(node.SelectSingleNode("mobile").InnerText)
        oOlContactItem.AssistantName = DecodeUTF8(node.SelectSingleNode("assistant").InnerText)
        oOlContactItem.AssistantTelephoneNumber = DecodeUTF8(node.SelectSingleNode("assistantphone").InnerText)
        oOlContactItem.ManagerName = DecodeUTF8(node.SelectSingleNode("reportsto").InnerText)
        oOlContactItem.BusinessAddressStreet = DecodeUTF8(node.SelectSingleNode("mailingstreet").InnerText)
        oOlContactItem.BusinessAddressCity = DecodeUTF8(node.SelectSingleNode("mailingcity").InnerText)
        oOlContactItem.BusinessAddressState = DecodeUTF8(node.SelectSingleNode("mailingstate").InnerText)
        oOlContactItem.BusinessAddressPostalCode = DecodeUTF8(node.SelectSingleNode("mailingzip").InnerText)
        oOlContactItem.BusinessAddressCountry = DecodeUTF8(node.SelectSingleNode("mailingcountry").InnerText)
        oOlContactItem.OtherAddressStreet = DecodeUTF8(node.SelectSingleNode("otherstreet").InnerText)
        oOlContactItem.OtherAddressCity = DecodeUTF8(node.SelectSingleNode("othercity").InnerText)
        oOlContactItem.OtherAddressState = DecodeUTF8(node.SelectSingleNode("otherstate").InnerText)
        oOlContactItem.OtherAddressPostalCode = DecodeUTF8(node.SelectSingleNode("otherzip").InnerText)
        oOlContactItem.OtherAddressCountry = DecodeUTF8(node.SelectSingleNode("othercountry").InnerText)
        oOlContactItem.Body = DecodeUTF8(node.SelectSingleNode("description").InnerText)
        ' The two checks make category the only optional child.
        If Not node.SelectSingleNode("category") Is Nothing Then
            If Not node.SelectSingleNode("category").InnerText = "" Then
                oOlContactItem.Categories = node.SelectSingleNode("category").InnerText
            End If
        End If
    End Sub

End Module
