''' <summary>
''' Edits a user name and password kept in the shared values gsCredentialsUser and gsCredentialsPW.
''' Loading fills both boxes from those values, the first button writes the boxes back and closes,
''' and the second closes without writing.
''' </summary>
Public Class frmHTAccess

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            gsCredentialsUser = HTUser.Text
            gsCredentialsPW = HTPass.Text

            ' Any error while copying is shown and the form still closes.
            Me.Close()
        Catch ex As Exception
            sMsgDlg("frmHTAccess - " & ex.Message, MsgBoxStyle.OkOnly)
            Me.Close()
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Leaves the shared values unchanged.
        Me.Close()
    End Sub

    Private Sub frmHTAccess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sLanguage As String = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")
            ' Only these two language values swap the icon; any other keeps the default.
            If sLanguage = "zh_si" Or sLanguage = "zh_tr" Then Me.Icon = My.Resources.quasarixC

            Me.Label1.Text = Login_UserName
            Me.Label2.Text = Login_Password
            Me.Button2.Text = Login_Abort

            HTUser.Text = gsCredentialsUser
            HTPass.Text = gsCredentialsPW
        Catch ex As Exception
            sMsgDlg("frmHTAccess_Load - " & ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
