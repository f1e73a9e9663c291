Imports System.Linq

''' <summary>
''' Exercises the add-in's SOAP calls directly against the CRM served by the test Harness, one area
''' per test: login answers, a task's full life cycle, contact search, and filing a mail with an
''' attachment. Each test first points the shared gsVtUrl at the harness through Connected, because
''' every call reads that global address. Element parses the returned XML text so results can be
''' queried with XPath or compared with InnerXml.
''' </summary>
Public Class SoapTests
    Private Shared Function Connected(ByVal h As Harness) As Harness
        ' The global URL must be set before any call; returning the same harness lets this wrap
        ' the construction inside Using.
        gsVtUrl = New Uri("http://" & h.Url & "/vtigerservice.php?service=outlook")
        Return h
    End Function

    Private Shared Function Element(ByVal xml As String) As XmlElement
        Dim doc As New XmlDocument
        doc.LoadXml(xml)
        Return doc.DocumentElement
    End Function

    <Fact>
    Public Sub LoginAnswersTrueFalseOrVersion()
        Using h As Harness = Connected(New Harness)
            Assert.Equal("TRUES", sVtSoLogin("admin", "admin", "1.540.001"))
            Assert.Equal("FALSES", sVtSoLogin("admin", "wrong", "1.540.001"))
            Assert.Equal("FALSES", sVtSoLogin("nobody", "admin", "1.540.001"))
            Assert.Equal("VERSION", sVtSoLogin("admin", "admin", "1.0"))
        End Using
    End Sub

    <Fact>
    Public Sub ATaskIsCreatedReadUpdatedAndDeleted()
        Using h As Harness = Connected(New Harness)
            Dim task As XmlElement = Element("<taskitems entryid='X'><subject>Write report</subject><startdate>2026-12-01</startdate><duedate>2026-12-02</duedate><status>0</status><priority>1</priority><description /><contactname /><category /></taskitems>")
            Dim crmid As String = sVtSoNewTasks("admin", task)
            Assert.NotEqual("", crmid)

            ' The new task is found by the crmid attribute that the create call returned.
            Dim read As XmlElement = Element(svTigerSoGetTasks("admin")).SelectSingleNode("Task/taskitems[@crmid='" & crmid & "']")
            ' Comparing InnerXml checks that every child, including the empty ones, comes back
            ' exactly as it was sent.
            Assert.Equal(task.InnerXml, read.InnerXml)

            ' Only status changes; the read element keeps its crmid attribute, which the update
            ' needs to find the record.
            read("status").InnerText = "2"
            Assert.True(sVtSoUpdateTasks(read))
            Assert.Equal("2", Element(svTigerSoGetTasks("admin")).SelectSingleNode("Task/taskitems[@crmid='" & crmid & "']/status").InnerText)

            Assert.True(bVtSoDeleteTasks("admin", read))
            Assert.Null(Element(svTigerSoGetTasks("admin")).SelectSingleNode("Task/taskitems[@crmid='" & crmid & "']"))
            ' Once the task is deleted, updating the same element answers False.
            Assert.False(sVtSoUpdateTasks(read))
        End Using
    End Sub

    <Fact>
    Public Sub ContactSearchFindsContactsAndAccountsOrNothing()
        Using h As Harness = Connected(New Harness)
            Dim hits As XmlElement = Element(sVtigerSoContactSearch("admin", "EXAMPLE.com"))
            ' The third hit has an empty lastname, so it reads " Account" once the category is
            ' appended.
            Assert.Equal({"Berg Contact", "Dahl Contact", " Account"}, hits.ChildNodes.Cast(Of XmlElement)().Select(Function(n) n("lastname").InnerText & " " & n("category").InnerText))
            Assert.Equal("7", hits.ChildNodes(2)("id").InnerText)
            Assert.Empty(Element(sVtigerSoContactSearch("admin", "nowhere")).ChildNodes)
        End Using
    End Sub

    <Fact>
    Public Sub AMailIsFiledWithItsAttachment()
        Using h As Harness = Connected(New Harness)
            Dim mail As XmlElement = Element("<Mail1><subject>Offer</subject><body>Text</body><datesent>2026-12-14</datesent><direction>Recieved</direction><to>me@example.org</to><cc /><bcc /></Mail1>")
            Dim emailId As String = sAddMessageToContact("admin", "1", mail)
            Assert.True(bAddEmailAttachment(emailId, "\offer.txt", "T2ZmZXI=", "5", ""))
            ' The first filed mail record shows both the mail's fields and the attachment stored
            ' with it.
            Dim filed As XmlElement = CType(h.CrmRecords("emailitems")(0), XmlElement)
            Assert.Equal({emailId, "1", "Offer", "\offer.txt", "T2ZmZXI="}, {filed.GetAttribute("crmid"), filed.GetAttribute("parentid"), filed("subject").InnerText, filed("attachment").GetAttribute("filename"), filed("attachment").InnerText})
            ' A parent id the server does not hold ends in a WebException rather than a returned
            ' value.
            Assert.Throws(Of Net.WebException)(Function() sAddMessageToContact("admin", "999", mail))
        End Using
    End Sub
End Class
