''' <summary>
''' Fills the about dialog's texts from the localized string globals when it loads, appending the
''' version and date constants, and lets the licence flag choose Label4's text. Button1 opens frmVAT
''' modally. A load error is shown and logged, and any text not yet set keeps its designer value.
''' </summary>
Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sLanguage As String = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")

            ' Only these two language values swap the form icon; any other value keeps the default
            ' one.
            If sLanguage = "zh_si" Or sLanguage = "zh_tr" Then
                Me.Icon = My.Resources.crm_nowC
            End If

            Me.Text = Frm_About
            Me.Label1.Text = About_Label1
            Me.Label2.Text = About_Label2 & " " & VTIGER_VERSION
            Me.Label3.Text = About_Label3 & " " & DATE_VERSION
            ' The licence state is only shown here; nothing in this dialog changes it.
            If lizensiert Then
                Me.Label4.Text = About_Label4
            Else
                Me.Label4.Text = About_Label5
            End If
            Me.Button1.Text = About_Button1
        Catch ex As Exception
            sMsgDlg("frmAbout_Load - " & ex.Message, 0)
            LogTheMessage("frmAbout_Load - " & ex.Message)
        End Try
    End Sub

    ' Opens the licence order dialog.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frmVATForm As New frmVAT
        frmVATForm.ShowDialog()
    End Sub
End Class
