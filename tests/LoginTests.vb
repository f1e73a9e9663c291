Imports System.IO

Public Class LoginTests
    <Fact>
    Public Sub LoginSavesTheUserAndEnablesTheButtons()
        Using h As New Harness
            h.Login()
            Assert.Contains("Logged in to the CRM.", Ui.Messages)
            Assert.True(LoggedIn)
            Assert.Equal("admin", gsVtUserId)
            Assert.NotEqual("", gsvtSession)
            Assert.True(h.ToolbarButton().Enabled)
            Assert.True(h.MenuItem(4).Enabled)
            Dim userDir As String = Path.Combine(h.Dir, "user", "root", "127.0.0.1" & h.Port, "admin")
            Assert.True(File.Exists(Path.Combine(h.Dir, "user", "root", "CRM.log")))
            Dim pref As New XmlDocument
            pref.Load(Path.Combine(userDir, "Pref.xml"))
            Dim stored As String = pref.SelectSingleNode("//Password").InnerText
            Assert.NotEqual("admin", stored)
            Assert.Equal("admin", New modCrypt.Simple3Des("ENCRYPTION_KEY_PLACEHOLDER").DecryptData(stored))
        End Using
    End Sub
End Class
