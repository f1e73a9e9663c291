' Dialog for editing the proxy address, proxy user name and proxy password held in the shared
' variables gsVtProxy, gsVtPUser and gsVtPPW. On load it localizes the labels and fills the text
' boxes from those shared values. OK writes the boxes back and closes, while Cancel closes without
' writing anything.
Option Strict On
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Class frmProxy
    Inherits System.Windows.Forms.Form

    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OK.Click
        Try
            gsVtProxy = txtProxy.Text
            If Not gsVtProxy.ToLower.Contains("http://") And gsVtProxy <> "" Then
                gsVtProxy = gsVtProxy.Insert(0, "http://")
            End If
            gsVtPUser = txtPUser.Text
            gsVtPPW = txtPPW.Text
            Me.Close()
        Catch ex As Exception
            sMsgDlg("frmProxy OK_Click - " & ex.Message, 0)
            Me.Close()
        End Try
    End Sub

    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub frmProxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sOutlookLanguage As String = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")
            ' Only the two Chinese language settings swap the icon.
            If sOutlookLanguage = "zh_si" Or sOutlookLanguage = "zh_tr" Then
                Me.Icon = My.Resources.crm_nowC
            End If


            'Set the language of the dialog
            Me.UsernameLabel.Text = modLang.Login_UserName
            Me.PasswordLabel.Text = modLang.Login_Password
            Me.Cancel.Text = modLang.Login_Abort
            'set the textboxes
            Me.txtProxy.Text = gsVtProxy
            Me.txtPUser.Text = gsVtPUser
            Me.txtPPW.Text = gsVtPPW
        Catch ex As Exception
            sMsgDlg("frmProxy_Load - " & ex.Message, 0)

        End Try

    End Sub
End Class
