Imports System.Linq
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class AddMsgTests
    ''' <summary>
    ''' Resolves each entry id through the MAPI namespace and adds that item to the active
    ''' explorer's selection, in the order given. The toolbar command then reads this selection.
    ''' </summary>
    Private Shared Sub SelectMails(ByVal h As Harness, ByVal ParamArray entryIds() As String)
        For Each entryId As String In entryIds
            h.Explorer.Selection.Add(h.OutlookApp.GetNamespace("MAPI").GetItemFromID(entryId))
        Next
    End Sub

    <Fact>
    Public Sub SelectedMailsAreFiledAtTheChosenContactWithTheirAttachments()
        Using h As New Harness
            h.Login()
            SelectMails(h, "M0001", "M0002")
            Dim found As Integer
            ' The script is queued before the toolbar runs and is played when the add-in shows its
            ' dialog. The hit count is captured inside it so it can be asserted after the dialog
            ' closes.
            Ui.Expect(Of frmAddMsg)(Sub(f)
                                        f.txtAddress.Text = "berg"
                                        f.cmdSrchVtiger.PerformClick()
                                        found = f.FlxGrdDtls1.RowCount
                                        f.CheckBox1.Checked = True
                                        f.cmdAddvtiger.PerformClick()
                                        f.cmdClose.PerformClick()
                                    End Sub)
            h.ToolbarButton().Execute()

            Assert.Equal(1, found)
            Assert.Contains("The messages were added to the CRM.", Ui.Messages)
            Dim mails As List(Of XmlElement) = h.CrmRecords("emailitems").Cast(Of XmlElement)().ToList()
            ' Records follow selection order, so mails(0) is M0001 and mails(1) is M0002.
            Assert.Equal({"Our offer", "Our new logo"}, mails.Select(Function(m) m("subject").InnerText))
            ' A parent id of 1 on both records shows that both mails were filed under the single
            ' contact the search found.
            Assert.All(mails, Sub(m) Assert.Equal("1", m.GetAttribute("parentid")))
            Assert.Equal({"2026-12-14", "Recieved", "me@example.org", "info@example.com"}, {mails(0)("datesent").InnerText, mails(0)("direction").InnerText, mails(0)("to").InnerText, mails(1)("cc").InnerText})
            Assert.EndsWith("offer.txt", mails(0)("attachment").GetAttribute("filename"))
            Assert.Equal("Offer for Example Ltd: 12 units at 40 EUR." & vbLf, Text.Encoding.UTF8.GetString(Convert.FromBase64String(mails(0)("attachment").InnerText)))
            Dim logo As Outlook.MailItem = h.OutlookApp.GetNamespace("MAPI").GetItemFromID("M0002")
            ' The image attachment of M0002 is inlined into the body as a data URI built from the
            ' attachment's raw bytes. For that reason no separate attachment element is written
            ' for the second mail.
            Assert.Contains("src=""data:image/jpeg;base64, " & Convert.ToBase64String(logo.Attachments(1).PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x37010102")), mails(1)("body").InnerText)
            Assert.Null(mails(1)("attachment"))
        End Using
    End Sub

    <Fact>
    Public Sub FilingRefusesNoHitsNoChosenContactAndItemsThatAreNoMails()
        Using h As New Harness
            h.Login()
            SelectMails(h, "M0003")
            Ui.Expect(Of frmAddMsg)(Sub(f)
                                        f.txtAddress.Text = "nowhere"
                                        f.cmdSrchVtiger.PerformClick()
                                        f.cmdAddvtiger.PerformClick()
                                        f.cmdClose.PerformClick()
                                    End Sub)
            h.ToolbarButton().Execute()
            ' The first two messages come from loading and logging in. The search miss and then
            ' the add click with no chosen contact each add one more.
            Assert.Equal({"Nothing was found in the CRM for: nowhere", "Please select a contact or an account first."}, Ui.Messages.Skip(2))

            h.Explorer.Selection.Clear()
            SelectMails(h, "C0001")
            Ui.Messages.Clear()
            ' No dialog script is queued for this run. A selection holding a contact yields only
            ' the refusal, and the final count confirms that neither run filed anything.
            h.ToolbarButton().Execute()
            Assert.Equal({"Please select e-mail messages only."}, Ui.Messages)
            Assert.Equal(0, h.CrmRecords("emailitems").Count)
        End Using
    End Sub
End Class
