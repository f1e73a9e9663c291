''' <summary>
''' Finds, migrates or creates the XML preference file and reads or writes single preference values
''' in it. InitPrefFile returns the path of Pref.xml in a folder. When only Pref.ini exists there,
''' it converts that file to Pref.xml, and when neither file exists it writes a default document.
''' SetPref and GetPref pass the file under pref_path to INIAccess, so pref_path must be set before
''' they are called; InitPrefFile reads pref_path but never assigns it.
''' </summary>
Module modPref
    ''' <summary>
    ''' File names are appended to this prefix with no separator added, so it must end in one:
    ''' "prefs\" gives "prefs\Pref.xml", while "prefs" gives "prefsPref.xml".
    ''' </summary>
    Public pref_path As String = ""

    Const OLD_PREF_FILE As String = "Pref.ini"
    Const PREF_FILE_NAME As String = "Pref.xml"
    Const PREF_SECTION As String = "Preferences"

    '   get the preference file path
    '   if not specified, earlier gotten path is used
    '   create the configuration file with standard settings if not exists

    Public Function InitPrefFile(ByVal path As String) As String
        Dim SReader As System.IO.StreamReader
        Dim oXMLDoc As System.Xml.XmlDocument
        Dim oXMLQuasaRixElement As System.Xml.XmlElement
        Dim oXMLPrefElement As System.Xml.XmlElement

        ' Only a Nothing argument falls back to pref_path. If both are empty, the bare file names
        ' resolve against the current directory.
        If path Is Nothing And Not pref_path = "" Then
            path = pref_path
        End If

        If My.Computer.FileSystem.FileExists(path & PREF_FILE_NAME) Then
            InitPrefFile = path & PREF_FILE_NAME
        ElseIf My.Computer.FileSystem.FileExists(path & OLD_PREF_FILE) Then

            ' Get old data
            Try
                SReader = My.Computer.FileSystem.OpenTextFileReader(path & OLD_PREF_FILE)

                oXMLDoc = New System.Xml.XmlDocument
                oXMLQuasaRixElement = oXMLDoc.CreateElement("crm-now")
                ' Cycle through the file
                While SReader.Peek >= 0
                    Dim line As String = SReader.ReadLine
                    If Trim(line).Length > 1 Then

                        ' "[Preferences]" becomes an element named Preferences under the root, and
                        ' later key lines go into the most recently opened section.
                        If Trim(line).Substring(0, 1) = "[" And Trim(line).Substring(Trim(line).Length - 1, 1) = "]" Then
                            ' Section heading
                            Dim sectionName As String = Trim(line).Substring(1, Trim(line).Length - 2)
                            ' Create new Element
                            oXMLPrefElement = oXMLDoc.CreateElement(sectionName)
                            ' Append to root
                            oXMLQuasaRixElement.AppendChild(oXMLPrefElement)
                        Else
                            ' Add a content entry
                            If Not oXMLPrefElement Is Nothing Then
                                ' Key value pair is split by a = sign
                                Dim posDelimiter As Integer = Trim(line).IndexOf("=")
                                ' Key and value split at the first "=": for "User=abc",
                                ' posDelimiter is 4, so the key is "User" and the value starts at
                                ' index 5 with length 8-1-4 = 3, giving "abc". Key lines before
                                ' any section are dropped. A line without "=" gives -1, so
                                ' Substring throws and the migration ends in the catch.
                                Dim key As String = Trim(line).Substring(0, posDelimiter)
                                Dim value As String = Trim(line).Substring(posDelimiter + 1, Trim(line).Length - 1 - posDelimiter)
                                Dim oXmlPrefChild As System.Xml.XmlElement = oXMLDoc.CreateElement(key)
                                oXmlPrefChild.InnerText = value

                                ' add as a child element to the section
                                oXMLPrefElement.AppendChild(oXmlPrefChild)
                            End If
                        End If
                    End If
                End While

                oXMLDoc.AppendChild(oXMLQuasaRixElement)

                ' Reloading parses the saved file again, so Pref.ini is deleted only after a
                ' readable Pref.xml exists.
                oXMLDoc.Save(path & PREF_FILE_NAME)
                oXMLDoc.Load(path & PREF_FILE_NAME)

                ' The reader must be closed before DeleteFile, since the open stream still holds
                ' Pref.ini.
                SReader.Close()
                My.Computer.FileSystem.DeleteFile(path & OLD_PREF_FILE)

                InitPrefFile = path & PREF_FILE_NAME
            Catch ex As Exception
                ' SReader is still Nothing if opening Pref.ini failed. Both catches return an
                ' empty string instead of a path, so callers must test the result.
                If Not SReader Is Nothing Then SReader.Close()
                sMsgDlg("InitPrefFile1: " & ex.Message, 0)
                Return ""
            End Try
        Else
            Try
                ' This does nothing if the folder already exists. An empty path is the current directory.
                If path <> "" Then My.Computer.FileSystem.CreateDirectory(path)
                Dim SWriter As System.IO.StreamWriter
                ' False overwrites instead of appending. The default holds one Preferences section
                ' with Conflict 0, CntPrivate, ClndrPrivate and Debug False, and every other entry
                ' empty.
                SWriter = My.Computer.FileSystem.OpenTextFileWriter(path & PREF_FILE_NAME, False)
                SWriter.Write("<crm-now>")
                SWriter.Write("<Preferences>")
                SWriter.Write("<Auto/>")
                SWriter.Write("<Save/>")
                SWriter.Write("<Conflict>")
                SWriter.Write("0")
                SWriter.Write("</Conflict>")
                SWriter.Write("<Ca-Folder/>")
                SWriter.Write("<Co-Folder/>")
                SWriter.Write("<Ta-Folder/>")
                SWriter.Write("<CntPrivate>")
                SWriter.Write("False")
                SWriter.Write("</CntPrivate>")
                SWriter.Write("<ClndrPrivate>")
                SWriter.Write("False")
                SWriter.Write("</ClndrPrivate>")
                SWriter.Write("<ClndrDate/>")
                SWriter.Write("<Information/>")
                SWriter.Write("<User/>")
                SWriter.Write("<Password/>")
                SWriter.Write("<URL/>")
                SWriter.Write("<HTUser/>")
                SWriter.Write("<HTPW/>")
                SWriter.Write("<Proxy/>")
                SWriter.Write("<PUser/>")
                SWriter.Write("<PPW/>")
                SWriter.Write("<Debug>")
                SWriter.Write("False")
                SWriter.Write("</Debug>")
                SWriter.Write("</Preferences>")
                SWriter.Write("</crm-now>")
                SWriter.Close()
                Dim oXMLNewDoc As New System.Xml.XmlDocument
                ' Loading confirms that the hand-written text is well-formed, and saving rewrites
                ' that single unbroken line through XmlDocument's serializer.
                oXMLNewDoc.Load(path & PREF_FILE_NAME)
                oXMLNewDoc.Save(path & PREF_FILE_NAME)
                InitPrefFile = path & PREF_FILE_NAME
            Catch ex As Exception
                sMsgDlg("InitPrefFile2: " & ex.Message, 0)
                Return ""
            End Try
        End If
    End Function

    Public Sub SetPref(ByVal key As String, ByVal value As String)
        INIAccess.INIWrite(pref_path & PREF_FILE_NAME, PREF_SECTION, key, value)
    End Sub

    Public Function GetPref(ByVal inikey As String) As String
        Return INIAccess.INIRead(pref_path & PREF_FILE_NAME, PREF_SECTION, inikey, "")
    End Function
End Module
