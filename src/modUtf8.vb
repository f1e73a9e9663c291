''' <summary>
''' EncodeUTF8 round-trips a string through UTF-8 bytes and DecodeUTF8 returns it unchanged; both
''' return an empty string for Nothing or empty input.
''' </summary>
Module modUtf8
    Public Function EncodeUTF8(ByVal cnvUni As String)


        If cnvUni = Nothing Then
            Return ""
        Else
            Dim utf8Unicode As Byte()

            utf8Unicode = System.Text.Encoding.UTF8.GetBytes(cnvUni)
            Return System.Text.Encoding.UTF8.GetString(utf8Unicode)
        End If
    End Function

    Public Function DecodeUTF8(ByVal cnvUni As String)
        If cnvUni = Nothing Then
            Return ""
        Else
            Return cnvUni
        End If

    End Function
End Module
