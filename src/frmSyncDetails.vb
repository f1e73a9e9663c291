' Shows the pending changes recorded in an XML mapping document in two grids and lets the user
' mark single items, or all items of a grid, to be skipped. The caller hands over the document
' through GivebyRef. On Load the grid columns are built for the module named in
' modSync.gsSyncModule, and a BackgroundWorker walks the document's items, sending each changed
' item to the UI thread as a coded progress report that ProgressChanged turns into a grid row.
' Items whose OLStatus changed land in FlxGrdVt, keyed by entryid. Items whose VTStatus changed
' land in FlxGrdOl, keyed by crmid. Clicking a row, or using the bulk buttons once loading has
' finished, toggles that item's Skip attribute in the document and its look in the grid, while
' skippedRows keeps the hidden status text of every skipped row.
Option Strict Off
Option Explicit On
Imports System.Threading

''' <summary>
''' The form depends on Option Strict Off: grid cell values (Object) are assigned to String
''' variables and compared with =, and e.UserState(n) is indexed late-bound without casts.
''' </summary>
Friend Class frmSyncDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one entry per row that is currently skipped in either grid. The key is the row's
    ''' hidden id (crmid for FlxGrdOl, entryid for FlxGrdVt). The value is the Name1 text the row
    ''' showed before the ignore label replaced it. DoOlSelection and DoVtSelection decide which way
    ''' to toggle by whether the key is present.
    ''' </summary>
    Private skippedRows As New Hashtable
    ''' <summary>
    ''' Phase of the Button2 bulk toggle. False means the next click skips every FlxGrdOl row not
    ''' yet ignored. True means it restores every ignored row.
    ''' </summary>
    Private Ol_StatusClicked As Boolean = False
    ''' <summary>
    ''' Phase of the Button3 bulk toggle, with the same meaning for FlxGrdVt.
    ''' </summary>
    Private Vt_StatusClicked As Boolean = False
    ''' <summary>
    ''' Name of the element under the document's first child that holds this module's items, for
    ''' example Contact for CONTACTSYNC. Load sets it before the worker starts.
    ''' </summary>
    Dim sync_type As String
    ''' <summary>
    ''' Element name of a single item, used as the step of the XPath filters in DoOlSelection and
    ''' DoVtSelection.
    ''' </summary>
    Dim sync_name As String

    ''' <summary>
    ''' Shared with the caller. The SetAttribute calls in the toggle methods change this same
    ''' XmlDocument object. Both the worker and the toggle methods read it.
    ''' </summary>
    Dim mappingFile As System.Xml.XmlDocument

    ''' <summary>
    ''' Must be called before the form is shown, because Load starts the worker, which reads
    ''' mappingFile at once. Only the reference is stored, so the caller sees every Skip change made
    ''' here and nothing is saved by this form.
    ''' </summary>
    Public Sub GivebyRef(ByRef map As System.Xml.XmlDocument)
        mappingFile = map
    End Sub

    ''' <summary>
    ''' Requests cancellation, then closes. bPopListView checks CancellationPending once per item,
    ''' so the item already being read can still be reported after the request.
    ''' </summary>
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        BackgroundWorker1.CancelAsync()
        Me.Close()
    End Sub

    Public Sub frmSyncDetails_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Dim sLanguage As String

            ' The form icon is swapped only for the values zh_si and zh_tr. Any other value,
            ' including an empty one, keeps the designer icon.
            sLanguage = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")

            If sLanguage = "zh_si" Or sLanguage = "zh_tr" Then
                Me.Icon = My.Resources.quasarixC
            End If

            Button1.Text = modLang.SyncDtl_Button1
            Button2.Text = modLang.SyncDtl_Button2
            Button3.Text = modLang.SyncDtl_Button3
            Me.Text = modLang.Frm_SyncD


            ' Any module value other than CONTACTSYNC and TASKSYNC falls to Calendar here.
            ' bInitListViews and bPopListView, however, act only on the three named values.
            If modSync.gsSyncModule = "CONTACTSYNC" Then
                sync_type = "Contact"
                sync_name = "contactitems"
            ElseIf modSync.gsSyncModule = "TASKSYNC" Then
                sync_type = "Task"
                sync_name = "taskitems"
            Else
                sync_type = "Calendar"
                sync_name = "calendaritems"
            End If
            ' The bulk buttons stay disabled until RunWorkerCompleted, so they never walk a grid
            ' that is still being filled.
            Button2.Enabled = False
            Button3.Enabled = False

            ' The columns must exist before the worker starts, because ProgressChanged adds rows
            ' as five-value arrays and the toggle methods look cells up by column name.
            Call bInitListViews()
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            ' Failures in the registry read, the language texts or RunWorkerAsync are shown,
            ' logged and close the form. bInitListViews handles its own errors, so they never
            ' reach this handler.
            sMsgDlg("frmSyncDetails_Load - " & ex.Message, 0)
            LogTheMessage("frmSyncDetails_Load - " & ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same five-column layout on both grids: four visible columns, Name1 to Name4,
    ''' where Name1 always receives the action label, plus one hidden id column. FlxGrdOl's hidden
    ''' column is CRMID and FlxGrdVt's is EntryID, matching the attribute each toggle method
    ''' searches by.
    ''' </summary>
    Private Sub bInitListViews()
        Try
            If modSync.gsSyncModule = "CONTACTSYNC" Then

                lblOutlook.Text = modLang.SyncDtl_Label1
                lblVtiger.Text = modLang.SyncDtl_Label2

                FlxGrdOl.Columns.Add("Name1", modLang.SyncDtl_Flx1)
                FlxGrdOl.Columns.Add("Name2", modLang.SyncDtl_Flx2)
                FlxGrdOl.Columns.Add("Name3", modLang.SyncDtl_Flx3)
                FlxGrdOl.Columns.Add("Name4", modLang.SyncDtl_Flx4)
                FlxGrdOl.Columns.Add("CRMID", "CRMID")
                FlxGrdOl.Columns("CRMID").Visible = False

                FlxGrdVt.Columns.Add("Name1", modLang.SyncDtl_Flx1)
                FlxGrdVt.Columns.Add("Name2", modLang.SyncDtl_Flx2)
                FlxGrdVt.Columns.Add("Name3", modLang.SyncDtl_Flx3)
                FlxGrdVt.Columns.Add("Name4", modLang.SyncDtl_Flx4)
                FlxGrdVt.Columns.Add("EntryID", "EntryID")
                FlxGrdVt.Columns("EntryID").Visible = False

            ElseIf modSync.gsSyncModule = "TASKSYNC" Then

                ' Tasks and calendar items share the Flx5 to Flx8 headers. They differ only in the
                ' labels above the grids.
                lblOutlook.Text = modLang.SyncDtl_Label3
                lblVtiger.Text = modLang.SyncDtl_Label4

                FlxGrdOl.Columns.Add("Name1", modLang.SyncDtl_Flx5)
                FlxGrdOl.Columns.Add("Name2", modLang.SyncDtl_Flx6)
                FlxGrdOl.Columns.Add("Name3", modLang.SyncDtl_Flx7)
                FlxGrdOl.Columns.Add("Name4", modLang.SyncDtl_Flx8)
                FlxGrdOl.Columns.Add("CRMID", "CRMID")
                FlxGrdOl.Columns("CRMID").Visible = False

                FlxGrdVt.Columns.Add("Name1", modLang.SyncDtl_Flx5)
                FlxGrdVt.Columns.Add("Name2", modLang.SyncDtl_Flx6)
                FlxGrdVt.Columns.Add("Name3", modLang.SyncDtl_Flx7)
                FlxGrdVt.Columns.Add("Name4", modLang.SyncDtl_Flx8)
                FlxGrdVt.Columns.Add("EntryID", "EntryID")
                FlxGrdVt.Columns("EntryID").Visible = False

            ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then

                lblOutlook.Text = modLang.SyncDtl_Label5
                lblVtiger.Text = modLang.SyncDtl_Label6

                FlxGrdOl.Columns.Add("Name1", modLang.SyncDtl_Flx5)
                FlxGrdOl.Columns.Add("Name2", modLang.SyncDtl_Flx6)
                FlxGrdOl.Columns.Add("Name3", modLang.SyncDtl_Flx7)
                FlxGrdOl.Columns.Add("Name4", modLang.SyncDtl_Flx8)
                FlxGrdOl.Columns.Add("CRMID", "CRMID")
                FlxGrdOl.Columns("CRMID").Visible = False

                FlxGrdVt.Columns.Add("Name1", modLang.SyncDtl_Flx5)
                FlxGrdVt.Columns.Add("Name2", modLang.SyncDtl_Flx6)
                FlxGrdVt.Columns.Add("Name3", modLang.SyncDtl_Flx7)
                FlxGrdVt.Columns.Add("Name4", modLang.SyncDtl_Flx8)
                FlxGrdVt.Columns.Add("EntryID", "EntryID")
                FlxGrdVt.Columns("EntryID").Visible = False
            End If

        Catch ex As Exception
            ' Errors are shown and logged but not rethrown, so Load still starts the worker
            ' afterwards.
            sMsgDlg(modLang.SyncDtl_LogM1 & " - " & ex.Message, 0)
            LogTheMessage(modLang.SyncDtl_LogM1 & " - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and touches the grids only through ReportProgress. Each item can
    ''' produce up to two rows. Its OLStatus, with a non-blank entryid, gives a FlxGrdVt row.
    ''' Separately, its VTStatus, with a non-blank crmid, gives a FlxGrdOl row. The code sent is the
    ''' module base (1 contact, 4 task, 7 calendar), plus the action offset (0 New, 1 Mod, 2 Del),
    ''' plus 9 for the VTStatus side. For example, a task with VTStatus Mod gives 4 + 1 + 9 = 14.
    ''' </summary>
    Private Sub bPopListView()

        Dim strLastName As String
        Dim strFirstName As String
        Dim strCompany As String
        Dim strEMail As String
        Dim crmid As String
        Dim entryid As String
        Dim Ol_Status As String
        Dim Vt_Status As String
        Dim skip As String
        Dim strSubject As String
        Dim strStartDate As String
        Dim strDueDate As String

        Try
            ' Every child of the module element is cast to XmlElement, so the loop expects element
            ' children only. A missing module element or a failed cast ends the loop in the Catch
            ' below, and rows already reported stay in the grids.
            For Each xn As System.Xml.XmlElement In mappingFile.FirstChild.SelectSingleNode(sync_type).ChildNodes

                ' Checked before each item, so a cancel from Button1 stops the walk before the
                ' next item is read.
                If BackgroundWorker1.CancellationPending Then
                    Return
                End If

                Thread.Sleep(0)
                Application.DoEvents()

                ' GetAttribute returns an empty string for a missing attribute. An item without an
                ' id or a status therefore falls through every branch below and adds no row.
                entryid = xn.GetAttribute("entryid")
                crmid = xn.GetAttribute("crmid")
                Ol_Status = xn.GetAttribute("OLStatus")
                Vt_Status = xn.GetAttribute("VTStatus")
                skip = xn.GetAttribute("Skip")

                ' Status values are compared after Trim. Any value other than New, Mod or Del adds
                ' nothing for this side.
                If Trim(Ol_Status) = "New" And Trim(entryid) <> "" Then

                    If modSync.gsSyncModule = "CONTACTSYNC" Then

                        ' If the firstname, lastname, accountname or emailaddress child is
                        ' missing, SelectSingleNode returns Nothing and InnerText throws. That
                        ' ends the whole loop rather than skipping only this item.
                        strFirstName = xn.SelectSingleNode("firstname").InnerText
                        strLastName = xn.SelectSingleNode("lastname").InnerText
                        strCompany = xn.SelectSingleNode("accountname").InnerText
                        strEMail = xn.SelectSingleNode("emailaddress").InnerText

                        ' The contact payload order is first name, last name, company, e-mail, id,
                        ' Skip. ProgressChanged joins the first two into one cell and reads Skip
                        ' from index 5.
                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strFirstName)
                        rowstateobjects.Add(strLastName)
                        rowstateobjects.Add(strCompany)
                        rowstateobjects.Add(strEMail)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        ' The percentage argument carries a row-kind code, not progress. Here 1
                        ' means a contact with OLStatus New.
                        BackgroundWorker1.ReportProgress(1, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "TASKSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        ' Task and calendar payloads have five values: subject, start date, due
                        ' date, id and Skip. Skip therefore sits at index 4.
                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        ' 4 is the task base plus offset 0 for New, on the OLStatus side.
                        BackgroundWorker1.ReportProgress(4, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        ' 7 is the calendar base plus offset 0 for New, on the OLStatus side.
                        BackgroundWorker1.ReportProgress(7, rowstateobjects)

                    End If

                ElseIf Trim(Ol_Status) = "Mod" And Trim(entryid) <> "" Then
                    If modSync.gsSyncModule = "CONTACTSYNC" Then

                        strFirstName = xn.SelectSingleNode("firstname").InnerText
                        strLastName = xn.SelectSingleNode("lastname").InnerText
                        strCompany = xn.SelectSingleNode("accountname").InnerText
                        strEMail = xn.SelectSingleNode("emailaddress").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strFirstName)
                        rowstateobjects.Add(strLastName)
                        rowstateobjects.Add(strCompany)
                        rowstateobjects.Add(strEMail)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        ' 2 is the contact base plus offset 1 for Mod.
                        BackgroundWorker1.ReportProgress(2, rowstateobjects)

                    ElseIf modSync.gsSyncModule = "TASKSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(5, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(8, rowstateobjects)

                    End If

                ElseIf Trim(Ol_Status) = "Del" And Trim(entryid) <> "" Then
                    If modSync.gsSyncModule = "CONTACTSYNC" Then

                        strFirstName = xn.SelectSingleNode("firstname").InnerText
                        strLastName = xn.SelectSingleNode("lastname").InnerText
                        strCompany = xn.SelectSingleNode("accountname").InnerText
                        strEMail = xn.SelectSingleNode("emailaddress").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strFirstName)
                        rowstateobjects.Add(strLastName)
                        rowstateobjects.Add(strCompany)
                        rowstateobjects.Add(strEMail)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        ' 3 is the contact base plus offset 2 for Del. Deleted items are still
                        ' read for their fields, so their child elements must still be present.
                        BackgroundWorker1.ReportProgress(3, rowstateobjects)

                    ElseIf modSync.gsSyncModule = "TASKSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(6, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(entryid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(9, rowstateobjects)

                    End If


                End If

                ' This is not an ElseIf of the OLStatus chain. An item changed on both sides is
                ' reported twice, once for each grid.
                If Trim(Vt_Status) = "New" And Trim(crmid) <> "" Then
                    If modSync.gsSyncModule = "CONTACTSYNC" Then

                        strFirstName = xn.SelectSingleNode("firstname").InnerText
                        strLastName = xn.SelectSingleNode("lastname").InnerText
                        strCompany = xn.SelectSingleNode("accountname").InnerText
                        strEMail = xn.SelectSingleNode("emailaddress").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strFirstName)
                        rowstateobjects.Add(strLastName)
                        rowstateobjects.Add(strCompany)
                        rowstateobjects.Add(strEMail)
                        ' crmid replaces entryid in this payload because codes 10 to 18 go to
                        ' FlxGrdOl, whose hidden column is CRMID and whose toggle searches by
                        ' @crmid.
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        ' 10 = 1 + 0 + 9: a contact, New, on the VTStatus side.
                        BackgroundWorker1.ReportProgress(10, rowstateobjects)

                    ElseIf modSync.gsSyncModule = "TASKSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        ' 13 = 4 + 0 + 9: a task, New, on the VTStatus side.
                        BackgroundWorker1.ReportProgress(13, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        ' 16 = 7 + 0 + 9: a calendar item, New, on the VTStatus side.
                        BackgroundWorker1.ReportProgress(16, rowstateobjects)

                    End If
                ElseIf Trim(Vt_Status) = "Mod" And Trim(crmid) <> "" Then
                    If modSync.gsSyncModule = "CONTACTSYNC" Then

                        strFirstName = xn.SelectSingleNode("firstname").InnerText
                        strLastName = xn.SelectSingleNode("lastname").InnerText
                        strCompany = xn.SelectSingleNode("accountname").InnerText
                        strEMail = xn.SelectSingleNode("emailaddress").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strFirstName)
                        rowstateobjects.Add(strLastName)
                        rowstateobjects.Add(strCompany)
                        rowstateobjects.Add(strEMail)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(11, rowstateobjects)

                    ElseIf modSync.gsSyncModule = "TASKSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(14, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        ' 17 = 7 + 1 + 9: a calendar item, Mod, on the VTStatus side.
                        BackgroundWorker1.ReportProgress(17, rowstateobjects)

                    End If
                ElseIf Trim(Vt_Status) = "Del" And Trim(crmid) <> "" Then
                    If modSync.gsSyncModule = "CONTACTSYNC" Then

                        strFirstName = xn.SelectSingleNode("firstname").InnerText
                        strLastName = xn.SelectSingleNode("lastname").InnerText
                        strCompany = xn.SelectSingleNode("accountname").InnerText
                        strEMail = xn.SelectSingleNode("emailaddress").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strFirstName)
                        rowstateobjects.Add(strLastName)
                        rowstateobjects.Add(strCompany)
                        rowstateobjects.Add(strEMail)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(12, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "TASKSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        BackgroundWorker1.ReportProgress(15, rowstateobjects)


                    ElseIf modSync.gsSyncModule = "CALENDARSYNC" Then


                        strSubject = xn.SelectSingleNode("subject").InnerText
                        strStartDate = xn.SelectSingleNode("startdate").InnerText
                        strDueDate = xn.SelectSingleNode("duedate").InnerText

                        Dim rowstateobjects As New ArrayList()
                        rowstateobjects.Add(strSubject)
                        rowstateobjects.Add(strStartDate)
                        rowstateobjects.Add(strDueDate)
                        rowstateobjects.Add(crmid)
                        rowstateobjects.Add(skip)

                        ' 18 = 7 + 2 + 9: a calendar item, Del, on the VTStatus side. This is the
                        ' highest code produced.
                        BackgroundWorker1.ReportProgress(18, rowstateobjects)

                    End If
                End If

            Next

        Catch ex As Exception
            ' Any failure stops the remaining items. DoWork still returns normally, so
            ' RunWorkerCompleted still enables the bulk buttons for the rows loaded so far.
            sMsgDlg("bPopOlListView - " & ex.Message, 0)
            LogTheMessage("bPopOlListView - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A click toggles the grid's current row, so clicking the same row twice restores it to its
    ''' previous state.
    ''' </summary>
    Private Sub FlxGrdOl_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlxGrdOl.Click
        Try
            If FlxGrdOl.CurrentRow IsNot Nothing Then
                DoOlSelection(FlxGrdOl.CurrentRow.Index)
            End If
        Catch ex As Exception
            sMsgDlg("FlxGrdOl_ClickEvent: " & ex.Message, 0)
            LogTheMessage("FlxGrdOl_ClickEvent: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same as the FlxGrdOl click, but it toggles through DoVtSelection by the row's entryid.
    ''' </summary>
    Private Sub FlxGrdVt_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlxGrdVt.Click
        Try
            If FlxGrdVt.CurrentRow IsNot Nothing Then
                DoVtSelection(FlxGrdVt.CurrentRow.Index)
            End If

        Catch ex As Exception
            sMsgDlg("FlxGrdVt_ClickEvent: " & ex.Message, 0)
            LogTheMessage("FlxGrdVt_ClickEvent: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A click on a column header also toggles whichever row is current at that moment, not a row
    ''' under the pointer.
    ''' </summary>
    Private Sub FlxGrdOl_HeaderClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlxGrdOl.ColumnHeaderMouseClick
        Try
            If FlxGrdOl.CurrentRow IsNot Nothing Then
                DoOlSelection(FlxGrdOl.CurrentRow.Index)
            End If
        Catch ex As Exception
            sMsgDlg("FlxGrdOl_HeaderClickEvent: " & ex.Message, 0)
            LogTheMessage("FlxGrdOl_HeaderClickEvent: " & ex.Message)
        End Try
    End Sub

    Private Sub FlxGrdVt_HeaderClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlxGrdVt.ColumnHeaderMouseClick
        Try
            If FlxGrdVt.CurrentRow IsNot Nothing Then
                DoVtSelection(FlxGrdVt.CurrentRow.Index)
            End If
        Catch ex As Exception
            sMsgDlg("FlxGrdVt_HeaderClickEvent: " & ex.Message, 0)
            LogTheMessage("FlxGrdVt_HeaderClickEvent: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Two-phase bulk toggle for FlxGrdOl that decides by whether Name1 shows the ignore label. For
    ''' example, with three rows of which one is already ignored, the first click toggles the other
    ''' two so all three are ignored, and the next click toggles all three back. The flag only
    ''' chooses which subset to toggle, so rows toggled singly in between are still handled by their
    ''' label.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Try

            If Ol_StatusClicked = False Then
                For t As Integer = 0 To FlxGrdOl.RowCount - 1
                    Thread.Sleep(0)
                    Application.DoEvents()
                    ' Not applies to the whole comparison, so this picks rows whose Name1 differs
                    ' from the ignore label.
                    If Not FlxGrdOl.Rows(t).Cells("Name1").Value = modLang.SyncDtl_Ignore Then
                        DoOlSelection(t)
                    End If
                Next
                ' Flipped only after the loop, so the next click walks the opposite subset.
                Ol_StatusClicked = True
            Else
                For t As Integer = 0 To FlxGrdOl.RowCount - 1
                    Thread.Sleep(0)
                    Application.DoEvents()
                    If FlxGrdOl.Rows(t).Cells("Name1").Value = modLang.SyncDtl_Ignore Then
                        DoOlSelection(t)
                    End If
                Next
                Ol_StatusClicked = False
            End If

        Catch ex As Exception
            sMsgDlg("frmSyncDetails Button2_Click - " & ex.Message, 0)
            LogTheMessage("frmSyncDetails Button2_Click - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The same two-phase bulk toggle as Button2, applied to FlxGrdVt through DoVtSelection and the
    ''' Vt_StatusClicked flag.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            If Vt_StatusClicked = False Then
                For t As Integer = 0 To FlxGrdVt.RowCount - 1
                    Thread.Sleep(0)
                    Application.DoEvents()
                    If Not FlxGrdVt.Rows(t).Cells("Name1").Value = modLang.SyncDtl_Ignore Then
                        DoVtSelection(t)
                    End If
                Next
                Vt_StatusClicked = True
            Else
                For t As Integer = 0 To FlxGrdVt.RowCount - 1
                    Thread.Sleep(0)
                    Application.DoEvents()
                    If FlxGrdVt.Rows(t).Cells("Name1").Value = modLang.SyncDtl_Ignore Then
                        DoVtSelection(t)
                    End If
                Next
                Vt_StatusClicked = False
            End If

        Catch ex As Exception
            sMsgDlg("frmSyncDetails Button3_Click - " & ex.Message, 0)
            LogTheMessage("frmSyncDetails Button3_Click - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles skip for one FlxGrdOl row. If the row's CRMID is in skippedRows, the row is skipped
    ''' now: Skip becomes False and the saved Name1 text comes back. Otherwise Skip becomes True,
    ''' the current Name1 text is saved and the ignore label is shown.
    ''' </summary>
    Private Sub DoOlSelection(ByVal row As Integer)
        Try
            Dim CRMID As String
            Dim sAction As String
            ' The hidden CRMID cell is both the XPath key into the document and the key into
            ' skippedRows.
            CRMID = FlxGrdOl.Rows(row).Cells("CRMID").Value
            sAction = FlxGrdOl.Rows(row).Cells("Name1").Value
            ' For example, for contacts with CRMID 42 the filter is contactitems[@crmid='42']. It
            ' is searched only among the children of the module element.
            Dim searchstring As String = sync_name & "[@crmid='" & CRMID & "']"

            ' If no item matches, xn is Nothing and the SetAttribute below throws. The Catch then
            ' reports it before the grid text or colour changes.
            Dim xn As System.Xml.XmlElement = CType(mappingFile.FirstChild.SelectSingleNode(sync_type).SelectSingleNode(searchstring), System.Xml.XmlElement)

            ' Hashtable's indexer returns Nothing for a missing key, so a present CRMID means the
            ' row is currently skipped and this call restores it.
            If Not skippedRows(CRMID) Is Nothing Then
                xn.SetAttribute("Skip", "False")
                FlxGrdOl.Rows(row).Cells("Name1").Value = skippedRows(CRMID)
                skippedRows.Remove(CRMID)
            Else
                xn.SetAttribute("Skip", "True")
                ' Add cannot meet a duplicate here, because the key was just found to be absent.
                skippedRows.Add(CRMID, sAction)
                FlxGrdOl.Rows(row).Cells("Name1").Value = modLang.SyncDtl_Ignore
            End If
            ' The colour flips separately from skippedRows. Red stays in step with the skipped
            ' state only while every skip change goes through this method. A new row's ForeColor
            ' is not Red, so its first toggle paints it red.
            If FlxGrdOl.Rows(row).Cells("Name1").Style.ForeColor = Color.Red Then
                FlxGrdOl.Rows(row).Cells("Name1").Style.ForeColor = Color.Black
                FlxGrdOl.Rows(row).Cells("Name2").Style.ForeColor = Color.Black
                FlxGrdOl.Rows(row).Cells("Name3").Style.ForeColor = Color.Black
                FlxGrdOl.Rows(row).Cells("Name4").Style.ForeColor = Color.Black

            Else
                FlxGrdOl.Rows(row).Cells("Name1").Style.ForeColor = Color.Red
                FlxGrdOl.Rows(row).Cells("Name2").Style.ForeColor = Color.Red
                FlxGrdOl.Rows(row).Cells("Name3").Style.ForeColor = Color.Red
                FlxGrdOl.Rows(row).Cells("Name4").Style.ForeColor = Color.Red

            End If
            ' Runs after every toggle, including bulk toggles and replayed ones, so no row stays
            ' highlighted afterwards.
            FlxGrdOl.ClearSelection()
        Catch ex As Exception
            sMsgDlg("frmSyncDetails DoOlSelection - " & ex.Message, 0)
            LogTheMessage("frmSyncDetails DoOlSelection - " & ex.Message)
        End Try
    End Sub

    Private Sub DoVtSelection(ByVal row As Integer)
        Try
            Dim entryid As String
            Dim sAction As String
            entryid = FlxGrdVt.Rows(row).Cells("EntryID").Value
            sAction = FlxGrdVt.Rows(row).Cells("Name1").Value
            Dim searchstring As String = sync_name & "[@entryid='" & entryid & "']"

            Dim xn As System.Xml.XmlElement = CType(mappingFile.FirstChild.SelectSingleNode(sync_type).SelectSingleNode(searchstring), System.Xml.XmlElement)

            ' A present key means the row is skipped: Skip goes back to False and the saved status
            ' text returns to Name1. An absent key skips the row and saves its current text.
            If Not skippedRows(entryid) Is Nothing Then
                xn.SetAttribute("Skip", "False")
                FlxGrdVt.Rows(row).Cells("Name1").Value = skippedRows(entryid)
                skippedRows.Remove(entryid)
            Else
                xn.SetAttribute("Skip", "True")
                skippedRows.Add(entryid, sAction)
                FlxGrdVt.Rows(row).Cells("Name1").Value = modLang.SyncDtl_Ignore
            End If
            If FlxGrdVt.Rows(row).Cells("Name1").Style.ForeColor = Color.Red Then
                FlxGrdVt.Rows(row).Cells("Name1").Style.ForeColor = Color.Black
                FlxGrdVt.Rows(row).Cells("Name2").Style.ForeColor = Color.Black
                FlxGrdVt.Rows(row).Cells("Name3").Style.ForeColor = Color.Black
                FlxGrdVt.Rows(row).Cells("Name4").Style.ForeColor = Color.Black

            Else
                FlxGrdVt.Rows(row).Cells("Name1").Style.ForeColor = Color.Red
                FlxGrdVt.Rows(row).Cells("Name2").Style.ForeColor = Color.Red
                FlxGrdVt.Rows(row).Cells("Name3").Style.ForeColor = Color.Red
                FlxGrdVt.Rows(row).Cells("Name4").Style.ForeColor = Color.Red

            End If
            FlxGrdVt.ClearSelection()
        Catch ex As Exception
            sMsgDlg("frmSyncDetails DoVtSelection - " & ex.Message, 0)
            LogTheMessage("frmSyncDetails DoVtSelection - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Worker entry point. All its work is bPopListView, which hands rows to the UI thread through
    ''' ReportProgress.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        bPopListView()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread once per ReportProgress call. The first Select maps the code to its
    ''' action label by its remainder mod 3 (1 New, 2 Update, 0 Delete). The second Select chooses
    ''' the grid and the layout: codes 10 to 18 go to FlxGrdOl and 1 to 9 go to FlxGrdVt, and in
    ''' each range the first three codes are contacts.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try
            Dim strStatus As String = ""

            Select Case e.ProgressPercentage

                Case 1, 4, 7, 10, 13, 16
                    strStatus = modLang.SyncDtl_New
                Case 2, 5, 8, 11, 14, 17
                    strStatus = modLang.SyncDtl_Update
                Case 3, 6, 9, 12, 15, 18
                    strStatus = modLang.SyncDtl_Delete

            End Select

            Select Case e.ProgressPercentage
                Case 10 To 12
                    ' Contact row: Name1 gets the action label, Name2 the first and last name
                    ' joined by one space, Name3 the company, Name4 the e-mail, and the hidden
                    ' CRMID column the crmid. For example, names A and B appear as A B.
                    Me.FlxGrdOl.Rows.Add(New Object() {strStatus, e.UserState(0) & " " & e.UserState(1), e.UserState(2), e.UserState(3), e.UserState(4)})
                    ' Only a stored Skip equal to True is replayed. An empty value, False or any
                    ' other text adds the row unskipped.
                    If e.UserState(5) = "True" Then
                        ' A Skip="True" already stored in the mapping file is replayed through the
                        ' toggle. The row then starts red with the ignore label, and skippedRows
                        ' holds its original text. Rows.Count - 1 is the index of the last row
                        ' in the grid (Mono answers -1 to GetLastRow(None), .NET the last row).
                        DoOlSelection(Me.FlxGrdOl.Rows.Count - 1)
                    End If
                Case 13 To 15
                    ' Task and calendar rows copy the subject, start date, due date and crmid
                    ' straight into Name2, Name3, Name4 and the hidden column.
                    Me.FlxGrdOl.Rows.Add(New Object() {strStatus, e.UserState(0), e.UserState(1), e.UserState(2), e.UserState(3)})
                    If e.UserState(4) = "True" Then
                        DoOlSelection(Me.FlxGrdOl.Rows.Count - 1)
                    End If
                Case 16 To 18
                    Me.FlxGrdOl.Rows.Add(New Object() {strStatus, e.UserState(0), e.UserState(1), e.UserState(2), e.UserState(3)})
                    If e.UserState(4) = "True" Then
                        DoOlSelection(Me.FlxGrdOl.Rows.Count - 1)
                    End If
                ' Codes 1 to 9 come from OLStatus and go to FlxGrdVt, with the entryid in its
                ' hidden EntryID column.
                Case 1 To 3
                    Me.FlxGrdVt.Rows.Add(New Object() {strStatus, e.UserState(0) & " " & e.UserState(1), e.UserState(2), e.UserState(3), e.UserState(4)})
                    If e.UserState(5) = "True" Then
                        DoVtSelection(Me.FlxGrdVt.Rows.Count - 1)
                    End If
                Case 4 To 6
                    Me.FlxGrdVt.Rows.Add(New Object() {strStatus, e.UserState(0), e.UserState(1), e.UserState(2), e.UserState(3)})
                    If e.UserState(4) = "True" Then
                        DoVtSelection(Me.FlxGrdVt.Rows.Count - 1)
                    End If
                Case 7 To 9
                    Me.FlxGrdVt.Rows.Add(New Object() {strStatus, e.UserState(0), e.UserState(1), e.UserState(2), e.UserState(3)})
                    If e.UserState(4) = "True" Then
                        DoVtSelection(Me.FlxGrdVt.Rows.Count - 1)
                    End If
            End Select

        Catch ex As Exception
            ' A failed row only shows a dialog. The worker is unaffected and later reports are
            ' still added.
            sMsgDlg("BGW 1 Report - " & ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Fires after bPopListView returns, whether it finished, was cancelled or stopped on an error.
    ''' The bulk buttons become usable only then.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Button2.Enabled = True
        Button3.Enabled = True
    End Sub
End Class
