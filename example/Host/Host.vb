' The host example: does Outlook's part for the add-in and no more. It opens the Outlook stand-in's
' store file, loads sydaNor.Connect as Outlook loads an add-in, and shows the active explorer: the
' command bars the add-in added, drawn as a real menu and toolbar whose clicks raise the buttons'
' Click events, and the mails of the Inbox and Sent Items, whose selected rows are the explorer's
' Selection. Start: mono Host.exe <store file>
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Host
    Inherits Form

    Private ReadOnly _explorer As Outlook.Explorer
    Private ReadOnly _mails As New ListView
    Private ReadOnly _controls As New Dictionary(Of ToolStripItem, CommandBarControl)

    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Dim outlookApp As New Outlook.Application(args(0))
        Dim addIn As Extensibility.IDTExtensibility2 = CType(CreateObject("sydaNor.Connect"), Extensibility.IDTExtensibility2)
        Dim custom As Array = New Object() {}
        addIn.OnConnection(outlookApp, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addIn.OnStartupComplete(custom)
        Application.Run(New Host(outlookApp))
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub

    Private Sub New(ByVal outlookApp As Outlook.Application)
        _explorer = outlookApp.ActiveExplorer()
        Text = "Outlook (host example)"
        Width = 800
        Height = 500

        _mails.View = View.Details
        _mails.FullRowSelect = True
        _mails.Dock = DockStyle.Fill
        _mails.Columns.Add("Folder", 100)
        _mails.Columns.Add("From / To", 200)
        _mails.Columns.Add("Subject", 300)
        _mails.Columns.Add("Date", 150)
        For Each folderType As Outlook.OlDefaultFolders In {Outlook.OlDefaultFolders.olFolderInbox, Outlook.OlDefaultFolders.olFolderSentMail}
            Dim folder As Outlook.MAPIFolder = outlookApp.GetNamespace("MAPI").GetDefaultFolder(folderType)
            For Each mail As Outlook.MailItem In folder.Items
                Dim row As ListViewItem = _mails.Items.Add(folder.Name)
                row.SubItems.Add(If(mail.ReceivedByName = "", mail.Recipients(1).Address, mail.SenderEmailAddress))
                row.SubItems.Add(mail.Subject)
                row.SubItems.Add(mail.SentOn.ToString())
                row.Tag = mail
            Next
        Next
        AddHandler _mails.SelectedIndexChanged, AddressOf SelectionChanged
        Controls.Add(_mails)

        ' The menu bar first, then every other command bar as a toolbar below it.
        For Each bar As CommandBar In _explorer.CommandBars
            Dim strip As ToolStrip = If(bar Is _explorer.CommandBars.ActiveMenuBar, New MenuStrip, New ToolStrip)
            For Each control As CommandBarControl In bar.Controls
                strip.Items.Add(AddItem(control, TypeOf strip Is MenuStrip))
            Next
            Controls.Add(strip)
            strip.BringToFront()
            If TypeOf strip Is MenuStrip Then MainMenuStrip = CType(strip, MenuStrip)
        Next
        _mails.BringToFront()
        RefreshStates()
    End Sub

    Private Function AddItem(ByVal control As CommandBarControl, ByVal inMenu As Boolean) As ToolStripItem
        Dim item As ToolStripItem
        If TypeOf control Is CommandBarPopup Then
            Dim menu As New ToolStripMenuItem(control.Caption)
            For Each child As CommandBarControl In CType(control, CommandBarPopup).Controls
                menu.DropDownItems.Add(AddItem(child, True))
            Next
            AddHandler menu.DropDownOpening, Sub() RefreshStates()
            item = menu
        Else
            item = If(inMenu, New ToolStripMenuItem(control.Caption), CType(New ToolStripButton(control.Caption), ToolStripItem))
            AddHandler item.Click, Sub()
                                       CType(control, CommandBarButton).Execute()
                                       RefreshStates()
                                   End Sub
        End If
        _controls(item) = control
        Return item
    End Function

    Private Sub RefreshStates()
        For Each pair As KeyValuePair(Of ToolStripItem, CommandBarControl) In _controls
            pair.Key.Enabled = pair.Value.Enabled
        Next
    End Sub

    Private Sub SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        _explorer.Selection.Clear()
        For Each row As ListViewItem In _mails.SelectedItems
            _explorer.Selection.Add(row.Tag)
        Next
    End Sub
End Class
