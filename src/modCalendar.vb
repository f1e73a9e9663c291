' Moves appointments between an Outlook calendar and an XML format used for syncing with the CRM
' side. sGetOlCalendars reads a folder and builds an Outlook/Calendar/calendaritems document, and
' sGetvTigerCalendars fetches the remote list. sCreateOlClndr, bUpdateOlClndr and bDelOlClndr
' apply incoming XML nodes back to Outlook, where an existing item is found by its entryid
' attribute. They share the module-level oOlApp session, the folder choice in gsClndrSyncFolderId,
' and the filters ClndrPrivate and ClndrSyncDate. Each reports failure by dialog plus log and
' returns "" or False instead of throwing.
Option Explicit On

Imports System.Xml
Imports Microsoft.Office.Interop

Module modCalendar

    Public Function sGetOlCalendars() As String
        ' Declared outside the Try so the Catch block can close the progress window if the loop
        ' throws.
        Dim frmSync As frmSync = Nothing
        Try
            'outlook versions 2002, 2007
            Dim CalFld As Outlook.MAPIFolder
            Dim CalItems As Outlook.Items
            Dim Clndr As Outlook.AppointmentItem
            Dim xDoc As New Xml.XmlDocument

            Dim xNdOutl As Xml.XmlElement
            Dim childnode As Xml.XmlElement
            Dim sBegDate As String
            Dim sEndDate As String
            Dim lNoSync As Integer = 0
            Dim lNoDate As Integer = 0

            ' An empty folder id means the default calendar; sCreateOlClndr applies the same rule,
            ' so created items land in the folder that is read.
            If gsClndrSyncFolderId <> "" Then
                'Get Termine
                CalFld = oOlApp.GetNamespace("MAPI").GetFolderFromID(gsClndrSyncFolderId)

            Else
                'Get Default Calendar-folder
                CalFld = oOlApp.GetNamespace("MAPI").GetDefaultFolder( _
                                       Outlook.OlDefaultFolders.olFolderCalendar)

            End If
            CalItems = CalFld.Items  'Selected Calendar

            'Root Node
            xNdOutl = xDoc.CreateElement("Outlook")
            xDoc.AppendChild(xNdOutl)

            Dim xNdTerm As Xml.XmlElement
            xNdTerm = xDoc.CreateElement("Calendar")
            xNdOutl.AppendChild(xNdTerm)

            ' With zero items no progress form is shown and the result is just the root with an
            ' empty Calendar element.
            If CalItems.Count > 0 Then
                'Show  ProgressBar
                frmSync = New frmSync
                frmSync.Show()
                frmSync.PrgBarSync.Minimum = 0
                ' The bar advances once per item, so it stops at Count, one below Maximum; the
                ' guard in the loop keeps Value from passing Maximum.
                frmSync.PrgBarSync.Maximum = CalItems.Count + 1
                frmSync.PrgBarSync.Value = 0
                frmSync.lblSynStatus.Text = Syncing_Label3

                ' Outlook Items collections are 1-based, hence 1 To Count.
                For i As Integer = 1 To CalItems.Count
                    Threading.Thread.Sleep(0)
                    ' DoEvents lets the progress form repaint during a long export, but it also
                    ' lets other UI events run in the middle of the loop.
                    Application.DoEvents()

                    ' Objects that are not AppointmentItem are logged by type name and skipped
                    ' without being counted.
                    Clndr = TryCast(CalItems(i), Outlook.AppointmentItem)  'Object in Items is Calendar
                    If Clndr Is Nothing Then
                        LogTheMessage("Type found in Calendar: " & TypeName(CalItems(i)))
                    Else
                        ' Not binds tighter than And, and And tighter than Or, so this reads
                        ' ClndrPrivate Or (Not ClndrPrivate And Sensitivity = 0): with
                        ' ClndrPrivate False, only olNormal items are exported.
                        If ClndrPrivate Or Not ClndrPrivate And Clndr.Sensitivity = 0 Then
                            ' Appointments starting before ClndrSyncDate are skipped silently and
                            ' do not count toward either total.
                            If Clndr.Start >= ClndrSyncDate Then

                                sBegDate = Format(Clndr.Start, "yyyy")
                                sEndDate = Format(Clndr.End, "yyyy")

                                'only sync appointments with reasonable dates
                                'wrong dates would crash the sync
                                If sBegDate > "1900" And sBegDate < "2100" And sEndDate > "1900" And sEndDate < "2100" Then
                                    'only sync appointments with subjects
                                    'appointments subject are needed for vtiger (name-field)
                                    If Not Clndr.Subject = "" Then
                                        'calendar items
                                        childnode = xDoc.CreateElement("calendaritems")
                                        xNdTerm.AppendChild(childnode)

                                        ' The entryid attribute is the key that bUpdateOlClndr and
                                        ' bDelOlClndr later pass to GetItemFromID.
                                        AddAttribute(childnode, "entryid", Clndr.EntryID)
                                        sBegDate = Format(Clndr.Start, "yyyy-MM-dd HH:mm:ss")
                                        sEndDate = Format(Clndr.End, "yyyy-MM-dd HH:mm:ss")
                                        AddChild(xDoc, childnode, "subject", EncodeUTF8(Clndr.Subject))
                                        AddChild(xDoc, childnode, "startdate", sBegDate)
                                        AddChild(xDoc, childnode, "duedate", sEndDate)
                                        AddChild(xDoc, childnode, "location", EncodeUTF8(Clndr.Location))
                                        AddChild(xDoc, childnode, "description", EncodeUTF8(Clndr.Body))
                                        ' contactname is always written empty.
                                        AddChild(xDoc, childnode, "contactname", "")
                                        AddChild(xDoc, childnode, "category", EncodeUTF8(Clndr.Categories))
                                    Else
                                        lNoDate += 1
                                    End If
                                Else
                                    LogTheMessage(Syncing_Message8 & " " & Clndr.Subject)
                                    lNoSync += 1
                                End If
                            End If
                        End If
                    End If

                    If (frmSync.PrgBarSync.Value < frmSync.PrgBarSync.Maximum) Then _
                        frmSync.PrgBarSync.Value += 1
                Next i

                'Close ProgressBar
                frmSync.Close()

                'Messages
                If lNoDate <> 0 Then
                    ' The totals are shown once after the loop, one dialog per nonzero counter,
                    ' not once per skipped item.
                    sMsgDlg(CStr(lNoDate) + " " + Syncing_Message2, vbOKOnly)
                End If
                If lNoSync <> 0 Then
                    sMsgDlg(CStr(lNoSync) + " " + Syncing_Message3, vbOKOnly)
                End If
            End If
            ' A success always yields at least the root element, so the "" returned by the Catch
            ' block means only failure.
            Return (xDoc.OuterXml)   'return calendardetails as XML string
        Catch ex As Exception
            ' An exception with an empty Message is swallowed without dialog or log but still
            ' returns "".
            If Not frmSync Is Nothing Then frmSync.Close()
            If ex.Message <> "" Then
                sMsgDlg("sGetOlCalendars - " & ex.Message, vbOKOnly)
                LogTheMessage("sGetOlCalendars - " & ex.Message)
            End If
            Return ""
        End Try

    End Function

    Public Function sGetvTigerCalendars() As String

        Try
            ' Passes the global gsVtUserId to svTigerSoGetClndr and returns its string unchanged.
            Dim sAllCalendar As String = svTigerSoGetClndr(gsVtUserId)
            Return sAllCalendar
        Catch ex As Exception
            ' Reads the VB Err object, which the Catch fills, rather than ex.Message; a blank
            ' description suppresses the report.
            If Err.Description <> "" Then
                sMsgDlg("sGetvTigerCalendars " & Err.Description, vbOKOnly)
                LogTheMessage("sGetvTigerCalendars - " & Err.Description)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the new item's EntryID, or "" when dates are inverted or any step throws; the node
    ''' must contain startdate, duedate, subject, location and description, since a missing one
    ''' throws and ends in the Catch.
    ''' </summary>
    Public Function sCreateOlClndr(ByVal oXMLVtElement As System.Xml.XmlElement) As String
        Try
            Dim oOlClndr As Outlook.AppointmentItem

            'Create new appointment

            If gsClndrSyncFolderId <> "" Then
                'Create in defined folder
                oOlClndr = oOlApp.GetNamespace("MAPI").GetFolderFromID(gsClndrSyncFolderId).Items.Add("IPM.Appointment")  'New item created, yet unsaved

            Else
                'Create in default Calendar folder
                oOlClndr = oOlApp.GetNamespace("MAPI").GetDefaultFolder( _
                        Outlook.OlDefaultFolders.olFolderCalendar).Items.Add("IPM.Appointment")
            End If
            ' Dates are parsed with de-DE rules, so "05.03.2024 14:00" means 5 March, and an
            ' unparseable value goes to the Catch and returns "".
            Dim sBeginDate As DateTime = DateTime.Parse(DecodeUTF8(oXMLVtElement.SelectSingleNode("startdate").InnerText), New System.Globalization.CultureInfo("de-de"))
            Dim sEndDate As DateTime = DateTime.Parse(DecodeUTF8(oXMLVtElement.SelectSingleNode("duedate").InnerText), New System.Globalization.CultureInfo("de-de"))

            ' Equal start and end is accepted. If the end is earlier, nothing is saved, the
            ' subject is logged, and ClndrSEDate is set for the caller to see.
            If sBeginDate <= sEndDate Then

                'Assign properties from vtiger node and save it.
                oOlClndr.Subject = DecodeUTF8(oXMLVtElement.SelectSingleNode("subject").InnerText)
                oOlClndr.Start = sBeginDate
                oOlClndr.End = sEndDate
                oOlClndr.Location = DecodeUTF8(oXMLVtElement.SelectSingleNode("location").InnerText)
                oOlClndr.Body = DecodeUTF8(oXMLVtElement.SelectSingleNode("description").InnerText)
                ' category is the only optional field, so it is checked for Nothing; unlike the
                ' other fields it is stored without DecodeUTF8.
                If Not oXMLVtElement.SelectSingleNode("category") Is Nothing Then
                    If oXMLVtElement.SelectSingleNode("category").InnerText <> "" Then
                        oOlClndr.Categories = oXMLVtElement.SelectSingleNode("category").InnerText
                    End If
                End If
                ' Saving must come before reading EntryID, because a new Outlook item gets its
                ' EntryID only when it is saved.
                oOlClndr.Save()

                Return oOlClndr.EntryID

            Else
                LogTheMessage(Syncing_Message9 & " " & DecodeUTF8(oXMLVtElement.SelectSingleNode("subject").InnerText))
                ClndrSEDate = True
                Return ""
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                sMsgDlg("sCreateOlClndr - " & ex.Message, vbOKOnly)
                LogTheMessage("sCreateOlClndr - " & ex.Message)
            End If
            Return ""
        End Try
    End Function


    Public Function bUpdateOlClndr(ByVal node As System.Xml.XmlElement) As Boolean
        'Called from XMLProcessInstruction
        Dim oOlClndr As Outlook.AppointmentItem
        Dim sClndrId As String

        Try
            ' GetAttribute gives "" when entryid is missing; GetItemFromID then fails and the
            ' method returns False.
            sClndrId = node.GetAttribute("entryid")
            oOlClndr = oOlApp.GetNamespace("MAPI").GetItemFromID(sClndrId)
            oOlClndr.Subject = DecodeUTF8(node.SelectSingleNode("subject").InnerText)
            ' Unlike sCreateOlClndr, there is no start-before-end check here; both dates use the
            ' same de-DE parsing.
            oOlClndr.Start = DateTime.Parse(DecodeUTF8(node.SelectSingleNode("startdate").InnerText), New System.Globalization.CultureInfo("de-de"))
            oOlClndr.End = DateTime.Parse(DecodeUTF8(node.SelectSingleNode("duedate").InnerText), New System.Globalization.CultureInfo("de-de"))
            oOlClndr.Location = DecodeUTF8(node.SelectSingleNode("location").InnerText)
            oOlClndr.Body = DecodeUTF8(node.SelectSingleNode("description").InnerText)
            If Not node.SelectSingleNode("category") Is Nothing Then
                If node.SelectSingleNode("category").InnerText <> "" Then
                    oOlClndr.Categories = node.SelectSingleNode("category").InnerText
                End If
            End If
            oOlClndr.Save()
            Return True
        Catch ex As Exception
            If ex.Message <> "" Then
                sMsgDlg("bUpdateOlClndr - " & ex.Message, vbOKOnly)
                LogTheMessage("bUpdateOlClndr - " & ex.Message)
            End If
            Return False
        End Try


    End Function

    Public Function bDelOlClndr(ByVal node As System.Xml.XmlElement) As Boolean
        'Called from XMLProcessInstruction when appointment is deleted in vTiger

        Dim sClndrId As String

        Try
            sClndrId = node.GetAttribute("entryid")
            ' Looks up the item by entryid, casts it to AppointmentItem and deletes it; a missing
            ' item or a non-appointment item throws and the method returns False.
            CType(oOlApp.GetNamespace("MAPI").GetItemFromID(sClndrId), Outlook.AppointmentItem).Delete()
            Return True

        Catch ex As Exception

            If ex.Message <> "" Then
                sMsgDlg("bDelOlClndr " & ex.Message, vbOKOnly)
                LogTheMessage("bDelOlClndr - " & ex.Message)
            End If
            Return False
        End Try
    End Function

End Module
