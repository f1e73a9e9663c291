' Window whose load step reads the language setting from the registry, swaps in the banner and
' icon for the two Chinese settings, and sets the localized title. Its public isClosed flag starts
' False and becomes True once the form has closed.
Option Explicit On
Public Class frmSync
    Inherits System.Windows.Forms.Form
    Public isClosed As Boolean = False

    Private Sub frmSync_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sOutlookLanguage As String = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")

        If sOutlookLanguage = "zh_si" Or sOutlookLanguage = "zh_tr" Then
            Me.PictureBox1.Image = My.Resources.banner_492x55x2c
            Me.Icon = My.Resources.crm_nowC
        End If

        Me.Text = modLang.Frm_Sync

    End Sub

    Private Sub frmSync_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            isClosed = True
        Catch ex As Exception
            sMsgDlg(ex.Message, vbOKOnly)
        End Try
    End Sub
End Class
