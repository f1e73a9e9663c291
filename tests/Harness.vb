Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test's world: the registry values, a user folder, the sample Outlook store and CRM data
''' copied into a folder of its own, the CRM stand-in started on a free port, and the add-in loaded
''' by the host's calls.
''' </summary>
Public Class Harness
    Implements IDisposable

    Public Shared ReadOnly Bin As String = Path.GetDirectoryName(GetType(Harness).Assembly.Location)
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "sydaNor-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Store As String = Path.Combine(Dir, "outlook.xml")
    Public ReadOnly CrmData As String = Path.Combine(Dir, "crm.xml")
    Public ReadOnly Port As Integer = FreePort()
    Public OutlookApp As Outlook.Application
    Private ReadOnly _crm As Process

    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "sydaNor-registry"))
    End Sub

    Public Sub New(Optional ByVal language As String = "en_us", Optional ByVal htUser As String = "", Optional ByVal htPassword As String = "")
        Directory.CreateDirectory(Path.Combine(Dir, "user"))
        File.Copy(Path.Combine(Bin, "sample", "outlook.xml"), Store)
        File.Copy(Path.Combine(Bin, "sample", "crm.xml"), CrmData)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\CRM Plugins\Outlook Plugin")
        key.SetValue("Install_Dir", Bin)
        key.SetValue("User_Dir", Path.Combine(Dir, "user"))
        key.SetValue("Language", language)
        key.Close()

        _crm = Process.Start(New ProcessStartInfo("mono", String.Join(" ", Path.Combine(Bin, "CrmServer.exe"), CrmData, Port, htUser, htPassword)) With {.UseShellExecute = False})
        WaitForPort(Port)

        Ui.Reset()
        Ui.Start()
        ResetGlobals()
        Load()
    End Sub

    ''' <summary>Outlook's start: a fresh Outlook on the store loads a fresh add-in.</summary>
    Public Sub Load()
        OutlookApp = New Outlook.Application(Store)
        Dim custom As Array = New Object() {}
        Dim addIn As New Connect
        addIn.OnConnection(OutlookApp, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addIn.OnStartupComplete(custom)
    End Sub

    ' The add-in's state lives in module fields; each test starts from a fresh load.
    Private Sub ResetGlobals()
        LoggedIn = False
        pref_path = ""
        gsVtUserLogFile = ""
        gsVtProxy = "" : gsVtPUser = "" : gsVtPPW = ""
        gsCredentialsUser = "" : gsCredentialsPW = ""
        gsCntsSyncFolderId = "" : gsTaskSyncFolderId = "" : gsClndrSyncFolderId = ""
    End Sub

    Public ReadOnly Property Explorer As Outlook.Explorer
        Get
            Return OutlookApp.ActiveExplorer()
        End Get
    End Property

    ''' <summary>The add-in's menu item n (1 to 8).</summary>
    Public Function MenuItem(ByVal n As Integer) As CommandBarButton
        Return CType(CType(Explorer.CommandBars.ActiveMenuBar.Controls(0), CommandBarPopup).Controls(n - 1), CommandBarButton)
    End Function

    Public Function ToolbarButton() As CommandBarButton
        Return CType(Explorer.CommandBars(1).Controls(0), CommandBarButton)
    End Function

    Public ReadOnly Property Url As String
        Get
            Return "127.0.0.1:" & Port
        End Get
    End Property

    ''' <summary>Logs in as the sample user through the login dialog, saving the login.</summary>
    Public Sub Login(Optional ByVal password As String = "admin", Optional ByVal auto As Boolean = False)
        Ui.Expect(Of frmLogin)(Sub(f)
                                   f.ComboBox1.Text = "admin"
                                   f.txtVtigerPwd.Text = password
                                   f.txtVtigerUrl.Text = Url
                                   f.Check1.Checked = True
                                   f.Check2.Checked = auto
                                   f.cmdOk.PerformClick()
                               End Sub)
        MenuItem(1).Execute()
    End Sub

    ''' <summary>The CRM data file's records of one kind, e.g. "contactitems".</summary>
    Public Function CrmRecords(ByVal itemName As String) As XmlNodeList
        Dim doc As New XmlDocument
        doc.Load(CrmData)
        Return doc.GetElementsByTagName(itemName)
    End Function

    ''' <summary>The Outlook store file's items of one type, e.g. "ContactItem".</summary>
    Public Function StoreItems(ByVal typeName As String) As XmlNodeList
        Dim doc As New XmlDocument
        doc.Load(Store)
        Return doc.GetElementsByTagName(typeName)
    End Function

    Public Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Public Shared Sub WaitForPort(ByVal port As Integer)
        For i As Integer = 1 To 200
            Try
                Using client As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(50)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.DisposeForms()
        _crm.Kill()
        _crm.WaitForExit()
        Directory.Delete(Dir, True)
    End Sub
End Class
