' Outlook add-in that Outlook calls through IDTExtensibility2. OnConnection keeps the Outlook
' application object. OnStartupComplete then checks the license, loads the language file, turns
' the embedded icons into COM pictures, builds the menu and toolbar, publishes the application
' object and tries an automatic login. The public click handlers serve the command bar buttons:
' login and logout toggle which buttons are enabled, three buttons start a sync by module key, and
' the rest open dialogs or the help file. Shared state such as lizensiert, LoggedIn, gsSyncModule
' and oOlApp links this class to the rest of the add-in.
Imports Microsoft.Office.Core
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
<GuidAttribute("7E88AC8E-D41D-4292-9C5A-C4D669AD5BB0"), ProgIdAttribute("sydaNor.Connect")> Partial Public Class Connect
    Implements Extensibility.IDTExtensibility2
    ''' <summary>
    ''' Command bar buttons of this class; the handlers below also use buttonOne, buttonEmail and
    ''' buttonThree to buttonSix, which are not declared in this part of the partial class.
    ''' </summary>
    Dim buttonTwo As Microsoft.Office.Core.CommandBarButton
    Dim buttonSeven As Microsoft.Office.Core.CommandBarButton
    Dim buttonEight As Microsoft.Office.Core.CommandBarButton
    Dim menuTag As String = "A unique tag"
    ''' <summary>
    ''' COM pictures for the button faces, filled by GetImage before AddMenuBar and AddToolbar run
    ''' in OnStartupComplete. Any of them stays Nothing if GetImage fails before reaching it.
    ''' </summary>
    Dim LoginIcon As stdole.IPictureDisp
    Dim LogoutIcon As stdole.IPictureDisp
    Dim PrefIcon As stdole.IPictureDisp
    Dim ContactIcon As stdole.IPictureDisp
    Dim TaskIcon As stdole.IPictureDisp
    Dim CalendarIcon As stdole.IPictureDisp
    Dim DocuIcon As stdole.IPictureDisp
    Dim AboutIcon As stdole.IPictureDisp
    Dim EmailIcon As stdole.IPictureDisp
    ''' <summary>
    ''' Mask pictures that pair with the icons above; there is no mask for the email icon.
    ''' </summary>
    Dim LoginMask As stdole.IPictureDisp
    Dim LogoutMask As stdole.IPictureDisp
    Dim PrefMask As stdole.IPictureDisp
    Dim ContactMask As stdole.IPictureDisp
    Dim TaskMask As stdole.IPictureDisp
    Dim CalendarMask As stdole.IPictureDisp
    Dim DocuMask As stdole.IPictureDisp
    Dim AboutMask As stdole.IPictureDisp

    ''' <summary>
    ''' Shared, so every Connect instance in the process sees the license loaded in
    ''' OnStartupComplete.
    ''' </summary>
    Private Shared _license As Infralution.Licensing.AuthenticatedLicense
    ''' <summary>
    ''' License file path under the machine-wide common application data folder, passed to
    ''' GetLicense as the file to read.
    ''' </summary>
    Private Shared _licenseFile As String = _
    System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & _
    "\AuthenticatedApp\AuthenticatedApp.lic"

    ''' <summary>
    ''' Set in OnConnection, which the host calls before OnStartupComplete, so it is available when
    ''' OnStartupComplete copies it to oOlApp.
    ''' </summary>
    Dim applicationObject As Microsoft.Office.Interop.Outlook.Application

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
    End Sub
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub
    ''' <summary>
    ''' Runs once Outlook has finished loading. The order matters: the license and language come
    ''' first, icons must exist before the bars are built, and oOlApp is set before the auto login
    ''' runs.
    ''' </summary>
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
        ' The license parameters are passed as one XML string. A Nothing result means no valid
        ' license, which lizensiert records for other code.
        Try
            ' Initialise the license
            _license = New Infralution.Licensing.AuthenticatedLicenseProvider().GetLicense("<AuthenticatedLicenseParameters>" + _
                        "  <EncryptedLicenseParameters>" + _
                        "    <ProductName>quasarix Outlook Plugin 5.1.0.3</ProductName>" + _
                        "    <RSAKeyValue>" + _
                        "      <Modulus>YOUR_LICENSE_RSA_MODULUS</Modulus>" + _
                        "      <Exponent>AQAB</Exponent>" + _
                        "    </RSAKeyValue>" + _
                        "    <DesignSignature>YOUR_DESIGN_SIGNATURE</DesignSignature>" + _
                        "    <RuntimeSignature>YOUR_RUNTIME_SIGNATURE</RuntimeSignature>" + _
                        "    <KeyStrength>7</KeyStrength>" + _
                        "  </EncryptedLicenseParameters>" + _
                        "  <AuthenticationServerURL>http://www.license-server.example/authenticate/AuthenticationService.asmx</AuthenticationServerURL>" + _
                        "  <ServerRSAKeyValue>" + _
                        "    <Modulus>YOUR_SERVER_RSA_MODULUS</Modulus>" + _
                        "    <Exponent>AQAB</Exponent>" + _
                        "  </ServerRSAKeyValue>" + _
                      "</AuthenticatedLicenseParameters>" _
                       , _licenseFile, True)

            ' Update License Status
            If _license Is Nothing Then
                lizensiert = False
            Else
                lizensiert = True
            End If

            PCUser = "\" & System.Windows.Forms.SystemInformation.UserName & "\"

            'Language file will be loaded only once.
            If LoadLang() = False Then
                ' A failed language load is reported in both languages, since no translated text
                ' is available at that point.
                sMsgDlg("Error while loading language file // Fehler beim Laden der Sprachdatei", 0)
            End If

            ' Set whether or not LoadLang succeeded.
            Lang_Loaded = True

            GetImage()
            ' RemoveMenubar has an empty body, so the call has no effect.
            RemoveMenubar()
            AddMenuBar()
            AddToolbar()

            ' Initialize evaluation monitor
            Dim _evalMonitor As New Infralution.Licensing.RegistryEvaluationMonitor("quasarixOLPlugin")

            ' Assigned after the bars inside the Try. If any earlier step throws, the Catch skips
            ' this and oOlApp stays unset.
            oOlApp = applicationObject

            ' The first stored login logs in now when it is marked "Log in automatically".
            Using frmAutoLogin As New frmLogin
                frmAutoLogin.DoAutoLogin()
            End Using

        Catch excError As Exception
            ' Any failure in the steps above ends startup at that step, and the remaining steps
            ' are skipped.
            MsgBox("OnStartupComplete - " & excError.Message)
        End Try
    End Sub
    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
    End Sub
    ''' <summary>
    ''' Only stores the host application; a cast failure is reported and leaves applicationObject as
    ''' Nothing.
    ''' </summary>
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        Try
            applicationObject = CType(application, Microsoft.Office.Interop.Outlook.Application)
        Catch excError As Exception
            MsgBox("OnConnection - " & excError.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Disables the login button before the modal login dialog opens, so the button cannot start a
    ''' second login. Only ButtonTwo_Click shown here enables it again.
    ''' </summary>
    Public Sub ButtonOne_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        ' Connect
        buttonOne.Enabled = False
        Dim frmLoginForm As New frmLogin
        frmLoginForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Logout only clears LoggedIn and swaps which buttons are usable. Documentation and About stay
    ''' as they are, because buttonSeven and buttonEight are not touched.
    ''' </summary>
    Public Sub ButtonTwo_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        ' Disconnect
        LoggedIn = False
        buttonOne.Enabled = True
        buttonEmail.Enabled = False
        buttonThree.Enabled = False
        buttonFour.Enabled = False
        buttonFive.Enabled = False
        buttonSix.Enabled = False
    End Sub
    Public Sub ButtonThree_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        ' Preferences
        Dim frmPrefForm As New frmPref
        frmPrefForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Each sync button writes its module key to gsSyncModule before calling SyncMain with the same
    ''' key, so code that reads the global during the sync sees the current module.
    ''' </summary>
    Public Sub ButtonFour_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        gsSyncModule = "CONTACTSYNC"
        SyncMain("CONTACTSYNC")
    End Sub
    Public Sub ButtonFive_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        gsSyncModule = "TASKSYNC"
        SyncMain("TASKSYNC")
    End Sub
    Public Sub ButtonSix_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        gsSyncModule = "CALENDARSYNC"
        SyncMain("CALENDARSYNC")
    End Sub
    ''' <summary>
    ''' Reads the language and install directory from the registry through RegWertFrage. Only the
    ''' exact value "de_de" selects the German help file; any other value, including an empty one,
    ''' selects the English file.
    ''' </summary>
    Public Sub ButtonSeven_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        Try
            'Documentation
            If RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = "de_de" Then
                OpenWithDesktop(RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Documents\CRM_Outlook_Plugin-de.chm")
            Else
                OpenWithDesktop(RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Documents\CRM_Outlook_Plugin-eng.chm")
            End If
        Catch excError As Exception
            ' A registry or file-opening failure is shown as a message instead of being passed to
            ' Outlook.
            MsgBox(excError.Message)
        End Try
    End Sub
    Public Sub ButtonEight_Click(ByVal buttonControl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        ' About
        Dim frmAboutForm As New frmAbout
        frmAboutForm.ShowDialog()
    End Sub
    Private Sub RemoveMenubar()
    End Sub
    ''' <summary>
    ''' Opens the frmAddMsg dialog modally.
    ''' </summary>
    Private Sub ButtonClick(ByVal ctrl As Microsoft.Office.Core.CommandBarButton, ByRef Cancel As Boolean)
        Dim frmAddMsgForm As New frmAddMsg
        frmAddMsgForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Converts each embedded icon resource into an IPictureDisp for the command bar fields. It
    ''' reuses one ImageList, adding one icon, converting Images(0) and clearing the list each time,
    ''' so index 0 always refers to the current icon.
    ''' </summary>
    Private Function GetImage() As Boolean
        Dim LoginInfo As Icon
        Dim LogoutInfo As Icon
        Dim PrefInfo As Icon
        Dim ContactInfo As Icon
        Dim TaskInfo As Icon
        Dim CalendarInfo As Icon
        Dim DocuInfo As Icon
        Dim AboutInfo As Icon
        Dim EmailInfo As Icon
        Dim LoginMaskInfo As Icon
        Dim LogoutMaskInfo As Icon
        Dim PrefMaskInfo As Icon
        Dim ContactMaskInfo As Icon
        Dim TaskMaskInfo As Icon
        Dim CalendarMaskInfo As Icon
        Dim DocuMaskInfo As Icon
        Dim AboutMaskInfo As Icon

        Try
            ' Get Data from resources
            LoginInfo = My.Resources.login
            LogoutInfo = My.Resources.logout
            PrefInfo = My.Resources.preferences
            ContactInfo = My.Resources.contacts
            TaskInfo = My.Resources.tasks
            CalendarInfo = My.Resources.calendar
            DocuInfo = My.Resources.documentation
            AboutInfo = My.Resources.about
            EmailInfo = My.Resources.email
            LoginMaskInfo = My.Resources.LoginMask
            LogoutMaskInfo = My.Resources.LogoutMask
            PrefMaskInfo = My.Resources.PreferencesMask
            ContactMaskInfo = My.Resources.ContactsMask
            TaskMaskInfo = My.Resources.TasksMask
            CalendarMaskInfo = My.Resources.CalendarMask
            DocuMaskInfo = My.Resources.DocumentationMask
            AboutMaskInfo = My.Resources.aboutMask

            Dim ImageList As New ImageList

            ' The icon goes through the ImageList, and the resulting image is passed to
            ' ConvertImage.Convert.
            ImageList.Images.Add(LoginInfo)
            LoginIcon = ConvertImage.Convert(ImageList.Images(0))
            ' Clearing here keeps the list at one entry; without it, Images(0) would keep
            ' returning the login icon.
            ImageList.Images.Clear()

            ImageList.Images.Add(LogoutInfo)
            LogoutIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(PrefInfo)
            PrefIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(ContactInfo)
            ContactIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(TaskInfo)
            TaskIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(CalendarInfo)
            CalendarIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(DocuInfo)
            DocuIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(AboutInfo)
            AboutIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(EmailInfo)
            EmailIcon = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(LoginMaskInfo)
            LoginMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(LogoutMaskInfo)
            LogoutMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(PrefMaskInfo)
            PrefMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(ContactMaskInfo)
            ContactMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(TaskMaskInfo)
            TaskMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(CalendarMaskInfo)
            CalendarMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(DocuMaskInfo)
            DocuMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ImageList.Images.Add(AboutMaskInfo)
            AboutMask = ConvertImage.Convert(ImageList.Images(0))
            ImageList.Images.Clear()

            ' Disposed only when every conversion succeeded; if a step throws, the Catch is
            ' entered before this line.
            ImageList.Dispose()


        Catch ex As Exception
            ' A failure stops at the icon being processed, so it and all later icons and masks
            ' stay Nothing.
            MessageBox.Show(ex.Message)
        End Try

        ' Returns True whether or not the Try block finished, so callers cannot tell from the
        ' result that images are missing.
        GetImage = True
    End Function
End Class
