Imports System.Linq
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class ContactsTests
    <Fact>
    Public Sub OutlookContactsAreListedInConflictOrderWithPrivateOnesOnlyWhenAsked()
        Using h As New Harness
            Dim doc As New XmlDocument
            ' CntsPrivate is a module field read by sGetOlContacts. With it off, the private
            ' contact C0002 is left out, so only C0001 is listed.
            CntsPrivate = False
            doc.LoadXml(sGetOlContacts())
            Dim contacts As XmlNodeList = doc.SelectNodes("/Outlook/Contact/contactitems")
            Assert.Equal({"C0001"}, contacts.Cast(Of XmlElement)().Select(Function(c) c.GetAttribute("entryid")))
            ' Child elements come in this fixed order. A field without a value is still written,
            ' as C0002's empty birthday shows below.
            Assert.Equal({"title", "firstname", "lastname", "birthday", "emailaddress", "jobtitle", "department", "accountname", "officephone", "homephone", "otherphone", "fax", "mobile", "assistant", "assistantphone", "reportsto", "mailingstreet", "mailingcity", "mailingstate", "mailingzip", "mailingcountry", "otherstreet", "othercity", "otherstate", "otherzip", "othercountry", "description", "category"},
                         contacts(0).ChildNodes.Cast(Of XmlNode)().Select(Function(c) c.Name))
            Assert.Equal("1975-09-30", contacts(0)("birthday").InnerText)

            CntsPrivate = True
            doc.LoadXml(sGetOlContacts())
            Assert.Equal(2, doc.SelectNodes("/Outlook/Contact/contactitems").Count)
            Assert.Equal("", doc.SelectSingleNode("/Outlook/Contact/contactitems[@entryid='C0002']/birthday").InnerText)
        End Using
    End Sub

    <Fact>
    Public Sub AContactIsCreatedFromACrmElementUpdatedAndDeleted()
        Using h As New Harness
            Dim crm As New XmlDocument
            crm.Load(h.CrmData)
            Dim element As XmlElement = crm.SelectSingleNode("//contactitems[@crmid='2']")

            ' sCreateOlContacts returns the entry id of the new Outlook contact. The element must
            ' carry that id before it can be updated or deleted.
            Dim entryId As String = sCreateOlContacts(element)
            Dim created As Outlook.ContactItem = h.OutlookApp.GetNamespace("MAPI").GetItemFromID(entryId)
            Assert.Equal({"Carl", "Dahl", "Example Ltd", "+49 170 5555", "Hamburg"}, {created.FirstName, created.LastName, created.CompanyName, created.MobileTelephoneNumber, created.BusinessAddressCity})
            ' 4501 is the year Outlook uses for an unset date, so the new contact carries no
            ' birthday.
            Assert.Equal(4501, created.Birthday.Year)

            element.SetAttribute("entryid", entryId)
            element("birthday").InnerText = "1970-02-03"
            element("mailingcity").InnerText = "Kiel"
            Assert.True(bUpdateOlContacts(element))
            ' The update is written back to the store file. mailingcity maps to the business
            ' address city, and the date gains a midnight time.
            Assert.Equal({"1970-02-03 00:00:00", "Kiel"}, {h.StoreItems("ContactItem").Cast(Of XmlElement)().Last()("Birthday").InnerText, h.StoreItems("ContactItem").Cast(Of XmlElement)().Last()("BusinessAddressCity").InnerText})

            Assert.True(bDelOlContacts(element))
            ' Once the created contact is deleted, the store holds the two sample contacts again.
            ' A further update of the deleted entry then reports False.
            Assert.Equal(2, h.StoreItems("ContactItem").Count)
            Assert.False(bUpdateOlContacts(element))
        End Using
    End Sub
End Class
