''' <summary>
''' Moves tasks between an Outlook task folder and XML for synchronisation. sGetOlTasks walks every
''' item of the folder and serialises the usable tasks under Outlook/Task/taskitems, tagging each
''' with its EntryID, and sGetvTigerTasks fetches the server list for gsVtUserId. sCreateOlTasks,
''' bUpdateOlTasks and bDelOlTasks apply one such element back to Outlook; the last two locate the
''' item by its entryid attribute. The folder is the default tasks folder unless gsTaskSyncFolderId
''' holds a folder EntryID. Each function catches its own exceptions and returns an empty string or
''' False.
''' </summary>
Module modTasks
    ' *********************************************************************************************
    ' sGetOlTasks: Alle Tasks aufsammeln, return als XML-String
    ' *********************************************************************************************
    Public Function sGetOlTasks() As String
        Dim oOlTasksFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim oOlTaskItem As Microsoft.Office.Interop.Outlook.TaskItem
        Dim oOlTaskItems As Microsoft.Office.Interop.Outlook.Items
        Dim oXMLDoc As New System.Xml.XmlDocument
        Dim oXMLTasksElement As System.Xml.XmlElement
        Dim oXmlTasksChild As System.Xml.XmlElement
        Dim sTMPStartDate As String, sTMPDueDate As String
        Dim iMissingSubject As Integer = 0, iWrongDate As Integer = 0
        Dim oFrmSync As frmSync = Nothing

        Try
            '
            ' Tasks aus default-Folder holen
            ' 

            If gsTaskSyncFolderId = "" Then
                ' sCreateOlTasks makes the same folder choice, so tasks it creates are found by
                ' the next read.
                oOlTasksFolder = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderTasks)
            Else
                oOlTasksFolder = oOlApp.GetNamespace("MAPI").GetFolderFromID(gsTaskSyncFolderId)
            End If

            oOlTaskItems = oOlTasksFolder.Items

            oXMLTasksElement = oXMLDoc.CreateElement("Outlook")
            oXMLDoc.AppendChild(oXMLTasksElement)

            '
            ' Aufsammeln aller bisher bestehenden Tasks
            '
            Dim oXMLEntityElement As System.Xml.XmlElement = oXMLDoc.CreateElement("Task")
            ' One Task element wraps all entries. With an empty folder, the result is the Outlook
            ' root holding an empty Task element, and no progress form is shown.
            oXMLTasksElement.AppendChild(oXMLEntityElement)

            If oOlTaskItems.Count > 0 Then
                oFrmSync = New frmSync
                oFrmSync.Show()
                oFrmSync.PrgBarSync.Minimum = 0
                ' Maximum is one above the item count, and the guard before each increment keeps
                ' Value from exceeding it.
                oFrmSync.PrgBarSync.Maximum = oOlTaskItems.Count + 1
                oFrmSync.PrgBarSync.Value = 0
                oFrmSync.lblSynStatus.Text = Syncing_Label2

                For iCount As Integer = 1 To oOlTaskItems.Count
                    System.Threading.Thread.Sleep(0)
                    ' DoEvents lets the progress form repaint and handle input while this loop
                    ' runs.
                    System.Windows.Forms.Application.DoEvents()

                    ' TryCast yields Nothing for items that are not TaskItem objects. Those items
                    ' are logged by type name and skipped, but they still advance the progress
                    ' bar.
                    oOlTaskItem = TryCast(oOlTaskItems.Item(iCount), Microsoft.Office.Interop.Outlook.TaskItem)

                    If oOlTaskItem Is Nothing Then
                        ' enthält evtl. auch Jounal-Einträge = kein Task?
                        LogTheMessage("Type found in Calendar: " & TypeName(oOlTaskItems.Item(iCount)))
                        GoTo nextcount
                    End If
                    '
                    ' Outlook task to add?
                    '
                    If ClndrPrivate Or Not ClndrPrivate And oOlTaskItem.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olNormal Then
                        ' Start/Due date errors
                        sTMPStartDate = Format(oOlTaskItem.StartDate, "yyyy")
                        ' Reaching here needs ClndrPrivate True or normal sensitivity, because And
                        ' binds tighter than Or. With ClndrPrivate False, tasks of any other
                        ' sensitivity are skipped without being counted or logged. Only the years
                        ' are taken here, for the range check.
                        sTMPDueDate = Format(oOlTaskItem.DueDate, "yyyy")

                        ' The subject is tested first, so a task with an empty subject and a bad
                        ' year counts only toward iMissingSubject and is not logged.
                        If oOlTaskItem.Subject = "" Then
                            iMissingSubject += 1
                            GoTo nextcount
                        ElseIf sTMPStartDate < "1900" Or sTMPStartDate > "2100" Or sTMPDueDate < "1900" Or sTMPDueDate > "2100" Then
                            ' Wenn Datum nicht stimmt:
                            LogTheMessage(Syncing_Message6 & " " & oOlTaskItem.Subject)
                            ' The years are compared as strings. "yyyy" gives four digits here, so
                            ' string order matches numeric order, and years 1900 through 2100
                            ' inclusive pass.
                            iWrongDate += 1
                            GoTo nextcount
                        Else
                            oXmlTasksChild = oXMLDoc.CreateElement("taskitems")
                            oXMLEntityElement.AppendChild(oXmlTasksChild)

                            ' This attribute name matches the one bUpdateOlTasks and bDelOlTasks
                            ' read with GetAttribute, which is how later updates find this item.
                            AddAttribute(oXmlTasksChild, "entryid", oOlTaskItem.EntryID)

                            ' Full yyyy-MM-dd dates replace the bare years only after the range
                            ' check passes; the time of day is dropped.
                            sTMPStartDate = Format(oOlTaskItem.StartDate, "yyyy-MM-dd")
                            sTMPDueDate = Format(oOlTaskItem.DueDate, "yyyy-MM-dd")

                            AddChild(oXMLDoc, oXmlTasksChild, "subject", EncodeUTF8(oOlTaskItem.Subject))
                            AddChild(oXMLDoc, oXmlTasksChild, "startdate", sTMPStartDate)
                            AddChild(oXMLDoc, oXmlTasksChild, "duedate", sTMPDueDate)
                            ' Status and Importance are enum values that become their numeric
                            ' text, which sCreateOlTasks and bUpdateOlTasks turn back with CInt.
                            AddChild(oXMLDoc, oXmlTasksChild, "status", EncodeUTF8(oOlTaskItem.Status))
                            AddChild(oXMLDoc, oXmlTasksChild, "priority", EncodeUTF8(oOlTaskItem.Importance))
                            AddChild(oXMLDoc, oXmlTasksChild, "description", EncodeUTF8(oOlTaskItem.Body))
                            AddChild(oXMLDoc, oXmlTasksChild, "contactname", "")
                            AddChild(oXMLDoc, oXmlTasksChild, "category", EncodeUTF8(oOlTaskItem.Categories))
                        End If
                    End If
nextcount:
                    If oFrmSync.PrgBarSync.Value < oFrmSync.PrgBarSync.Maximum Then
                        oFrmSync.PrgBarSync.Value += 1   'Have to update as otherwise progress bar does not update while method is running
                    End If
                Next

                ' The Integer counts act as Booleans, so each message appears only when its count
                ' is non-zero.
                If iMissingSubject Then
                    sMsgDlg(iMissingSubject & " " & Syncing_Message4, 0)
                End If
                If iWrongDate Then
                    sMsgDlg(iWrongDate & " " & Syncing_Message5, 0)
                End If

                oFrmSync.Close()
            End If

            ' OuterXml has no XML declaration, since none was added to the document.
            sGetOlTasks = oXMLDoc.OuterXml

        Catch ex As Exception
            If Not oFrmSync Is Nothing Then oFrmSync.Close()

            ' An exception with an empty message shows a fixed text and is not logged; either way
            ' the caller gets an empty string.
            If Not ex.Message = "" Then
                sMsgDlg("sGetOlTasks - " & ex.Message, 0)
                LogTheMessage("sGetOlTasks - " & ex.Message)
            Else
                sMsgDlg("hier war es!", 0)
            End If

            Return ""
        End Try
    End Function

    ' *********************************************************************************************
    ' sGetvTigerTasks: Alle Tasks des Benutzers vom Server holen
    ' *********************************************************************************************
    Public Function sGetvTigerTasks() As String
        Try
            ' An exception with an empty message is neither shown nor logged, but it still yields
            ' an empty string.
            sGetvTigerTasks = svTigerSoGetTasks(gsVtUserId)
        Catch ex As Exception

            If Not ex.Message = "" Then
                sMsgDlg("sGetvTigerTasks - " & ex.Message, 0)
                LogTheMessage("sGetvTigerTasks - " & ex.Message)
            End If

            Return ""
        End Try
    End Function

    ' *********************************************************************************************
    ' sCreateOlTasks: Einen Task anlegen, und die neue Entry-ID zurück geben
    ' *********************************************************************************************
    Public Function sCreateOlTasks(ByVal oXMLVtElement As System.Xml.XmlElement) As String
        Try
            Dim oOlTaskItem As Microsoft.Office.Interop.Outlook.TaskItem                        ' einen neuen Task anlegen

            '
            ' Tasks aus default-Folder holen
            ' 

            If gsTaskSyncFolderId = "" Then
                ' Items.Add creates the item in the chosen folder, but nothing is stored until
                ' Save. An exception before Save leaves the item unsaved and returns an empty
                ' string.
                oOlTaskItem = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderTasks).Items.Add("IPM.Task")
            Else
                oOlTaskItem = oOlApp.GetNamespace("MAPI").GetFolderFromID(gsTaskSyncFolderId).Items.Add("IPM.Task")
            End If

            ' Every child except category must exist: SelectSingleNode returns Nothing for a
            ' missing one, and reading InnerText then throws into the catch.
            oOlTaskItem.Subject = DecodeUTF8(oXMLVtElement.SelectSingleNode("subject").InnerText)
            ' Dates are parsed with the German culture, which sets day-before-month order for
            ' ambiguous text. The yyyy-MM-dd form from sGetOlTasks parses the same way in any
            ' culture.
            oOlTaskItem.StartDate = Date.Parse(DecodeUTF8(oXMLVtElement.SelectSingleNode("startdate").InnerText), New System.Globalization.CultureInfo("de-de"))
            oOlTaskItem.DueDate = Date.Parse(DecodeUTF8(oXMLVtElement.SelectSingleNode("duedate").InnerText), New System.Globalization.CultureInfo("de-de"))
            ' Status and priority must be numeric text, otherwise CInt throws.
            oOlTaskItem.Status = CInt(DecodeUTF8(oXMLVtElement.SelectSingleNode("status").InnerText))
            oOlTaskItem.Importance = CInt(DecodeUTF8(oXMLVtElement.SelectSingleNode("priority").InnerText))
            oOlTaskItem.Body = DecodeUTF8(oXMLVtElement.SelectSingleNode("description").InnerText)
            If Not oXMLVtElement.SelectSingleNode("category") Is Nothing Then
                If Not oXMLVtElement.SelectSingleNode("category").InnerText = "" Then
                    ' Category is applied only when it is present and non-empty, so an empty value
                    ' leaves the item's categories as they are.
                    oOlTaskItem.Categories = oXMLVtElement.SelectSingleNode("category").InnerText
                End If
            End If
            oOlTaskItem.Save()
            ' EntryID is read after Save, the point from which Outlook has an ID for a new item.
            sCreateOlTasks = oOlTaskItem.EntryID
            Exit Function

        Catch ex As Exception
            If Not ex.Message = "" Then
                sMsgDlg("sCreateOlTasks - " & ex.Message, 0)
                LogTheMessage("sCreateOlTasks - " & ex.Message)
            End If
            Return ""
        End Try
    End Function

    ' *********************************************************************************************
    ' bUpdateOlTasks: Die Daten eines Tasks updaten
    ' *********************************************************************************************
    Public Function bUpdateOlTasks(ByVal node As System.Xml.XmlElement) As Boolean
        Try
            Dim sEntryID As String
            Dim oOlTaskItem As Microsoft.Office.Interop.Outlook.TaskItem

            ' A missing attribute yields an empty string. An ID that Outlook cannot resolve
            ' throws, as does an item that is not a task in the implicit conversion, and both end
            ' in False.
            sEntryID = node.GetAttribute("entryid")

            '
            ' ID suchen und gefundenen Task updaten:
            '
            oOlTaskItem = oOlApp.GetNamespace("MAPI").GetItemFromID(sEntryID)

            '
            ' Werte zurück schreiben:
            '
            oOlTaskItem.Subject = DecodeUTF8(node.SelectSingleNode("subject").InnerText)
            oOlTaskItem.StartDate = Date.Parse(DecodeUTF8(node.SelectSingleNode("startdate").InnerText), New System.Globalization.CultureInfo("de-de"))
            oOlTaskItem.DueDate = Date.Parse(DecodeUTF8(node.SelectSingleNode("duedate").InnerText), New System.Globalization.CultureInfo("de-de"))
            oOlTaskItem.Status = CInt(DecodeUTF8(node.SelectSingleNode("status").InnerText))
            oOlTaskItem.Importance = CInt(DecodeUTF8(node.SelectSingleNode("priority").InnerText))
            oOlTaskItem.Body = DecodeUTF8(node.SelectSingleNode("description").InnerText)
            If Not node.SelectSingleNode("category") Is Nothing Then
                If Not node.SelectSingleNode("category").InnerText = "" Then
                    ' As in sCreateOlTasks, an empty or absent category keeps the task's existing
                    ' categories instead of clearing them.
                    oOlTaskItem.Categories = node.SelectSingleNode("category").InnerText
                End If
            End If
            oOlTaskItem.Save()

            bUpdateOlTasks = True
            Exit Function
        Catch ex As Exception
            If Not ex.Message = "" Then
                sMsgDlg("bUpdateOlTasks - " & ex.Message, 0)
                LogTheMessage("bUpdateOlTasks - " & ex.Message)
            End If
            Return False
        End Try
    End Function

    ' *********************************************************************************************
    ' bDelOlTasks: Den Task löschen
    ' *********************************************************************************************
    Public Function bDelOlTasks(ByVal node As System.Xml.XmlElement) As Boolean
        Try
            Dim sEntryID As String = node.GetAttribute("entryid")

            '
            ' ID suchen:
            '
            Dim oOlTaskItem As Microsoft.Office.Interop.Outlook.TaskItem = oOlApp.GetNamespace("MAPI").GetItemFromID(sEntryID)

            '
            ' ... Löschen:
            '
            If Not oOlTaskItem Is Nothing Then
                oOlTaskItem.Delete()
            End If
            ' True is returned even when the lookup gave Nothing and nothing was deleted.
            bDelOlTasks = True
            Exit Function
        Catch ex As Exception
            bDelOlTasks = False
            If Not ex.Message = "" Then
                LogTheMessage("bDelOlTasks - " & ex.Message)
                sMsgDlg("bDelOlTasks - " & ex.Message, 0)
            End If
        End Try
    End Function

End Module
