Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets

Public Class LoginTests
    ''' <summary>
    ''' Builds the per-user folder the add-in uses under the registry's user folder. Host and port
    ''' are joined without a colon, so port 40123 gives user/root/127.0.0.140123/admin.
    ''' </summary>
    Private Shared Function UserDir(ByVal h As Harness) As String
        Return Path.Combine(h.Dir, "user", "root", "127.0.0.1" & h.Port, "admin")
    End Function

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
            ' The log file lives in the shared root folder, one level above the per-server user
            ' folders.
            Assert.True(File.Exists(Path.Combine(h.Dir, "user", "root", "CRM.log")))
            Dim pref As New XmlDocument
            pref.Load(Path.Combine(UserDir(h), "Pref.xml"))
            Dim stored As String = pref.SelectSingleNode("//Password").InnerText
            ' The password is saved encrypted. Decrypting it with the add-in's own Simple3Des
            ' helper must give back the typed password.
            Assert.NotEqual("admin", stored)
            Assert.Equal("admin", New modCrypt.Simple3Des("ENCRYPTION_KEY_PLACEHOLDER").DecryptData(stored))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyFieldsAWrongPasswordAndAnUnreachableServerAreRefused()
        Using h As New Harness
            ' This port was free when sampled, so nothing listens behind the address and the
            ' connection is refused.
            Dim nowhere As String = "127.0.0.1:" & Harness.FreePort()
            Ui.Expect(Of frmLogin)(Sub(f)
                                       ' One dialog session tries three bad logins in turn: blank
                                       ' fields, then a wrong password against the live server,
                                       ' then an unreachable server. The session ends with a
                                       ' cancel.
                                       f.cmdOk.PerformClick()
                                       f.ComboBox1.Text = "admin"
                                       f.txtVtigerPwd.Text = "wrong"
                                       f.txtVtigerUrl.Text = h.Url
                                       f.cmdOk.PerformClick()
                                       f.txtVtigerUrl.Text = nowhere
                                       f.cmdOk.PerformClick()
                                       f.cmdCancel.PerformClick()
                                   End Sub)
            h.MenuItem(1).Execute()
            ' Skip(1) drops the load message. The failure message quotes the URL as typed, without
            ' a scheme.
            Assert.Equal({"Please fill in the following fields:" & vbCrLf & "1. User Name 2. Password", "Wrong user name or password.", "The connection to the CRM server failed (" & nowhere & ")"}, Ui.Messages.Skip(1))
            Assert.False(LoggedIn)
            Assert.False(h.MenuItem(3).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AStoredLoginReloadsWithItsDecryptedSecrets()
        Using h As New Harness
            ' Proxy and web-server secrets set before the login are saved with it. The passwords
            ' are blanked afterwards, so only the stored, decrypted copy can bring them back.
            gsVtPUser = "proxyuser"
            gsVtPPW = "proxysecret"
            gsCredentialsUser = "webuser"
            gsCredentialsPW = "websecret"
            h.Login()
            gsVtPPW = "" : gsCredentialsPW = ""
            Dim shown As String() = Nothing
            Ui.Expect(Of frmLogin)(Sub(f)
                                       shown = {f.ComboBox1.Text, f.txtVtigerPwd.Text, f.txtVtigerUrl.Text, gsVtPPW, gsCredentialsUser, gsCredentialsPW}
                                       f.cmdCancel.PerformClick()
                                   End Sub)
            h.MenuItem(1).Execute()
            ' The saved login is offered in the combo box as the user plus host and port. The URL
            ' is shown with the http scheme added.
            Assert.Equal({"admin (127.0.0.1" & h.Port & ")", "admin", "http://" & h.Url, "proxysecret", "webuser", "websecret"}, shown)
        End Using
    End Sub

    <Fact>
    Public Sub AStoredLoginOfTheOldIndentedFormatIsMigrated()
        Using h As New Harness
            Directory.CreateDirectory(UserDir(h))
            ' Old-style settings with a section header and stray spaces around each line. The URL
            ' must still be read despite the padding.
            File.WriteAllLines(Path.Combine(UserDir(h), "Pref.ini"), {" [Preferences] ", "  URL=http://" & h.Url & "  ", "  Auto=False"})
            Dim shown As String = Nothing
            Ui.Expect(Of frmLogin)(Sub(f)
                                       shown = f.txtVtigerUrl.Text
                                       f.cmdCancel.PerformClick()
                                   End Sub)
            h.MenuItem(1).Execute()
            Assert.Equal("http://" & h.Url, shown)
            ' Only the load message appears, so reading the old file raised no error. The old file
            ' is removed once migrated.
            Assert.Equal({"COM/ActiveX support is not implemented"}, Ui.Messages)
            Assert.False(File.Exists(Path.Combine(UserDir(h), "Pref.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub TheProxyDialogRoutesEveryCallThroughTheProxy()
        Using h As New Harness
            Dim proxy As New TcpListener(IPAddress.Loopback, 0)
            proxy.Start()
            Dim proxyPort As Integer = CType(proxy.LocalEndpoint, IPEndPoint).Port
            Dim requests As New List(Of String)
            ' A minimal proxy runs on its own thread and takes two connections. It records each
            ' request head up to the blank line and answers every one with a 407 Basic challenge
            ' and a closed connection.
            Dim server As New Threading.Thread(Sub()
                                                   For i As Integer = 1 To 2
                                                       Using client As TcpClient = proxy.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                                                           Dim reader As New StreamReader(stream)
                                                           Dim head As String = ""
                                                           Dim line As String = reader.ReadLine()
                                                           Do While line <> ""
                                                               head &= line & vbLf
                                                               line = reader.ReadLine()
                                                           Loop
                                                           requests.Add(head)
                                                           Dim answer As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 407 Proxy Authentication Required" & vbCrLf & "Proxy-Authenticate: Basic realm=""proxy""" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                                           stream.Write(answer, 0, answer.Length)
                                                       End Using
                                                   Next
                                               End Sub)
            server.Start()
            ' This script runs when the login dialog's proxy button opens the proxy dialog, so it
            ' is queued first. The proxy settings take effect even though the login is cancelled.
            Ui.Expect(Of frmProxy)(Sub(f)
                                       f.txtProxy.Text = "127.0.0.1:" & proxyPort
                                       f.txtPUser.Text = "proxyuser"
                                       f.txtPPW.Text = "proxysecret"
                                       f.OK.PerformClick()
                                   End Sub)
            Ui.Expect(Of frmLogin)(Sub(f)
                                       f.BProxy.PerformClick()
                                       f.cmdCancel.PerformClick()
                                   End Sub)
            h.MenuItem(1).Execute()
            ' Calls to this machine never take a proxy, so the CRM here is one the proxy alone answers.
            gsVtUrl = New Uri("http://crm.example/vtigerservice.php?service=outlook")

            ' The first request goes out without credentials. After the 407 challenge the web
            ' request retries once with Basic proxy credentials, and the second 407 ends the call
            ' with a WebException.
            Assert.Throws(Of WebException)(Function() sVtSoLogin("admin", "admin", "1.540.001"))
            ' Waits up to ten seconds for the proxy thread to take both requests before the
            ' listener is stopped.
            server.Join(10000)
            proxy.Stop()
            ' The proxy address was typed without a scheme and is stored with http added.
            Assert.Equal("http://127.0.0.1:" & proxyPort, gsVtProxy)
            Assert.StartsWith("POST http://crm.example/vtigerservice.php?service=outlook ", requests(0))
            ' The base64 credentials are the proxy user and password joined by a colon, as Basic
            ' authentication requires.
            Assert.Contains("Proxy-Authorization: Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("proxyuser:proxysecret")), requests(1))
        End Using
    End Sub

    <Fact>
    Public Sub TheHtaccessDialogsCredentialsOpenAProtectedServer()
        ' Passing the credentials makes the CRM server demand them, so a login without them fails
        ' first.
        Using h As New Harness(htUser:="webuser", htPassword:="websecret")
            Ui.Expect(Of frmHTAccess)(Sub(f)
                                          f.HTUser.Text = "webuser"
                                          f.HTPass.Text = "websecret"
                                          f.Button1.PerformClick()
                                      End Sub)
            Ui.Expect(Of frmLogin)(Sub(f)
                                       f.ComboBox1.Text = "admin"
                                       f.txtVtigerPwd.Text = "admin"
                                       f.txtVtigerUrl.Text = h.Url
                                       f.cmdOk.PerformClick()
                                       ' After the first OK fails, the htaccess button opens the
                                       ' credentials dialog, whose queued script fills them in.
                                       ' The second OK then succeeds.
                                       f.bhtaccess.PerformClick()
                                       f.cmdOk.PerformClick()
                                   End Sub)
            h.MenuItem(1).Execute()
            Assert.Equal({"The connection to the CRM server failed (" & h.Url & ")", "Logged in to the CRM."}, Ui.Messages.Skip(1))
            Assert.True(LoggedIn)
        End Using
    End Sub

    <Fact>
    Public Sub AStoredLoginMarkedAutomaticLogsInAtStartAndOnlyThen()
        Using h As New Harness
            ' A login marked automatic is saved and then logged out, so only the stored file can
            ' drive the next load.
            h.Login(auto:=True)
            h.MenuItem(2).Execute()
            Ui.Messages.Clear()
            h.Load()
            ' The automatic login at load shows no message of its own; only the load's message is
            ' left.
            Assert.Equal({"COM/ActiveX support is not implemented"}, Ui.Messages)
            Assert.True(LoggedIn)
            ' Menu items 3 to 6 and the toolbar button all turn on after an automatic login.
            Assert.Equal({True, True, True, True, True}, {3, 4, 5, 6}.Select(Function(n) h.MenuItem(n).Enabled).Concat({h.ToolbarButton().Enabled}))

            Dim storedAuto As Boolean
            Ui.Expect(Of frmLogin)(Sub(f)
                                       ' The dialog reopens with the automatic flag as stored.
                                       ' Unticking it and confirming logs in again and saves the
                                       ' login as manual.
                                       storedAuto = f.Check2.Checked
                                       f.Check2.Checked = False
                                       f.cmdOk.PerformClick()
                                   End Sub)
            h.MenuItem(1).Execute()
            h.MenuItem(2).Execute()
            h.Load()
            Assert.True(storedAuto)
            ' With the flag cleared, the next load stays logged out and every login-dependent
            ' control is off.
            Assert.False(LoggedIn)
            Assert.Equal({False, False, False, False, False}, {3, 4, 5, 6}.Select(Function(n) h.MenuItem(n).Enabled).Concat({h.ToolbarButton().Enabled}))
        End Using
    End Sub

    <Fact>
    Public Sub AnAutomaticLoginThatFailsLeavesTheAddInLoggedOut()
        Using h As New Harness
            h.Login(auto:=True)
            h.MenuItem(2).Execute()
            Dim pref As New XmlDocument
            pref.Load(Path.Combine(UserDir(h), "Pref.xml"))
            ' Pointing the saved URL at a port with no listener makes the automatic login at load
            ' fail.
            Dim nowhere As String = "http://127.0.0.1:" & Harness.FreePort()
            pref.SelectSingleNode("//URL").InnerText = nowhere
            pref.Save(Path.Combine(UserDir(h), "Pref.xml"))
            Ui.Messages.Clear()
            h.Load()
            ' The failure is reported right after the load's message, and the add-in stays logged
            ' out.
            Assert.Equal({"COM/ActiveX support is not implemented", "The connection to the CRM server failed (" & nowhere & ")"}, Ui.Messages)
            Assert.False(LoggedIn)
            Assert.False(h.MenuItem(3).Enabled)
        End Using
    End Sub
End Class
