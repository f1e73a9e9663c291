Imports System.Linq
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Runs whole syncs between the harness's Outlook store and its CRM by executing the add-in's menu
''' items: 4 for contacts, 5 for tasks, 6 for appointments. Each dialog a sync opens must have its
''' answer queued through Ui.Expect before the menu item is executed, because the answers are given
''' while Execute is still running. Texts, CrmRecord and OutlookItem read the results back from both
''' sides, and changes made between two syncs test how edits, conflicts, deletions and failures
''' travel.
''' </summary>
Public Class SyncTests
    Private Shared Function Texts(ByVal nodes As XmlNodeList, ByVal child As String) As IEnumerable(Of String)
        ' Sorting makes the comparison independent of the order in which either side returns its
        ' items.
        Return nodes.Cast(Of XmlElement)().Select(Function(n) n(child).InnerText).OrderBy(Function(s) s).ToList()
    End Function

    Private Shared Sub Sync(ByVal h As Harness, ByVal menuItem As Integer)
        ' The status dialog appears during Execute, so its answer has to be queued first;
        ' accepting it lets the sync apply its changes.
        Ui.Expect(Of frmSyncStatus)(Sub(f) f.cmdAccept.PerformClick())
        h.MenuItem(menuItem).Execute()
    End Sub

    Private Shared Function CrmRecord(ByVal h As Harness, ByVal itemName As String, ByVal child As String, ByVal value As String) As XmlElement
        ' Single throws when no record or more than one matches, so a duplicate left by a sync
        ' fails the test here.
        Return h.CrmRecords(itemName).Cast(Of XmlElement)().Single(Function(n) n(child).InnerText = value)
    End Function

    Private Shared Function OutlookItem(ByVal h As Harness, ByVal folder As Outlook.OlDefaultFolders, ByVal match As Func(Of Object, Boolean)) As Object
        ' Items are late bound, so the match reads properties such as Subject or LastName through
        ' Object.
        Return h.OutlookApp.GetNamespace("MAPI").GetDefaultFolder(folder).Items.Cast(Of Object)().Single(match)
    End Function

    <Fact>
    Public Sub ContactSyncCarriesNewContactsBothWays()
        Using h As New Harness
            h.Login()
            Sync(h, 4)
            ' After one sync the CRM holds three contacts while the Outlook store holds four.
            Assert.Equal({"Berg", "Dahl", "Fries"}, Texts(h.CrmRecords("contactitems"), "lastname"))
            Assert.Equal({"Berg", "Dahl", "Fries", "Hahn"}, Texts(h.StoreItems("ContactItem"), "LastName"))
            ' The CRM stores the birthday as yyyy-MM-dd.
            Assert.Equal("1975-09-30", CrmRecord(h, "contactitems", "lastname", "Fries")("birthday").InnerText)
        End Using
    End Sub

    <Fact>
    Public Sub TaskSyncCarriesNewTasksBothWaysWithoutPrivateOnes()
        Using h As New Harness
            h.Login()
            Sync(h, 5)
            Assert.Equal({"Call Carl", "Prepare the fair", "Send the offer"}, Texts(h.CrmRecords("taskitems"), "subject"))
            Dim fair As XmlElement = CrmRecord(h, "taskitems", "subject", "Prepare the fair")
            ' The CRM stores dates as yyyy-MM-dd and both status and priority as numbers.
            Assert.Equal({"2026-12-15", "2027-01-15", "1", "2"}, {fair("startdate").InnerText, fair("duedate").InnerText, fair("status").InnerText, fair("priority").InnerText})
            Dim offer As Outlook.TaskItem = OutlookItem(h, Outlook.OlDefaultFolders.olFolderTasks, Function(t) t.Subject = "Send the offer")
            Assert.Equal(Outlook.OlImportance.olImportanceHigh, offer.Importance)
            Assert.Equal(#12/20/2026#, offer.DueDate)
        End Using
    End Sub

    <Fact>
    Public Sub AppointmentSyncCarriesNewAppointmentsBothWaysWithoutPrivateOnes()
        Using h As New Harness
            h.Login()
            Sync(h, 6)
            Assert.Equal({"Meeting at Example Ltd", "Trade fair", "Workshop"}, Texts(h.CrmRecords("calendaritems"), "subject"))
            ' Appointment start dates in the CRM carry the time as well, in yyyy-MM-dd HH:mm:ss
            ' form.
            Assert.Equal("2026-12-18 13:00:00", CrmRecord(h, "calendaritems", "subject", "Workshop")("startdate").InnerText)
            Dim meeting As Outlook.AppointmentItem = OutlookItem(h, Outlook.OlDefaultFolders.olFolderCalendar, Function(a) a.Subject = "Meeting at Example Ltd")
            Assert.Equal(#12/17/2026 11:30:00 AM#, meeting.End)
            Assert.Equal("Berlin", meeting.Location)
        End Using
    End Sub

    ' Dahl's mobile number changes in Outlook and in the CRM, so the next contact sync has a conflict.
    Private Shared Sub ChangeDahlOnBothSides(ByVal h As Harness)
        Dim dahl As Outlook.ContactItem = OutlookItem(h, Outlook.OlDefaultFolders.olFolderContacts, Function(c) c.LastName = "Dahl")
        ' The two sides get different numbers, so the conflict dialog has two values to show.
        dahl.MobileTelephoneNumber = "+49 170 1111"
        dahl.Save()
        Dim dahlCrm As XmlElement = CrmRecord(h, "contactitems", "lastname", "Dahl")
        dahlCrm("mobile").InnerText = "+49 170 2222"
        ' The CRM side is changed through the SOAP update, after the Outlook side was saved.
        Assert.True(sVtSoUpdateContacts(dahlCrm))
    End Sub

    <Fact>
    Public Sub ChangesTravelAndAChangeOnBothSidesOpensTheConflictDialog()
        Using h As New Harness
            h.Login()
            ' The first sync brings both sides to the same contacts, so the edits below count as
            ' changes rather than new items.
            Sync(h, 4)
            Dim fries As Outlook.ContactItem = OutlookItem(h, Outlook.OlDefaultFolders.olFolderContacts, Function(c) c.LastName = "Fries")
            fries.BusinessAddressCity = "Bremen"
            fries.Save()
            ChangeDahlOnBothSides(h)
            Dim berg As XmlElement = CrmRecord(h, "contactitems", "lastname", "Berg")
            berg("jobtitle").InnerText = "Head of purchasing"
            Assert.True(sVtSoUpdateContacts(berg))

            Dim shown As String = Nothing
            ' Row 12 of the conflict grid holds the mobile number, with the Outlook value in cell
            ' 1 and the CRM value in cell 2.
            Ui.Expect(Of frmConflict)(Sub(f)
                                          shown = f.flxGrdConflict.Rows(12).Cells(1).Value & "/" & f.flxGrdConflict.Rows(12).Cells(2).Value
                                          ' Saving keeps the Outlook value: after the sync the CRM
                                          ' holds +49 170 1111.
                                          f.cmdSave.PerformClick()
                                      End Sub)
            Sync(h, 4)

            Assert.Equal("+49 170 1111/+49 170 2222", shown)
            ' Changes made on only one side travel without a conflict: the Outlook city reaches
            ' the CRM's mailingcity, and the CRM job title reaches Outlook.
            Assert.Equal("Bremen", CrmRecord(h, "contactitems", "lastname", "Fries")("mailingcity").InnerText)
            Assert.Equal("Head of purchasing", CType(OutlookItem(h, Outlook.OlDefaultFolders.olFolderContacts, Function(c) c.LastName = "Berg"), Outlook.ContactItem).JobTitle)
            Assert.Equal("+49 170 1111", CrmRecord(h, "contactitems", "lastname", "Dahl")("mobile").InnerText)
        End Using
    End Sub

    <Fact>
    Public Sub ADeletionOnOneSideDeletesOnTheOther()
        Using h As New Harness
            h.Login()
            Sync(h, 5)
            CType(OutlookItem(h, Outlook.OlDefaultFolders.olFolderTasks, Function(t) t.Subject = "Prepare the fair"), Outlook.TaskItem).Delete()
            ' One task is deleted in Outlook and another in the CRM, so the next sync must carry a
            ' deletion each way.
            Assert.True(bVtSoDeleteTasks("admin", CrmRecord(h, "taskitems", "subject", "Call Carl")))
            Sync(h, 5)
            Assert.Equal({"Send the offer"}, Texts(h.CrmRecords("taskitems"), "subject"))
            ' Dentist stays only in the Outlook store, as it never reaches the CRM.
            Assert.Equal({"Dentist", "Send the offer"}, Texts(h.StoreItems("TaskItem"), "Subject"))
        End Using
    End Sub

    <Fact>
    Public Sub ASyncThatFailsHalfwayKeepsTheItemsItAlreadyCreated()
        Using h As New Harness
            h.Login()
            Sync(h, 4)
            ' Nagel exists only in Outlook, so the next sync has to create it in the CRM before it
            ' reaches the conflict.
            Dim nagel As Outlook.ContactItem = h.OutlookApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items.Add("IPM.Contact")
            nagel.LastName = "Nagel"
            nagel.Save()
            ChangeDahlOnBothSides(h)

            ' The CRM goes away while the conflict is open, after the new contact was created there.
            Dim crmUrl As Uri = gsVtUrl
            Ui.Expect(Of frmConflict)(Sub(f)
                                          ' Nothing listens on a free port, so every call after
                                          ' the conflict fails.
                                          gsVtUrl = New Uri("http://127.0.0.1:" & Harness.FreePort() & "/vtigerservice.php?service=outlook")
                                          f.cmdSave.PerformClick()
                                      End Sub)
            Sync(h, 4)
            ' Ui records the failure's message box, which starts with the name of the failing
            ' step.
            Assert.StartsWith("Do_Sync - ", Ui.Messages.Last())

            gsVtUrl = crmUrl
            ' The first answer was used up, so another is queued for the retry.
            Ui.Expect(Of frmConflict)(Sub(f) f.cmdSave.PerformClick())
            Sync(h, 4)
            ' Exactly one Nagel on each side shows that the retry does not create again what the
            ' failed sync already created.
            Assert.Equal({"Nagel"}, Texts(h.CrmRecords("contactitems"), "lastname").Where(Function(n) n = "Nagel"))
            Assert.Equal({"Nagel"}, Texts(h.StoreItems("ContactItem"), "LastName").Where(Function(n) n = "Nagel"))
        End Using
    End Sub

    ' A contact sync whose details, once filled, get the answer before they are closed.
    Private Shared Sub SyncThroughDetails(ByVal h As Harness, ByVal answer As Action(Of frmSyncDetails))
        Ui.Expect(Of frmSyncDetails)(Sub(f)
                                         ' Button3 turns enabled once the details are filled;
                                         ' DoEvents lets the form keep loading while this waits.
                                         Do Until f.Button3.Enabled
                                             Application.DoEvents()
                                         Loop
                                         answer(f)
                                         ' Button1 closes the details after the answer, and
                                         ' control returns to the status dialog.
                                         f.Button1.PerformClick()
                                     End Sub)
        Ui.Expect(Of frmSyncStatus)(Sub(f)
                                        ' Viewing the details opens frmSyncDetails; since Ui runs
                                        ' answers after its tick, that dialog is answered by its
                                        ' own queued action.
                                        f.cmdViewDetails.PerformClick()
                                        f.cmdAccept.PerformClick()
                                    End Sub)
        h.MenuItem(4).Execute()
    End Sub

    <Fact>
    Public Sub ItemsSkippedInTheDetailsAreNotSyncedAndStaySkipped()
        Using h As New Harness
            h.Login()
            ' Button3 skips the item, so Fries never reaches the CRM.
            SyncThroughDetails(h, Sub(f) f.Button3.PerformClick())
            Assert.Equal({"Berg", "Dahl"}, Texts(h.CrmRecords("contactitems"), "lastname"))
            Assert.Equal({"Berg", "Dahl", "Fries", "Hahn"}, Texts(h.StoreItems("ContactItem"), "LastName"))

            ' Clearing here means the check below sees only the messages of the second sync.
            Ui.Messages.Clear()
            Dim shown As String() = Nothing
            SyncThroughDetails(h, Sub(f) shown = f.FlxGrdVt.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Name1").Value)).ToArray())
            ' The second sync lists one row, marked Ignore, so the skip was remembered.
            Assert.Equal({"Ignore"}, shown)
            Assert.Empty(Ui.Messages)
            Assert.Equal({"Berg", "Dahl"}, Texts(h.CrmRecords("contactitems"), "lastname"))
        End Using
    End Sub

    <Fact>
    Public Sub ASyncThatCannotReachTheCrmSaysSo()
        Using h As New Harness
            h.Login()
            ' Nothing listens on a free port, so the first call to the CRM fails.
            gsVtUrl = New Uri("http://127.0.0.1:" & Harness.FreePort() & "/vtigerservice.php?service=outlook")
            h.MenuItem(4).Execute()
            ' No status dialog was answered here, and the last recorded message must come from
            ' sGetvTigerContacts.
            Assert.StartsWith("sGetvTigerContacts - ", Ui.Messages.Last())
        End Using
    End Sub
End Class
