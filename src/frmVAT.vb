''' <summary>
''' Dialog that takes two inputs, a VAT ID in TextBox2 and a second value in TextBox1, and acts on
''' three of the four fill states. On load it sets localized caption and labels, and uses another
''' icon for the zh_si and zh_tr registry languages. When both boxes are filled, VATVal must pass:
''' at least 9 characters, and a first pair of letters A–Z after ToUpper that is not DE, which gets
''' its own message. Then both values are form-encoded as v and p and POSTed, the response is closed
''' unread, a language-specific page opens, and the form closes even if the request failed. When
''' both are empty, another page opens. When only TextBox2 is empty, VAT_MsgBox3 shows. When only
''' TextBox1 is empty, nothing happens.
''' </summary>
Public Class frmVAT
    Private Sub frmVAT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sLanguage As String = modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")

            If sLanguage = "zh_si" Or sLanguage = "zh_tr" Then
                Me.Icon = My.Resources.crm_nowC
            End If

            Me.Text = Frm_VAT
            Me.Label1.Text = VAT_Label1
            Me.Label2.Text = VAT_Label2
            Me.Label3.Text = VAT_Label3
        Catch ex As Exception
            sMsgDlg("frmVAT_Load - " & ex.Message, vbOKOnly)
            LogTheMessage("frmVAT_Load - " & ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If Not Me.TextBox1.Text = "" And Not Me.TextBox2.Text = "" Then
                If VATVal(Me.TextBox2.Text) Then

                    Try
                        System.Net.ServicePointManager.Expect100Continue = False

                        'Sending POST-Request
                        Dim request As System.Net.HttpWebRequest
                        request = CType(System.Net.WebRequest.Create( _
                            "http://www.vendor.example/pp/"), System.Net.HttpWebRequest)

                        ' Setting parameters
                        request.Method = "POST"
                        request.ContentType = "application/x-www-form-urlencoded"
                        request.UserAgent = "crm-now Plugin/ 1.540.001.006NL"

                        ' POST data
                        Dim requestbody As String = "v=" & System.Web.HttpUtility.UrlEncode(Me.TextBox2.Text) & _
                                                    "&p=" & System.Web.HttpUtility.UrlEncode(Me.TextBox1.Text)
                        Dim strByte As Byte() = System.Text.Encoding.UTF8.GetBytes(requestbody)

                        'Write stream
                        request.ContentLength = strByte.Length
                        Dim outputStream As System.IO.Stream = request.GetRequestStream
                        outputStream.Write(strByte, 0, strByte.Length)
                        outputStream.Close()

                        'Geting Stream-Response
                        Dim result As System.Net.HttpWebResponse = _
                            CType(request.GetResponse, _
                            System.Net.HttpWebResponse)
                        result.Close()

                        If modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = "de_de" Then
                            OpenWithDesktop("http://vendor.example/plugin/index_de.html")
                        Else
                            OpenWithDesktop("http://vendor.example/plugin/index_us.html")
                        End If

                    Catch ex As Exception
                        sMsgDlg("frmVAT: " & ex.Message, vbOKOnly)
                        LogTheMessage("frmVAT: " & ex.Message)
                    End Try

                    Me.Close()
                End If
            ElseIf Me.TextBox1.Text = "" And Me.TextBox2.Text = "" Then
                If modRegistry.RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = "de_de" Then
                    OpenWithDesktop("http://vendor.example/plugin/index_de_ust.html")
                Else
                    OpenWithDesktop("http://vendor.example/plugin/index_us_ust.html")
                End If
                Me.Close()
            ElseIf Not Me.TextBox1.Text = "" And Me.TextBox2.Text = "" Then
                sMsgDlg(VAT_MsgBox3, vbOKOnly)
            End If
        Catch ex As Exception
            sMsgDlg("frmVAT Button1_Click - " & ex.Message, vbOKOnly)
            LogTheMessage("frmVAT Button1_Click - " & ex.Message)
        End Try
    End Sub

    Private Function VATVal(ByVal id As String) As Boolean
        Try
            If id.Length >= 9 Then
                Dim sCode As String = id.Substring(0, 2).ToUpper
                If sCode = "DE" Then
                    sMsgDlg(VAT_MsgBox2, vbOKOnly)
                    Return False
                Else
                    Dim iChar1 As Integer = Asc(sCode.Substring(0, 1))
                    Dim iChar2 As Integer = Asc(sCode.Substring(1, 1))

                    If iChar1 > 64 And iChar1 < 91 And iChar2 > 64 And iChar2 < 91 Then
                        Return True
                    End If
                End If
            End If
            
            sMsgDlg(VAT_MsgBox1, vbOKOnly)
            Return False
            
        Catch ex As Exception
            sMsgDlg("frmVAT VATVal - " & ex.Message, vbOKOnly)
            LogTheMessage("frmVAT VatVal - " & ex.Message)
            Return False
        End Try
    End Function
End Class
