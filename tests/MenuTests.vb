Imports System.IO
Imports System.Linq
Imports System.Net

Public Class MenuTests
    <Fact>
    Public Sub LogoutReturnsToTheLoggedOutState()
        Using h As New Harness
            h.Login()
            h.MenuItem(2).Execute()
            ' Logging out clears the login flag and turns off the toolbar button and items 3 to 6,
            ' while log-in stays available.
            Assert.False(LoggedIn)
            Assert.True(h.MenuItem(1).Enabled)
            Assert.False(h.ToolbarButton().Enabled)
            Assert.Equal({False, False, False, False}, {3, 4, 5, 6}.Select(Function(n) h.MenuItem(n).Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub PreferencesAreSavedAndTheNextSyncUsesThem()
        Using h As New Harness
            h.Login()
            ' The preferences script is queued before the folder picker, which the button on
            ' TabPage2 opens; Button1 saves.
            Ui.Expect(Of frmPref)(Sub(f)
                                      f.RadioButton3.Checked = True
                                      f.CheckBox1.Checked = True
                                      f.TabControl1.SelectedTab = f.TabPage2
                                      f.Button3.PerformClick()
                                      f.Button1.PerformClick()
                                  End Sub)
            ' The folder picker is matched as a plain Form. Its single ListBox gets the folder
            ' path and its accept button confirms the choice.
            Ui.Expect(Of Form)(Sub(f)
                                   f.Controls.OfType(Of ListBox)().Single().SelectedItem = "\\Personal Folders\Project Contacts"
                                   CType(f.AcceptButton, Button).PerformClick()
                               End Sub)
            h.MenuItem(3).Execute()

            Dim pref As New XmlDocument
            ' pref_path is set by the login, so the saved preferences are read from the logged-in
            ' user's folder.
            pref.Load(Path.Combine(pref_path, "Pref.xml"))
            ' The chosen folder is saved by its entry id. The choices are also applied to the
            ' module fields at once.
            Assert.Equal({"2", "F0006", "True"}, {"Conflict", "Co-Folder", "CntPrivate"}.Select(Function(k) pref.SelectSingleNode("//" & k).InnerText))
            Assert.Equal("2", gsNtfyConflict)
            Assert.False(gsShowDlg)
            Assert.True(CntsPrivate)

            ' The sync status dialog is accepted straight away so the contact sync runs to the
            ' end.
            Ui.Expect(Of frmSyncStatus)(Sub(f) f.cmdAccept.PerformClick())
            h.MenuItem(4).Execute()
            Dim store As New XmlDocument
            store.Load(h.Store)
            ' After the sync the chosen folder holds two contacts, and the CRM data holds two
            ' contact records.
            Assert.Equal(2, store.SelectNodes("//Folder[@Name='Project Contacts']/ContactItem").Count)
            Assert.Equal(2, h.CrmRecords("contactitems").Count)
        End Using
    End Sub

    <Fact>
    Public Sub TaskAndCalendarFoldersWithoutAContactsFolderAreUsed()
        Using h As New Harness
            h.Login()
            Ui.Expect(Of frmPref)(Sub(f)
                                      f.TabControl1.SelectedTab = f.TabPage2
                                      ' Button4 and Button5 each open a folder picker, so two
                                      ' picker scripts are queued and both choose the same folder.
                                      ' No contacts folder is set.
                                      f.Button4.PerformClick()
                                      f.Button5.PerformClick()
                                      f.Button1.PerformClick()
                                  End Sub)
            For i As Integer = 1 To 2
                Ui.Expect(Of Form)(Sub(f)
                                       f.Controls.OfType(Of ListBox)().Single().SelectedItem = "\\Personal Folders\Project Contacts"
                                       CType(f.AcceptButton, Button).PerformClick()
                                   End Sub)
            Next
            h.MenuItem(3).Execute()

            Ui.Expect(Of frmSyncStatus)(Sub(f) f.cmdAccept.PerformClick())
            h.MenuItem(5).Execute()
            Dim store As New XmlDocument
            store.Load(h.Store)
            ' The task sync uses the chosen folder, which ends with two tasks.
            Assert.Equal(2, store.SelectNodes("//Folder[@Name='Project Contacts']/TaskItem").Count)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentationOpensTheHelpFile()
        Using h As New Harness
            ' The help file is compiled into the add-in's own build folder.
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CRM Plugins\Outlook Plugin", True).SetValue("Install_Dir", Path.GetFullPath(Path.Combine(Harness.Bin, "..", "..", "..", "..", "src", "bin", "Debug", "net48")))
            ' Take is called once first to discard anything opened earlier. The next Take then
            ' returns what menu item 7 opened.
            Opener.Take()
            h.MenuItem(7).Execute()
            Dim help As String = Opener.Take()
            Assert.EndsWith("CRM_Outlook_Plugin-eng.chm", help)
            ' The opened path uses backslashes, which are turned into slashes before checking that
            ' the file exists.
            Assert.True(File.Exists(help.Replace("\", "/")))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheLicenceStateAndSendsTheOrderUnpaid()
        Dim log As String = Path.GetTempFileName()
        Dim port As Integer = Harness.FreePort()
        ' The order service logs each request it receives to a temporary file. Setting it as the
        ' default web proxy routes the order's POST through it.
        Dim orders As Process = Process.Start(New ProcessStartInfo("mono", Path.Combine(Harness.Bin, "OrderService.exe") & " " & port & " " & log) With {.UseShellExecute = False})
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        Try
            Harness.WaitForPort(port)
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
            Using h As New Harness
                Opener.Take()
                Dim licence As String = Nothing
                ' The VAT script is queued first and runs when the About dialog's Button1 opens
                ' the VAT dialog.
                Ui.Expect(Of frmVAT)(Sub(f)
                                         f.TextBox1.Text = "buyer@example.at"
                                         f.TextBox2.Text = "ATU12345678"
                                         f.Button1.PerformClick()
                                     End Sub)
                Ui.Expect(Of frmAbout)(Sub(f)
                                           licence = f.Label4.Text
                                           f.Button1.PerformClick()
                                           f.Close()
                                       End Sub)
                h.MenuItem(8).Execute()
                Assert.Equal("This copy is not licensed.", licence)
                ' The order goes out as form data carrying the VAT-ID and the e-mail address, with
                ' the at sign URL-encoded. Afterwards the order page is opened and the copy stays
                ' unlicensed.
                Assert.Contains("POST http://www.vendor.example/pp/ HTTP/1.1 v=ATU12345678&p=buyer%40example.at", File.ReadAllText(log))
                Assert.Equal("http://vendor.example/plugin/index_us.html", Opener.Take())
                Assert.False(lizensiert)
            End Using
        Finally
            ' The default proxy is process-wide, so it is restored and the service stopped even
            ' when an assertion fails.
            WebRequest.DefaultWebProxy = proxy
            orders.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub TheOrderRefusesAGermanOrShortVatIdAndAMissingOne()
        Using h As New Harness
            Ui.Expect(Of frmVAT)(Sub(f)
                                     f.TextBox1.Text = "buyer@example.de"
                                     ' Each VAT-ID is tried in the one dialog session: a German
                                     ' one, one too short, and none at all. Each gives its own
                                     ' refusal.
                                     For Each vatId As String In {"DE123456789", "AT123", ""}
                                         f.TextBox2.Text = vatId
                                         f.Button1.PerformClick()
                                     Next
                                     f.Close()
                                 End Sub)
            ' The About dialog is shown directly, without the menu, and its Button1 opens the VAT
            ' dialog.
            Dim about As New frmAbout
            about.Show()
            about.Button1.PerformClick()
            about.Close()
            Assert.Equal({"A German VAT-ID cannot be used for an order without VAT.", "The VAT-ID is not valid.", "Please enter your VAT-ID."}, Ui.Messages.Skip(1))
        End Using
    End Sub
End Class
