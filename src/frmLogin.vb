Option Strict Off
Option Explicit On
Imports System.Linq
Imports Microsoft.Office.Interop

Public Class frmLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When False, which DoAutoLogin sets, OK_Click skips the success message box but still logs
    ''' the success message.
    ''' </summary>
    Private shownext As Boolean = True
    ''' <summary>
    ''' Holds the full path of each saved user folder, in the same order as ComboBox1.Items, because
    ''' frmLogin_Load appends to both in one loop. Load_Credentials relies on that by reading it
    ''' with the combo's SelectedIndex.
    ''' </summary>
    Private arr_folder() As String

    ''' <summary>
    ''' Validates the form, builds the service URI, and logs in over SOAP. On "TRUES" it configures
    ''' the user folder, saves or clears the stored credentials, loads the sync settings, enables
    ''' the toolbar buttons and closes the form.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        Dim sRetVal As String
        Dim sErrMsg As String = ""
        Dim errorMsg As String
        Dim errorCount As Short

        Try

            ' Numbers each missing field in turn. With both fields empty, errorMsg becomes "1.
            ' User Name 2. Password".
            errorMsg = ""
            ' sErrMsg is what the Catch shows. It holds a general message here and is replaced
            ' with one naming the URL once the login step begins.
            sErrMsg = modLang.gMsg001
            If Trim(ComboBox1.Text) = "" Then
                errorCount = errorCount + 1
                errorMsg = errorCount & ". User Name "
            End If

            If Trim(txtVtigerPwd.Text) = "" Then
                errorCount = errorCount + 1
                errorMsg = errorMsg & errorCount & ". Password"
            End If

            If errorMsg <> "" Then
                modvtigerUtils.sMsgDlg(modLang.Login_Message1 & vbNewLine & errorMsg)
                Exit Sub
            End If

            sErrMsg = modLang.Login_LogM1 & " (" & Trim(txtVtigerUrl.Text) & ")"
            If Not (Trim(txtVtigerUrl.Text.ToLower).Contains("http://") Or Trim(txtVtigerUrl.Text.ToLower).Contains("https://")) Then txtVtigerUrl.Text = Trim(txtVtigerUrl.Text).Insert(0, "http://")
            modvtigerUtils.gsVtUrl = New Uri(Trim(txtVtigerUrl.Text) & "/vtigerservice.php?service=outlook")

            Dim username As String = ComboBox1.Text
            ' Removes the " (folder)" suffix that frmLogin_Load adds to saved entries. For "admin
            ' (host)", IndexOf("(") is 6 and Substring(0, 5) gives "admin"; the -1 drops the
            ' space.
            If (username.Contains("(")) Then username = (username.Substring(0, username.IndexOf("(") - 1)).Trim()
            sRetVal = modvtigerSoap.sVtSoLogin(username, Trim(txtVtigerPwd.Text), "1.540.001")

            ' Only these three replies are handled. Any other value ends the Sub with no message.
            If Trim(sRetVal) = "TRUES" Then

                Dim checkuri As String = txtVtigerUrl.Text
                checkuri = checkuri.Replace("http://", "").Replace("https://", "").Replace("/", " ").Replace(":", "")
                modPref.pref_path = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "User_Dir") & modvtigerUtils.PCUser & checkuri & "\" & username & "\"

                ' Must run before any SetPref call, since it opens the preference file at
                ' pref_path. If it fails, gsLoginSuccess is False and the form stays open.
                DoUserConfiguration(username)
                If Not gsLoginSuccess Then Exit Sub

                ' Check1 means the credentials are saved. The password, proxy password and
                ' HTTP-auth password are stored encrypted, and the other values as plain text.
                If (Check1.Checked) Then

                    SetPref("User", username)
                    SetPref("Save", "True")
                    If (Check2.Checked) Then
                        SetPref("Auto", "True")
                    Else
                        SetPref("Auto", "False")
                    End If

                    ' Must be built with the same key as in Load_Credentials, or the saved values
                    ' cannot be decrypted on the next start.
                    Dim oCrypt As modCrypt.Simple3Des = New modCrypt.Simple3Des("ENCRYPTION_KEY_PLACEHOLDER")
                    Dim connectpw As String = oCrypt.EncryptData(txtVtigerPwd.Text)

                    SetPref("Password", connectpw)
                    SetPref("URL", txtVtigerUrl.Text)
                    SetPref("Proxy", gsVtProxy)
                    SetPref("PUser", gsVtPUser)
                    SetPref("PPW", oCrypt.EncryptData(gsVtPPW))
                    SetPref("HTUser", gsCredentialsUser)
                    SetPref("HTPW", oCrypt.EncryptData(gsCredentialsPW))

                Else
                    ' When not saving, every stored secret and the URL are blanked, but the saved
                    ' User entry is left unchanged.
                    SetPref("Save", "False")
                    SetPref("Auto", "False")
                    SetPref("Password", "")
                    SetPref("URL", "")
                    SetPref("Proxy", "")
                    SetPref("PUser", "")
                    SetPref("PPW", "")
                    SetPref("HTUser", "")
                    SetPref("HTPW", "")
                End If

                ' Reads the sync settings from the preference file that DoUserConfiguration just
                ' opened.
                Load_Data()

                modvtigerUtils.buttonEmail.Enabled = True
                buttonThree.Enabled = True

                buttonFour.Enabled = True

                buttonFive.Enabled = True

                buttonSix.Enabled = True

                If shownext Then modvtigerUtils.sMsgDlg(modLang.Login_LogM2)

                ' Closing raises frmLogin_Close, which re-enables buttonOne. LoggedIn is set only
                ' after that.
                Me.Close()
                LoggedIn = True
                modvtigerUtils.LogTheMessage(modLang.Login_LogM2)

            ElseIf Trim(sRetVal) = "VERSION" Then

                modvtigerUtils.sMsgDlg(modLang.Login_Message2)
                Exit Sub

            ElseIf Trim(sRetVal) = "FALSES" Then

                modvtigerUtils.sMsgDlg(modLang.Login_Message3)
                Exit Sub

            End If
        Catch ex As Exception
            If sErrMsg <> "" Then modvtigerUtils.sMsgDlg(sErrMsg)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the log file for the user, sets the global user id and login flags, then opens the
    ''' preference file at pref_path, which the caller must set first. gsLoginSuccess is set True
    ''' before the preference file is tried, so the Catch resets it when either step fails.
    ''' </summary>
    Public Sub DoUserConfiguration(ByVal sVtigerUserId As String)
        ' ==============================================================
        ' Inputs  : UserId for which the File must be open, parameter
        ' ==============================================================
        Try

            ' If user not common initialize log file with userId
            If (Not (bIntializeLogFile(sVtigerUserId))) Then Throw New Exception()

            gsVtUserId = sVtigerUserId
            gsLoginSuccess = True
            logintrue = True
            ' InitPrefFile returning an empty string is treated as failure and sent to the Catch.
            If InitPrefFile(pref_path) = "" Then Throw New Exception()

            LogTheMessage(modLang.Login_LogM4)

        Catch ex As Exception
            gsLoginSuccess = False
            If modLang.Login_LogM3 <> "" Then modvtigerUtils.sMsgDlg(modLang.Login_LogM3)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the language texts, then fills ComboBox1 with one "user (server)" entry per saved
    ''' user folder.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            'language changes
            Dim Lang As String
            Lang = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")
            ' Only these two language codes switch the banner and window icon.
            If Lang = "zh_si" Or Lang = "zh_tr" Then
                LogoPictureBox.Image = My.Resources.banner_165x258c
                Me.Icon = My.Resources.crm_nowC
            End If

            UsernameLabel.Text = modLang.Login_UserName
            PasswordLabel.Text = modLang.Login_Password
            Check1.Text = modLang.Login_Save
            Check2.Text = modLang.Login_Auto
            cmdCancel.Text = modLang.Login_Abort
            cmdOk.Text = modLang.Login_Connect
            Me.Text = modLang.Frm_Login

            ' Expects two levels under the per-user base folder. Each subfolder is a server
            ' folder, and each of its subfolders is a user folder.
            If My.Computer.FileSystem.DirectoryExists(modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "User_Dir") & modvtigerUtils.PCUser) Then
                Dim i As Integer = 0
                For Each foldername As String In My.Computer.FileSystem.GetDirectories(modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "User_Dir") & modvtigerUtils.PCUser)
                    Dim folder As String = foldername.Substring(foldername.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                    For Each userfolder As String In My.Computer.FileSystem.GetDirectories(foldername)
                        Dim name As String = userfolder.Substring(userfolder.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1) & " (" & folder & ")"
                        ComboBox1.Items.Add(name)
                        ' Grows arr_folder by one per entry so its indexes stay aligned with
                        ' ComboBox1.Items.
                        ReDim Preserve arr_folder(i)
                        arr_folder(i) = userfolder
                        i = i + 1
                    Next
                Next
                If ComboBox1.Items.Count <> 0 Then
                    ' Setting SelectedIndex raises SelectedIndexChanged, which loads the first
                    ' saved user's credentials into the form.
                    ComboBox1.SelectedIndex = 0
                End If

            End If


        Catch ex As Exception
            If ex.Message <> "" Then modvtigerUtils.sMsgDlg("frmLogin_Load - " & ex.Message)
        End Try
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Clears stored secrets only when saving is unchecked and a user folder has already
            ' been chosen, for example by selecting a saved entry. Without a pref_path there is no
            ' file to write.
            If (Not (Check1.Checked)) And pref_path <> "" Then
                SetPref("Save", "False")
                SetPref("Auto", "False")
                SetPref("Password", "")
                SetPref("URL", "")
                SetPref("Proxy", "")
                SetPref("PUser", "")
                SetPref("PPW", "")
                SetPref("HTUser", "")
                SetPref("HTPW", "")
            End If
            Me.Close()
        Catch ex As Exception
            modvtigerUtils.sMsgDlg("frmLogin Cancel_Click - " & ex.Message)
            Me.Close()
        End Try

    End Sub

    Private Sub frmLogin_Close(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.FormClosed
        ' Runs on every close, whether after login, Cancel or the window's close box.
        modvtigerUtils.buttonOne.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs the Load handler directly so the saved credentials of the first combo entry get loaded.
    ''' It then logs in only if that entry's stored Auto flag checked Check2. shownext is cleared
    ''' first so no success dialog appears.
    ''' </summary>
    Public Sub DoAutoLogin()

        Try
            shownext = False
            frmLogin_Load(Nothing, Nothing)
            If Not Check2.Checked Then Exit Sub
            OK_Click(Nothing, Nothing)
            modvtigerUtils.buttonOne.Enabled = True

        Catch ex As Exception
            modvtigerUtils.sMsgDlg("frmLogin DoAutoLogin - " & ex.Message)
        End Try
    End Sub

    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
        ' Auto-login depends on saved credentials, so unchecking Save also disables and clears
        ' Auto.
        If (Check1.Checked) Then
            Check2.Enabled = True
        Else
            Check2.Enabled = False
            Check2.Checked = False
        End If
    End Sub

    Private Sub BProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BProxy.Click
        Dim f As frmProxy = New frmProxy()
        f.ShowDialog()
        f.Dispose()

    End Sub

    Private Sub bhtaccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bhtaccess.Click
        Dim f As frmHTAccess = New frmHTAccess()
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Load_Credentials(ComboBox1.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Points pref_path at the chosen user's folder, opens its preference file, and fills the form
    ''' and proxy/HTTP-auth globals with the decrypted values. An index of -1 makes arr_folder
    ''' raise, and the Catch reports it.
    ''' </summary>
    Private Sub Load_Credentials(index As Integer)
        Try
            modPref.pref_path = arr_folder(index) & "\"

            InitPrefFile(modPref.pref_path)

            Dim pw As String = GetPref("Password")
            Dim oCrypt As modCrypt.Simple3Des = New modCrypt.Simple3Des("ENCRYPTION_KEY_PLACEHOLDER")

            Dim PlainTextPW As String = oCrypt.DecryptData(pw)

            txtVtigerPwd.Text = PlainTextPW

            txtVtigerUrl.Text = GetPref("URL")

            gsVtProxy = GetPref("Proxy")
            gsVtPUser = GetPref("PUser")
            gsVtPPW = oCrypt.DecryptData(GetPref("PPW"))
            gsCredentialsUser = GetPref("HTUser")
            gsCredentialsPW = oCrypt.DecryptData(GetPref("HTPW"))
            ' Set before Check2 so Check1_CheckedChanged has already enabled Check2 when the
            ' stored Auto value is applied.
            Check1.CheckState = CheckState.Checked
            Check2.Checked = (GetPref("Auto") = "True")
        Catch ex As Exception
            modvtigerUtils.sMsgDlg("Load_Credentials - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Copies sync preferences into globals, with defaults for missing keys. It is Shared and takes
    ''' no form state, so it depends only on the preference file opened beforehand.
    ''' </summary>
    Friend Shared Sub Load_Data()
        Try

            ' If any one of the three folder ids is stored, all three are taken from the
            ' preferences, even empty ones. Otherwise the ids are cleared and the default Outlook
            ' contacts, tasks and calendar folder paths are used.
            If GetPref("Co-Folder") <> "" Or GetPref("Ta-Folder") <> "" Or GetPref("Ca-Folder") <> "" Then
                gsCntsSyncFolderId = GetPref("Co-Folder")
                gsTaskSyncFolderId = GetPref("Ta-Folder")
                gsClndrSyncFolderId = GetPref("Ca-Folder")
            Else
                gsCntsSyncFolderId = ""
                gsTaskSyncFolderId = ""
                gsClndrSyncFolderId = ""
                gsCntsSyncFolder = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).FolderPath
                gsTaskSyncFolder = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks).FolderPath
                gsClndrSyncFolder = oOlApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).FolderPath
            End If

            If GetPref("Conflict") <> "" Then
                gsNtfyConflict = GetPref("Conflict")
                ' A stored value of 0 means the conflict dialog is shown, and any other number
                ' hides it. A non-numeric value makes CInt throw into the Catch.
                If CInt(gsNtfyConflict) = 0 Then

                    gsShowDlg = True
                Else
                    gsShowDlg = False
                End If
            Else
                gsNtfyConflict = 0
                gsShowDlg = True
            End If

            If GetPref("ClndrDate") <> "" Then
                ' CDate parses with the current culture.
                ClndrSyncDate = CDate(GetPref("ClndrDate"))
            Else
                ' Parsed with the German day.month.year format, so the default is always 1 January
                ' 2000 whatever the current culture is.
                ClndrSyncDate = Date.Parse("01.01.2000", New System.Globalization.CultureInfo("de-de"))
            End If

            ' Only the exact text "True" enables the flag; any other value, including "true" or
            ' empty, leaves it False.
            If GetPref("CntPrivate") = "True" Then
                CntsPrivate = True
            Else
                CntsPrivate = False
            End If

            If GetPref("ClndrPrivate") = "True" Then
                ClndrPrivate = True
            Else
                ClndrPrivate = False
            End If

            If GetPref("Debug") = "True" Then
                DebugActive = True
            Else
                DebugActive = False
            End If

        Catch ex As Exception
            modvtigerUtils.sMsgDlg("Load_Data - " & ex.Message)
        End Try
    End Sub
End Class
