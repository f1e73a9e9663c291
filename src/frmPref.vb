''' <summary>
''' Edits the add-in's sync preferences. On load it reads the conflict rule, the three sync folders,
''' the private and debug flags and the calendar start date into the controls. On Button1 it writes
''' them back through SetPref and reloads the globals with frmLogin.Load_Data. The chosen folder
''' EntryIDs live in sFolderIds between load and save, so a folder picked with Button3 to Button5 is
''' only stored when Button1 is pressed, and Button2 closes without saving. Errors in load, pick and
''' save are shown and logged, and a failed save leaves the dialog open.
''' </summary>
Public Class frmPref
    ' The sync folders of contacts, tasks and calendar: their Pref.xml keys and the EntryIDs
    ' chosen; an empty id means Outlook's default folder.
    Private ReadOnly sFolderKeys() As String = {"Co-Folder", "Ta-Folder", "Ca-Folder"}
    ''' <summary>
    ''' The array has three slots, 0 to 2, matched by index to sFolderKeys, to TextBox1 to TextBox3
    ''' and to Button3 to Button5.
    ''' </summary>
    Private sFolderIds(2) As String

    Private Sub frmPref_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sLanguage As String = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")

            If sLanguage = "zh_si" Or sLanguage = "zh_tr" Then
                Me.Icon = My.Resources.crm_nowC
            End If

            Me.Text = Frm_Pref
            Me.TabPage1.Text = Pref_Tab1
            Me.TabPage2.Text = Pref_Tab2
            Me.TabPage3.Text = Pref_Tab3
            Me.GroupBox1.Text = Pref_Group1
            Me.RadioButton1.Text = Pref_Check1
            Me.RadioButton2.Text = Pref_Check2
            Me.RadioButton3.Text = Pref_Check3
            Me.Label1.Text = Pref_Label1
            Me.Label2.Text = Pref_Label2
            Me.Label3.Text = Pref_Label3
            Me.Label4.Text = Pref_Label4
            Me.CheckBox1.Text = Pref_CntCheck1
            Me.CheckBox2.Text = Pref_CntCheck2
            Me.CheckBox3.Text = Pref_Label5
            Me.Button1.Text = Pref_Button1
            Me.Button2.Text = Pref_Button2
            Me.Button3.Text = Pref_Button3
            Me.Button4.Text = Pref_Button3
            Me.Button5.Text = Pref_Button3

            ' 0 asks, 1 lets Outlook win and 2 lets the CRM win.
            If GetPref("Conflict") = "1" Then
                Me.RadioButton2.Checked = True
            ElseIf GetPref("Conflict") = "2" Then
                Me.RadioButton3.Checked = True
            Else
                Me.RadioButton1.Checked = True
            End If

            ' The index i ties key, id and text box together. A stored id that Outlook cannot
            ' resolve throws into the catch, which skips the check boxes and the date below.
            Dim txtFolders() As TextBox = {Me.TextBox1, Me.TextBox2, Me.TextBox3}
            For i As Integer = 0 To 2
                sFolderIds(i) = GetPref(sFolderKeys(i))
                If sFolderIds(i) <> "" Then
                    txtFolders(i).Text = oOlApp.GetNamespace("MAPI").GetFolderFromID(sFolderIds(i)).FolderPath
                End If
            Next

            ' The flags are stored as Boolean.ToString, so only "True" checks a box and any other
            ' stored value unchecks it.
            Me.CheckBox1.Checked = (GetPref("CntPrivate") = "True")
            Me.CheckBox2.Checked = (GetPref("ClndrPrivate") = "True")
            Me.CheckBox3.Checked = (GetPref("Debug") = "True")
            ' The picker shows the global ClndrSyncDate rather than reading the ClndrDate
            ' preference here.
            Me.DateTimePicker1.Value = ClndrSyncDate
        Catch ex As Exception
            sMsgDlg("frmPref_Load - " & ex.Message, 0)
            LogTheMessage("frmPref_Load - " & ex.Message)
        End Try
    End Sub

    Private Sub PickFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click, Button4.Click, Button5.Click
        Try
            ' The sender's position among the three buttons selects the slot: Button4 gives 1, the
            ' task folder. The Handles clause only wires these three, so i is never -1.
            Dim i As Integer = Array.IndexOf(New Button() {Me.Button3, Me.Button4, Me.Button5}, sender)
            Dim txtFolders() As TextBox = {Me.TextBox1, Me.TextBox2, Me.TextBox3}
            Dim oFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = oOlApp.GetNamespace("MAPI").PickFolder()

            ' PickFolder gives Nothing when the user cancels, which keeps the earlier choice and
            ' its text.
            If Not oFolder Is Nothing Then
                sFolderIds(i) = oFolder.EntryID
                txtFolders(i).Text = oFolder.FolderPath
            End If
        Catch ex As Exception
            sMsgDlg("frmPref PickFolder_Click - " & ex.Message, 0)
            LogTheMessage("frmPref PickFolder_Click - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the preferences into Pref.xml and sets the globals from them as the login does, so
    ''' the next sync uses them.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If Me.RadioButton2.Checked Then
                SetPref("Conflict", "1")
            ElseIf Me.RadioButton3.Checked Then
                SetPref("Conflict", "2")
            Else
                SetPref("Conflict", "0")
            End If

            ' A slot that was never picked or loaded still holds "", which is written as "" and so
            ' keeps Outlook's default folder.
            For i As Integer = 0 To 2
                SetPref(sFolderKeys(i), sFolderIds(i))
            Next

            SetPref("CntPrivate", Me.CheckBox1.Checked.ToString)
            SetPref("ClndrPrivate", Me.CheckBox2.Checked.ToString)
            ' The fixed year-month-day format keeps the stored date independent of the user's
            ' culture settings.
            SetPref("ClndrDate", Format(Me.DateTimePicker1.Value, "yyyy-MM-dd"))
            SetPref("Debug", Me.CheckBox3.Checked.ToString)

            ' Load_Data runs only after every SetPref, so it sees the new values. The form closes
            ' only when all of them succeeded.
            frmLogin.Load_Data()
            Me.Close()
        Catch ex As Exception
            sMsgDlg("frmPref Button1_Click - " & ex.Message, 0)
            LogTheMessage("frmPref Button1_Click - " & ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
