Friend Class frmSyncStatus
    Inherits System.Windows.Forms.Form

    Dim mappingFile As New System.Xml.XmlDocument
    Dim olFile As New System.Xml.XmlDocument
    Dim vtFile As New System.Xml.XmlDocument

    Dim nodename1 As String = ""
    Dim nodename2 As String = ""

    Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click
        Try
            ' The dialog is closed before the sync starts, so the status window is gone while the
            ' progress windows run. Do_Sync still reads this instance's fields (mappingFile,
            ' olFile, vtFile, nodename1, nodename2) after Close.
            Me.Close()

            ' Do_Sync relies on nodename1, nodename2 and the three documents that new_SyncMain
            ' filled during Load.
            Do_Sync(gsSyncModule)
        Catch ex As Exception
            sMsgDlg("frmSyncStatus cmdAccept_Click - " & ex.Message, 0)
            LogTheMessage("frmSyncStatus cmdAccept_Click - " & ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdViewDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewDetails.Click
        Dim frmSyncD As New frmSyncDetails

        ' The details dialog receives the same mappingFile instance that the counts below are read
        ' from.
        frmSyncD.GivebyRef(mappingFile)

        frmSyncD.ShowDialog()

        ' The counts are read again from mappingFile after the details dialog closes, so the
        ' labels show whatever state the mapping entries are in now.
        sGetStatus()

    End Sub

    Private Sub sGetStatus()
        Dim strZohoStatus As String
        Dim strOlStatus As String

        Try
            ' strZohoStatus holds the Outlook-side counts (OLStatus) and goes to lblZohoStatus.
            ' strOlStatus holds the CRM-side counts (VTStatus) and goes to lblOlStatus.
            strZohoStatus = sGetSyncStatusOl()
            strOlStatus = sGetSyncStatusVt()

            'vTiger
            If gsSyncModule = "CONTACTSYNC" Then
                lblVtiger.Text = SyncSts_Label1
                lblOutlook.Text = SyncSts_Label5
            ElseIf gsSyncModule = "TASKSYNC" Then
                lblVtiger.Text = SyncSts_Label2
                lblOutlook.Text = SyncSts_Label6
            ElseIf gsSyncModule = "CALENDARSYNC" Then
                lblVtiger.Text = SyncSts_Label3
                lblOutlook.Text = SyncSts_Label7
            End If

            ' An empty string means nothing is pending on that side, or that counting failed. In
            ' both cases the label shows SyncSts_Label4.
            If strZohoStatus <> "" Then
                lblZohoStatus.Text = strZohoStatus
            Else
                lblZohoStatus.Text = SyncSts_Label4
            End If

            If strOlStatus <> "" Then
                lblOlStatus.Text = strOlStatus
            Else
                lblOlStatus.Text = SyncSts_Label4
            End If

            ' This only ever enables the buttons. Nothing in this form disables them.
            If strZohoStatus <> "" Or strOlStatus <> "" Then
                cmdViewDetails.Enabled = True
                cmdAccept.Enabled = True
            End If
        Catch ex As Exception
            sMsgDlg("frmSyncStatus sGetStatus - " & ex.Message, 0)
            LogTheMessage("frmSyncStatus sGetStatus - " & ex.Message)
        End Try

    End Sub


    Private Sub frmSyncStatus_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sLanguage As String

        Try
            sLanguage = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")

            ' Only these two language codes switch the banner and the icon. Every other value
            ' keeps the designer images.
            If sLanguage = "zh_si" Or sLanguage = "zh_tr" Then
                Me.PictureBox1.Image = My.Resources.banner_492x55c
                Me.Icon = My.Resources.crm_nowC
            End If

            cmdViewDetails.Text = SyncSts_Button1
            cmdAccept.Text = SyncSts_Button2
            cmdCancel.Text = SyncSts_Button3

            Me.Text = Frm_SyncS

            ' If the comparison fails or the CRM list comes back empty, the form closes from
            ' inside Load and no counts are shown.
            If new_SyncMain(gsSyncModule) Then
                sGetStatus()
            Else
                Me.Close()
            End If
        Catch ex As Exception
            sMsgDlg("frmSyncStatus_Load - " & ex.Message, 0)
            LogTheMessage("frmSyncStatus_Load - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the mapping state for one module. It loads both item lists, merges new items into
    ''' mappingFile, flags changed fields as Mod and flags vanished synced items as Del. It returns
    ''' False on an empty CRM list or on any exception.
    ''' </summary>
    Private Function new_SyncMain(ByVal sSyncModule As String) As Boolean
        Dim strVtItems As String
        Dim attr2Find As String
        Dim mapNode As Xml.XmlElement
        Dim fragNode As XML.XmlDocumentFragment

        Dim iTotal As Integer
        Dim form_Sync As frmSync

        Try
            ' Sleep(0) only gives up the rest of the current time slice and does not wait.
            System.Threading.Thread.Sleep(0)
            Select Case sSyncModule
                Case "CONTACTSYNC"
                    ' Only the CRM result is checked for an empty string. An empty Outlook string
                    ' makes LoadXml throw, and the catch returns False.
                    olFile.LoadXml(sGetOlContacts()) 'Gets all Outlook contacts in current folder
                    strVtItems = sGetvTigerContacts()
                    If strVtItems <> "" Then
                        vtFile.LoadXml(strVtItems) 'Gets all vTiger contacts
                    Else
                        Return False
                    End If
                    ' nodename1 names the section under the mapping root, and nodename2 names one
                    ' item element in that section. Both must be set before any query below and
                    ' before Do_Sync runs.
                    nodename1 = "Contact"
                    nodename2 = "contactitems"

                Case "TASKSYNC"
                    olFile.LoadXml(sGetOlTasks()) 'Gets all Outlook tasks in current folder
                    strVtItems = sGetvTigerTasks()
                    If strVtItems <> "" Then
                        vtFile.LoadXml(strVtItems) 'Gets all vTiger tasks
                    Else
                        Return False
                    End If
                    nodename1 = "Task"
                    nodename2 = "taskitems"

                Case "CALENDARSYNC"
                    olFile.LoadXml(sGetOlCalendars()) 'Gets all Outlook calendar entries in current folder
                    strVtItems = sGetvTigerCalendars()
                    If strVtItems <> "" Then
                        vtFile.LoadXml(strVtItems) 'Gets all vTiger calendar entries
                    Else
                        Return False
                    End If
                    nodename1 = "Calendar"
                    nodename2 = "calendaritems"
            End Select

            ' With no stored file, a skeleton with all three empty sections is used. Every item of
            ' this run then becomes New.
            If My.Computer.FileSystem.FileExists(pref_path & "\mapolcrm.xml") Then
                mappingFile.Load(pref_path & "\mapolcrm.xml")
            Else
                mappingFile.LoadXml("<Mapping><Contact></Contact><Task></Task><Calendar></Calendar></Mapping>")
            End If

            ' This counts every child node, including items that are skipped by date later. The
            ' bar may therefore stop short of Maximum. When the section is empty, the loop body
            ' never runs, so the percentage below never divides by zero.
            iTotal = olFile.FirstChild.SelectSingleNode(nodename1).ChildNodes.Count

            form_Sync = New frmSync
            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = "Retrieving Outlook Status..."

            form_Sync.Show()
            For Each outItem As Xml.XmlElement In olFile.FirstChild.SelectSingleNode(nodename1)
                'Only process new items that should be synced. Since we are retrieving ALL items, there is a possibility that users
                ' have unsynced items that were created before the default Sync Date - these items should not be touched.
                If Not outItem.SelectSingleNode("startdate") Is Nothing Then
                    ' The date is read in German format, day before month. "05.03.2021" is read as
                    ' 5 March 2021. A text that does not parse throws, and the whole comparison
                    ' returns False. Skipped items also jump past the bar increment.
                    If (Date.Parse(outItem.SelectSingleNode("startdate").InnerText, New System.Globalization.CultureInfo("de-de"))) < ClndrSyncDate Then
                        GoTo SkipItem
                    End If
                End If
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                ' Shows the position of the item about to be processed. With Value 2 and iTotal 8,
                ' (2+1)/8 = 0.375 is shown as 37.50%.
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                ' The id goes into an XPath string literal in single quotes, so it must not itself
                ' contain a single quote. A missing attribute gives "''", which matches only
                ' entries with an empty entryid.
                attr2Find = "'" & outItem.GetAttribute("entryid") & "'"

                'Check if entryid is already in Mapping XML
                mapNode = mappingFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(nodename2 & "[@entryid=" & attr2Find & "]")

                'If the record doesn't exist, add new
                If mapNode Is Nothing Then
                    ' The status is set on the olFile item before copying, so both the copy and
                    ' the olFile item carry OLStatus="New".
                    outItem.SetAttribute("OLStatus", "New")
                    fragNode = mappingFile.CreateDocumentFragment()
                    ' An element from olFile cannot be appended to mappingFile directly because it
                    ' belongs to another XmlDocument. Reparsing its markup into a fragment creates
                    ' nodes owned by mappingFile.
                    fragNode.InnerXml = outItem.OuterXml
                    mappingFile.FirstChild.SelectSingleNode(nodename1).AppendChild(fragNode)
                Else
                    'Check for changes in Outlook items. Only check for changes in fields that are mapped
                    ' due to incompatibilities between vTiger and Outlook logic. These are the changes we are looking for:
                    ' (1) A field that was a null in Outlook is now a value in vTiger. CRM takes preference.
                    ' (2) A field was changed in Outlook. Any changes must not be overwritten without warning.

                    For Each elrow As xml.xmlelement In outItem
                        ' Only fields that already exist in the mapping entry are compared. Fields
                        ' present only in the Outlook item are ignored. One differing field is
                        ' enough to flag the whole entry as Mod.
                        If Not mapNode.SelectSingleNode(elrow.Name) Is Nothing Then
                            If elrow.InnerText <> mapNode.SelectSingleNode(elrow.Name).InnerText Then
                                mapNode.SetAttribute("OLStatus", "Mod")

                                If DebugActive Then LogDebug("vTiger id: " & attr2Find & " change " & elrow.Name & ": " & elrow.InnerText & " <-> " & mapNode.SelectSingleNode(elrow.Name).InnerText)
                            End If
                        End If
                    Next
                End If
                ' The bar moves only for items that were actually compared, not for those skipped
                ' by date.
                form_Sync.PrgBarSync.Value += 1
SkipItem:
            Next

            form_Sync.Hide()

            ' Same pass for the CRM list, matched on crmid instead of entryid and flagged through
            ' VTStatus.
            iTotal = vtFile.FirstChild.SelectSingleNode(nodename1).ChildNodes.Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = "Retrieving vTiger Status..."

            form_Sync.Show()
            'Check for changes in vTiger items. Only check for changes in fields that are mapped
            ' due to incompatibilities between vTiger and Outlook logic. These are the changes we are looking for:
            ' (1) A field that was a null in Outlook is now a value in vTiger. CRM takes preference.
            ' (2) A field was changed in Outlook. Any changes must not be overwritten without warning.
            For Each crmitem As Xml.XmlElement In vtFile.FirstChild.SelectSingleNode(nodename1)

                'Only process new items that should be synced. Since we are retrieving ALL items, there is a possibility that users
                ' have unsynced items that were created before the default Sync Date - these items should not be touched.
                If Not crmitem.SelectSingleNode("startdate") Is Nothing Then
                    If (Date.Parse(crmitem.SelectSingleNode("startdate").InnerText, New System.Globalization.CultureInfo("de-de"))) < ClndrSyncDate Then
                        GoTo SkipItem2
                    End If
                End If
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                attr2Find = "'" & crmitem.GetAttribute("crmid") & "'"

                'Check if crmid is already in Mapping XML
                mapNode = mappingFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(nodename2 & "[@crmid=" & attr2Find & "]")

                'If the record doesn't exist, add new
                If mapNode Is Nothing Then
                    ' A CRM item with no mapping entry for its crmid gets its own new entry, even
                    ' when an Outlook item has the same content.
                    crmitem.SetAttribute("VTStatus", "New")
                    fragNode = mappingFile.CreateDocumentFragment()
                    fragNode.InnerXml = crmitem.OuterXml
                    mappingFile.FirstChild.SelectSingleNode(nodename1).AppendChild(fragNode)
                Else
                    'Check for changes in vTiger items. Only check for changes in fields that are mapped
                    For Each elrow As xml.xmlelement In crmitem
                        If Not mapNode.SelectSingleNode(elrow.Name) Is Nothing Then
                            If elrow.InnerText <> mapNode.SelectSingleNode(elrow.Name).InnerText Then
                                ' A blank CRM category never counts as a change, so an emptied
                                ' dropdown does not flag the entry.
                                If elrow.Name = "category" And elrow.InnerText = "" Then
                                    'Skip to next row since vTiger allows blank values for a DropDown
                                Else
                                    mapNode.SetAttribute("VTStatus", "Mod")

                                    If DebugActive Then LogDebug("vTiger id: " & attr2Find & " change " & elrow.Name & ": " & elrow.InnerText & " <-> " & mapNode.SelectSingleNode(elrow.Name).InnerText)
                                End If
                            End If
                        End If
                    Next
                End If
                form_Sync.PrgBarSync.Value += 1
SkipItem2:
            Next

            form_Sync.Hide()

            'Right now we are going to assume that managing 'deleted items' will take more time
            ' because we have to iterate through both the Outlook and vTiger lists
            ' to see if a record was deleted
            'Instead, we know that that items that have both crmid and entryid are
            ' 'sync-ed' records that were sync-ed at some point. These records should exist in both Outlook and vTiger.

            'Looks like we have to make another loop to check for deleted items
            Dim delOl As Integer = 0
            Dim delVt As Integer = 0

            ' In XPath, @X!='New' is false when the attribute is absent. Entries missing OLStatus
            ' or VTStatus are therefore never checked for deletion. Entries already marked New or
            ' Del on either side are left out as well.
            iTotal = mappingFile.FirstChild.SelectSingleNode(nodename1).SelectNodes(nodename2 & "[(@OLStatus!='New' and @VTStatus!='New') and (@OLStatus!='Del' and @VTStatus!='Del')]").Count


            ' Same query as iTotal, so Maximum and iTotal always match here.
            form_Sync.PrgBarSync.Maximum = mappingFile.FirstChild.SelectSingleNode(nodename1).SelectNodes(nodename2 & "[(@OLStatus!='New' and @VTStatus!='New') and (@OLStatus!='Del' and @VTStatus!='Del')]").Count
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = "Checking for deleted items..."
            form_Sync.Show()

            'Loop through all elements in list where OL or VT status != New (and neither is alreay deleted)
            ' These items were synced, else they would be New
            ' So any item that no longer exists in one or the other should be marked as Deleted
            For Each mapNode In mappingFile.FirstChild.SelectSingleNode(nodename1).SelectNodes(nodename2 & "[(@OLStatus!='New' and @VTStatus!='New') and (@OLStatus!='Del' and @VTStatus!='Del')]")
                'Only process new items that should be synced. Since we are retrieving ALL items, there is a possibility that users
                ' have unsynced items that were created before the default Sync Date - these items should not be touched.
                If Not mapNode.SelectSingleNode("startdate") Is Nothing Then
                    ' Entries whose mapped startdate is before ClndrSyncDate are never marked
                    ' deleted, even when they are gone from both lists.
                    If (Date.Parse(mapNode.SelectSingleNode("startdate").InnerText, New System.Globalization.CultureInfo("de-de"))) < ClndrSyncDate Then
                        GoTo SkipItem3
                    End If
                End If
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Dim crmid2Find As String
                Dim olid2Find As String
                Dim nodMappingOL As xml.xmlelement
                Dim nodMappingVT As xml.xmlelement
                Dim strOLNode As String
                Dim strVTNode As String

                ' GetAttribute returns an empty string for a missing id, giving "''". The check
                ' below then excludes the entry.
                olid2Find = "'" & mapNode.GetAttribute("entryid") & "'"
                crmid2Find = "'" & mapNode.GetAttribute("crmid") & "'"
                strOLNode = nodename2 & "[@entryid=" & olid2Find & "]"
                strVTNode = nodename2 & "[@crmid=" & crmid2Find & "]"

                ' Lookups run against the full olFile and vtFile lists, including items the date
                ' filter skipped above.
                nodMappingOL = olFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(strOLNode)
                nodMappingVT = vtFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(strVTNode)

                ' Only entries holding both ids are checked. When the item is missing on both
                ' sides, only OLStatus is set to Del because of the ElseIf.
                If olid2Find <> "''" And crmid2Find <> "''" Then
                    If nodMappingOL Is Nothing Then
                        mapNode.SetAttribute("OLStatus", "Del")
                        delOl += 1
                    ElseIf nodMappingVT Is Nothing Then
                        mapNode.SetAttribute("VTStatus", "Del")
                        delVt += 1
                    End If
                End If

                ' The bar does not reach Maximum when entries are skipped by date.
                form_Sync.PrgBarSync.Value += 1

SkipItem3:
            Next

            form_Sync.Close()
            Return True
        Catch ex As Exception
            If Not form_Sync Is Nothing Then form_Sync.Close()
            If ex.Message <> "" Then
                sMsgDlg("new_SyncMain - " & ex.Message, 0)
                LogTheMessage("new_SyncMain - " & ex.Message)
            End If

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies the statuses in mappingFile in a fixed order: Outlook new items into CRM, CRM new
    ''' items into Outlook, deletions on each side, entries modified on both sides, then one-sided
    ''' changes. The order matters, because each pass sets Sync on success and so removes the entry
    ''' from every later query.
    ''' </summary>
    Private Sub Do_Sync(ByVal sSyncModule As String)
        Dim form_Sync As New frmSync
        Try
            Dim strNew As String = ""
            Dim strModVt As String = ""
            Dim strModOl As String = ""
            Dim strDel As String = ""
            Dim strSync As String = ""
            Dim strSkip As String = ""

            Dim nodSync As XML.XmlElement

            Dim iTotal As Integer

            Select Case sSyncModule
                Case "CONTACTSYNC"
                    strNew = Syncing_Label4
                    strModVt = Syncing_Label5
                    strModOl = Syncing_Label6
                    strDel = Syncing_Label13
                    strSync = Syncing_Label14
                    strSkip = Syncing_Label15
                Case "TASKSYNC"
                    strNew = Syncing_Label7
                    strModVt = Syncing_Label8
                    strModOl = Syncing_Label9
                    strDel = Syncing_Label16
                    strSync = Syncing_Label17
                    strSkip = Syncing_Label18
                Case "CALENDARSYNC"
                    strNew = Syncing_Label10
                    strModVt = Syncing_Label11
                    strModOl = Syncing_Label12
                    strDel = Syncing_Label19
                    strSync = Syncing_Label20
                    strSkip = Syncing_Label21
            End Select
            ' nodSync is the section new_SyncMain filled. Do_Sync reads nothing from the stored
            ' file itself.
            nodSync = mappingFile.FirstChild.SelectSingleNode(nodename1)

            ' not(@Skip) is needed because @Skip!='True' is false when the attribute is missing.
            ' Without it, entries that were never marked would be left out.
            iTotal = nodSync.SelectNodes(nodename2 & "[@OLStatus='New' and (@Skip!='True' or not(@Skip))]").Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = strDel

            form_Sync.Show()

            For Each elrow As XML.XmlElement In nodSync.SelectNodes(nodename2 & "[@OLStatus='New' and (@Skip!='True' or not(@Skip))]")
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Dim sCRMID As String = ""
                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        sCRMID = sVtSoNewContacts(gsVtUserId, elrow)
                    Case "TASKSYNC"
                        sCRMID = sVtSoNewTasks(gsVtUserId, elrow)
                    Case "CALENDARSYNC"
                        sCRMID = sVtSoNewClndr(gsVtUserId, elrow)
                    Case Else
                End Select
                ' An empty id leaves the entry at New without a crmid, so the next run tries to
                ' create it again.
                If sCRMID <> "" Then
                    elrow.SetAttribute("crmid", sCRMID)
                    ' Once the entry is Sync, the later Mod and Del queries no longer pick it up
                    ' in this run.
                    elrow.SetAttribute("OLStatus", "Sync") ' To speed up processing, set the statuses
                    elrow.SetAttribute("VTStatus", "Sync") ' to Sync immediately so that these records will not
                    'be processed again if code is run a second time due to error.
                End If
                form_Sync.PrgBarSync.Value += 1
            Next
            form_Sync.Hide()

            iTotal = nodSync.SelectNodes(nodename2 & "[@VTStatus='New' and (@Skip!='True' or not(@Skip))]").Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = strNew

            form_Sync.Show()
            For Each elrowol As XML.XmlElement In nodSync.SelectNodes(nodename2 & "[@VTStatus='New' and (@Skip!='True' or not(@Skip))]")
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Dim sOLID As String = ""
                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        sOLID = sCreateOlContacts(elrowol)
                    Case "TASKSYNC"
                        sOLID = sCreateOlTasks(elrowol)
                    Case "CALENDARSYNC"
                        sOLID = sCreateOlClndr(elrowol)
                    Case Else
                End Select
                ' Same rule as above. An empty id keeps the entry at VTStatus New for the next
                ' run.
                If sOLID <> "" Then
                    elrowol.SetAttribute("entryid", sOLID)
                    elrowol.SetAttribute("OLStatus", "Sync") ' To speed up processing, set the statuses
                    elrowol.SetAttribute("VTStatus", "Sync") ' to Sync immediately so that these records will not
                    'be processed again if code is run a second time due to error.
                End If
                form_Sync.PrgBarSync.Value += 1
            Next
            form_Sync.Hide()

            'Delete 'Deleted' OL records
            iTotal = nodSync.SelectNodes(nodename2 & "[@OLStatus='Del' and (@Skip!='True' or not(@Skip))]").Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = strSkip

            form_Sync.Show()
            For Each elrow As XML.XmlElement In nodSync.SelectNodes(nodename2 & "[@OLStatus='Del' and (@Skip!='True' or not(@Skip))]")
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        bVtSoDeleteContacts(gsVtUserId, elrow)
                    Case "TASKSYNC"
                        bVtSoDeleteTasks(gsVtUserId, elrow)
                    Case "CALENDARSYNC"
                        bVtSoDeleteClndr(gsVtUserId, elrow)
                End Select

                ' The mapping entry is removed whatever the delete call returns, so it is not
                ' retried on a later run.
                nodSync.RemoveChild(elrow)
                form_Sync.PrgBarSync.Value += 1
            Next
            form_Sync.Hide()

            'Delete 'Deleted' vT records
            iTotal = nodSync.SelectNodes(nodename2 & "[@VTStatus='Del' and (@Skip!='True' or not(@Skip))]").Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = strModOl

            form_Sync.Show()
            For Each elrowol As XML.XmlElement In nodSync.SelectNodes(nodename2 & "[@VTStatus='Del' and (@Skip!='True' or not(@Skip))]")
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        bDelOlContacts(elrowol)
                    Case "TASKSYNC"
                        bDelOlTasks(elrowol)
                    Case "CALENDARSYNC"
                        bDelOlClndr(elrowol)
                End Select

                ' The same rule applies here: the entry is dropped regardless of whether the
                ' Outlook delete succeeded.
                nodSync.RemoveChild(elrowol)
                form_Sync.PrgBarSync.Value += 1
            Next
            form_Sync.Hide()

            'For each item with status Mod in both directions, process any conflicts and if none,
            ' update both Outlook and vTiger
            For Each elrowol As Xml.XmlElement In nodSync.SelectNodes(nodename2 & "[@OLStatus='Mod' and @VTStatus='Mod' and (@Skip!='True' or not(@Skip))]")
                Dim sCRMID2Update As String
                Dim sOLID2Update As String
                Dim nodOl As Xml.XmlElement
                Dim nodVt As Xml.XmlElement

                sCRMID2Update = elrowol.GetAttribute("crmid")
                sOLID2Update = elrowol.GetAttribute("entryid")

                nodOl = olFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(nodename2 & "[@entryid='" & sOLID2Update & "']")
                nodVt = vtFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(nodename2 & "[@crmid='" & sCRMID2Update & "']")

                ' 0 asks the user, 1 takes the Outlook item, and 2 takes the CRM item. Any other
                ' value keeps the mapping entry's current fields.
                If gsNtfyConflict = 0 Then
                    'Check for conflicts and populate mappingfile if needed
                    Dim frmConf As New frmConflict
                    ' The dialog is shown only when bPopulateConflict returns True. Otherwise the
                    ' entry keeps its current fields.
                    If frmConf.bPopulateConflict(nodOl, nodVt, sSyncModule) Then
                        frmConf.ShowDialog()

                        ' Replacing InnerXml swaps only child elements. The entry's own attributes
                        ' (crmid, entryid, statuses) stay as they are.
                        elrowol.innerxml = frmConf.mergedNode.InnerXml
                    End If
                ElseIf gsNtfyConflict = 1 Then
                    elrowol.innerxml = nodOl.innerxml
                ElseIf gsNtfyConflict = 2 Then
                    elrowol.innerxml = nodVt.innerxml
                End If

                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        'When updating, if an error occured, correct statuses will not be set and records will be processed again on rerun, if required
                        If sVtSoUpdateContacts(elrowol) And bUpdateOlContacts(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                    Case "TASKSYNC"
                        If sVtSoUpdateTasks(elrowol) And bUpdateOlTasks(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                    Case "CALENDARSYNC"
                        If sVtSoUpdateClndr(elrowol) And bUpdateOlClndr(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                End Select
            Next

            'Update all 'Modified' OL records into vTiger
            iTotal = nodSync.SelectNodes(nodename2 & "[@OLStatus='Mod' and (@Skip!='True' or not(@Skip))]").Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = strSync

            form_Sync.Show()
            For Each elrowol As XML.XmlElement In nodSync.SelectNodes(nodename2 & "[@OLStatus='Mod' and (@Skip!='True' or not(@Skip))]")
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Dim sCRMID2Update As String
                Dim sOLID2Update As String

                Dim mapNode As Xml.XmlElement
                sCRMID2Update = elrowol.GetAttribute("crmid")
                sOLID2Update = elrowol.GetAttribute("entryid")

                'Get the updated Outlook node
                mapNode = olFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(nodename2 & "[@entryid='" & sOLID2Update & "']")

                ' The crmid is set on the olFile node. The InnerXml copy below carries only child
                ' elements, so elrowol keeps its own attributes.
                mapNode.SetAttribute("crmid", sCRMID2Update)

                'update vtiger item node with Outlook Data (which was copied from mapping file but includes some possibly modified items)
                elrowol.innerxml = mapNode.innerxml

                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        ' Only the CRM side is updated here. The Outlook data already matches
                        ' because it is the source.
                        If sVtSoUpdateContacts(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                    Case "TASKSYNC"
                        If sVtSoUpdateTasks(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                    Case "CALENDARSYNC"
                        If sVtSoUpdateClndr(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                End Select
                form_Sync.PrgBarSync.Value += 1
            Next
            form_Sync.Hide()

            'Update all 'Modified' vT records into Outlook
            iTotal = nodSync.SelectNodes(nodename2 & "[@VTStatus='Mod' and (@Skip!='True' or not(@Skip))]").Count

            form_Sync.PrgBarSync.Maximum = iTotal
            form_Sync.PrgBarSync.Value = 0
            form_Sync.lblSynStatus.Text = strModVt

            form_Sync.Show()
            For Each elrowol As XML.XmlElement In nodSync.SelectNodes(nodename2 & "[@VTStatus='Mod' and (@Skip!='True' or not(@Skip))]")
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()
                form_Sync.Text = FormatPercent((form_Sync.PrgBarSync.Value + 1) / iTotal)

                Dim sCRMID2Update As String
                Dim sOLID2Update As String

                Dim mapNode As Xml.XmlElement
                sCRMID2Update = elrowol.GetAttribute("crmid")
                sOLID2Update = elrowol.GetAttribute("entryid")

                'Get the updated vTiger node
                mapNode = vtFile.FirstChild.SelectSingleNode(nodename1).SelectSingleNode(nodename2 & "[@crmid='" & sCRMID2Update & "']")

                'want to preserve Outlook entryid, so can't do elrowol.outerxml or elrowol.innerxml = elrowVT.outerxml
                mapNode.SetAttribute("entryid", sOLID2Update)

                ' The entry takes the CRM fields, so later comparisons against the Outlook item
                ' use these values.
                elrowol.innerxml = mapNode.innerxml

                Select Case sSyncModule
                    Case "CONTACTSYNC"
                        If bUpdateOlContacts(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                    Case "TASKSYNC"
                        If bUpdateOlTasks(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                    Case "CALENDARSYNC"
                        If bUpdateOlClndr(elrowol) Then
                            elrowol.SetAttribute("OLStatus", "Sync")
                            elrowol.SetAttribute("VTStatus", "Sync")
                        End If
                End Select
                form_Sync.PrgBarSync.Value += 1
            Next
            form_Sync.Close()
        Catch ex As Exception
            form_Sync.Close()
            sMsgDlg("Do_Sync - " & ex.Message, 0)
            LogTheMessage("Do_Sync - " & ex.Message)
        End Try

        ' The file is saved once every pass has finished, or once one has failed, so the ids and
        ' Sync marks set so far are kept and those items are not created again.
        mappingFile.Save(pref_path & "\mapolcrm.xml")
    End Sub

    ''' <summary>
    ''' Builds the Outlook-side summary from OLStatus, one line per non-zero count. For 3 New and 1
    ''' Del it returns "- 3 " &amp; SyncSts_Label8 &amp; vbCrLf &amp; "- 1 " &amp; SyncSts_Label14
    ''' &amp; vbCrLf. It returns "" when all counts are zero or on error.
    ''' </summary>
    Private Function sGetSyncStatusOl() As String
        Dim nNew As Short
        Dim nMod As Short
        Dim nDel As Short

        Dim strNew As String = ""
        Dim strModOl As String = ""
        Dim strDel As String = ""
        Dim strNodeName As String = ""
        Dim strNodeName2 As String = ""

        Try
            If gsSyncModule = "CONTACTSYNC" Then
                strNodeName = "Contact"
                strNodeName2 = "contactitems"
            ElseIf gsSyncModule = "TASKSYNC" Then
                strNodeName = "Task"
                strNodeName2 = "taskitems"
            ElseIf gsSyncModule = "CALENDARSYNC" Then
                strNodeName = "Calendar"
                strNodeName2 = "calendaritems"
            End If

            'Count all 'New' records in XML
            nNew = mappingFile.FirstChild.SelectSingleNode(strNodeName).SelectNodes(strNodeName2 & "[@OLStatus='New' and (@Skip!='True' or not(@Skip))]").Count

            If nNew > 0 Then
                If gsSyncModule = "CONTACTSYNC" Then
                    strNew = "- " & nNew & " " & SyncSts_Label8 & vbCrLf
                ElseIf gsSyncModule = "TASKSYNC" Then
                    strNew = "- " & nNew & " " & SyncSts_Label9 & vbCrLf
                ElseIf gsSyncModule = "CALENDARSYNC" Then
                    strNew = "- " & nNew & " " & SyncSts_Label10 & vbCrLf
                End If
            End If

            'Count all 'Mod' records in XML
            nMod = mappingFile.FirstChild.SelectSingleNode(strNodeName).SelectNodes(strNodeName2 & "[@OLStatus='Mod' and (@Skip!='True' or not(@Skip))]").Count

            If nMod > 0 Then
                If gsSyncModule = "CONTACTSYNC" Then
                    strModOl = "- " & nMod & " " & SyncSts_Label11 & vbCrLf
                ElseIf gsSyncModule = "TASKSYNC" Then
                    strModOl = "- " & nMod & " " & SyncSts_Label12 & vbCrLf
                ElseIf gsSyncModule = "CALENDARSYNC" Then
                    strModOl = "- " & nMod & " " & SyncSts_Label13 & vbCrLf
                End If
            End If

            'Count all 'Del' records in XML
            nDel = mappingFile.FirstChild.SelectSingleNode(strNodeName).SelectNodes(strNodeName2 & "[@OLStatus='Del' and (@Skip!='True' or not(@Skip))]").Count

            If nDel > 0 Then
                If gsSyncModule = "CONTACTSYNC" Then
                    strDel = "- " & nDel & " " & SyncSts_Label14 & vbCrLf
                ElseIf gsSyncModule = "TASKSYNC" Then
                    strDel = "- " & nDel & " " & SyncSts_Label15 & vbCrLf
                ElseIf gsSyncModule = "CALENDARSYNC" Then
                    strDel = "- " & nDel & " " & SyncSts_Label16 & vbCrLf
                End If
            End If
            Return strNew & strModOl & strDel
        Catch ex As Exception
            sMsgDlg("sGetSyncStatusOl - " & Err.Description, 0)
            LogTheMessage("sGetSyncStatusOl - " & Err.Description)

            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Same summary for the CRM side, counted from VTStatus with the same label texts and the same
    ''' Short limit.
    ''' </summary>
    Private Function sGetSyncStatusVt() As String
        Dim nNew As Short
        Dim nMod As Short
        Dim nDel As Short

        Dim strNew As String = ""
        Dim strModVt As String = ""
        Dim strDel As String = ""
        Dim strNodeName As String = ""
        Dim strNodeName2 As String = ""

        Try
            If gsSyncModule = "CONTACTSYNC" Then
                strNodeName = "Contact"
                strNodeName2 = "contactitems"
            ElseIf gsSyncModule = "TASKSYNC" Then
                strNodeName = "Task"
                strNodeName2 = "taskitems"
            ElseIf gsSyncModule = "CALENDARSYNC" Then
                strNodeName = "Calendar"
                strNodeName2 = "calendaritems"
            End If

            'Count all 'New' records in XML
            nNew = mappingFile.FirstChild.SelectSingleNode(strNodeName).SelectNodes(strNodeName2 & "[@VTStatus='New' and (@Skip!='True' or not(@Skip))]").Count

            If nNew > 0 Then
                If gsSyncModule = "CONTACTSYNC" Then
                    strNew = "- " & nNew & " " & SyncSts_Label8 & vbCrLf
                ElseIf gsSyncModule = "TASKSYNC" Then
                    strNew = "- " & nNew & " " & SyncSts_Label9 & vbCrLf
                ElseIf gsSyncModule = "CALENDARSYNC" Then
                    strNew = "- " & nNew & " " & SyncSts_Label10 & vbCrLf
                End If
            End If

            'Count all 'Mod' records in XML
            nMod = mappingFile.FirstChild.SelectSingleNode(strNodeName).SelectNodes(strNodeName2 & "[@VTStatus='Mod' and (@Skip!='True' or not(@Skip))]").Count

            If nMod > 0 Then
                If gsSyncModule = "CONTACTSYNC" Then
                    strModVt = "- " & nMod & " " & SyncSts_Label11 & vbCrLf
                ElseIf gsSyncModule = "TASKSYNC" Then
                    strModVt = "- " & nMod & " " & SyncSts_Label12 & vbCrLf
                ElseIf gsSyncModule = "CALENDARSYNC" Then
                    strModVt = "- " & nMod & " " & SyncSts_Label13 & vbCrLf
                End If
            End If

            'Count all 'Del' records in XML
            nDel = mappingFile.FirstChild.SelectSingleNode(strNodeName).SelectNodes(strNodeName2 & "[@VTStatus='Del' and (@Skip!='True' or not(@Skip))]").Count

            If nDel > 0 Then
                If gsSyncModule = "CONTACTSYNC" Then
                    strDel = "- " & nDel & " " & SyncSts_Label14 & vbCrLf
                ElseIf gsSyncModule = "TASKSYNC" Then
                    strDel = "- " & nDel & " " & SyncSts_Label15 & vbCrLf
                ElseIf gsSyncModule = "CALENDARSYNC" Then
                    strDel = "- " & nDel & " " & SyncSts_Label16 & vbCrLf
                End If
            End If
            ' An empty result means no CRM-side work. The caller uses this to decide between the
            ' counts and SyncSts_Label4.
            Return strNew & strModVt & strDel
        Catch ex As Exception
            sMsgDlg("sGetSyncStatusVt - " & Err.Description, 0)
            LogTheMessage("sGetSyncStatusVt - " & Err.Description)

            Return ""
        End Try

    End Function


    Private Sub frmSyncStatus_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub
End Class
