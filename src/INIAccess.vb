Imports System.Web
Imports System.Xml
Imports System

Module INIAccess
    '''''''''''''''''''''''''''''''''''''''Read from ini file
    Public Function INIRead(ByVal INIPath As String, Optional ByVal SectionName As String = Nothing, _
    Optional ByVal KeyName As String = Nothing, Optional ByVal DefaultValue As String = "") As String
        Try
            Dim xmlDoc As New XmlDocument
            ' Load the Xml file.
            xmlDoc.Load(INIPath)

            ' Select single node.
            Dim xNode As XmlNode = xmlDoc.FirstChild.SelectSingleNode(SectionName).SelectSingleNode(KeyName)
            ' A missing section throws in the lookup and lands in the handler below; only a
            ' missing key reaches this test.
            If Not xNode Is Nothing Then
                INIRead = xNode.InnerText
            Else
                INIRead = DefaultValue

            End If

        Catch ex As Exception
            ' Failures show a message and return the default value instead of propagating.
            MsgBox("InIRead: " & ex.Message)
            INIRead = DefaultValue
        End Try
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''Write to ini file
    Public Sub INIWrite(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String)
        Try
            Dim xmlDoc As New XmlDocument
            ' Load the Xml file.
            xmlDoc.Load(INIPath)

            ' Select single node.
            Dim xNode As XmlNode = xmlDoc.FirstChild.SelectSingleNode(SectionName).SelectSingleNode(KeyName)

            ' Only a missing key is logged; a missing section throws and is shown instead. The
            ' file is saved only after a key changes.
            If Not xNode Is Nothing Then
                xNode.InnerText = TheValue
                xmlDoc.Save(INIPath)
            Else
                LogTheMessage("ini Section does not exist: " + SectionName + " " + KeyName)
            End If

        Catch ex As Exception
            MsgBox("InIWrite: " & ex.Message)
        End Try
    End Sub

End Module
