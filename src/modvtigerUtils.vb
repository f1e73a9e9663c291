Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Inspectors = Microsoft.Office.Interop.Outlook.Inspectors
Imports Explorers = Microsoft.Office.Interop.Outlook.Explorers

Module modvtigerUtils
#Region "Public Variables"

    Public oOlApp As Outlook.Application    'Object to hold outlook
    '-----------------------------------------------------------
    '                   vTiger Version Info
    '-----------------------------------------------------------
    'Used when we write vtiger log file name & id, database ids.
    '-----------------------------------------------------------
    Public Const DB_DATE_TIME_SEC_FORMAT = "yyyy-MM-dd"
    Public Const DB_DATE_TIME_LOG_SEC_FORMAT = "DDD MMM YYYY HH:MM:SS"
    Public Const DB_DATE_TIME_LOG_FORMAT = "YYYY-MM-DD HH:MM:SS"
    Public Const VTIGER_VERSION = "1.540.001"
    Public Const DATE_VERSION = "1.540.001.006NL"
    'Log file name
    Public Const VTIGER_LOG_FILE = "\CRM.log"
    'Log Folder for Attachments
    Public Const VTIGER_TEMP_ATTACH_FOLDER = "\Attachments"
    'User configuration File
    Public Const VTIGER_USER_CONF = "\vtconf.xml"
    'Outlook reg path
    Public Const REG_PATH = "Software\CRM Plugins\Outlook Plugin"
    Public Const R_KEY_APP_PATH = "applicationpath"
    Public Const R_KEY_USER_PATH = "userdatapath"

    'Variable to hold user defined conflict resolution method
    'Outlook wins / vTiger wins / merge/ ask always
    Public nConflictOption As Short         'Holds default option set in outlook preferences dlg

    Public gsVtUserLogFile As String        'Holds log file name for each user
    Public gsVtUserId As String             'Holds vtiger user name and id
    Public gsLoginSuccess As Boolean        'Holds the status of last connection

    Public gbOpenFlag As Boolean            'Used when adding new inspector item
    '------ Used to Open New Inspector Item on User choice
    Public gsVtUrl As System.Uri            'holds vtiger url from preference dialog
    Public gsvtSession As String            'Holds vTiger session info after login
    Public gsCntsSyncFolderId As String    'Holds selected sync folder id
    Public gsTaskSyncFolderId As String    'Holds selected sync folder id
    Public gsClndrSyncFolderId As String    'Holds selected sync folder id
    Public gsCntsSyncFolder As String       'Holds sNewPath save folder
    Public gsTaskSyncFolder As String       'Holds sNewPath save folder
    Public gsClndrSyncFolder As String      'Holds sNewPath save folder
    Public gsShowDlg As Boolean             'Holds save dlg folder
    Public gsNtfyConflict As String        'saves if we should show conflict message to user on plugin startup

    Public ClndrSyncDate As Date

    'Declare public Variable
    Public gsVtProxy As String = ""
    Public gsVtPUser As String = ""
    Public gsVtPPW As String = ""
    Public logintrue As Boolean = False
    Public gsCredentialsUser As String = ""
    Public gsCredentialsPW As String = ""

    Public CntsPrivate As Boolean = False
    Public ClndrPrivate As Boolean = False
    Public ClndrSEDate As Boolean = False
    Public DebugActive As Boolean = False
    Public LoggedIn As Boolean = False
    Public lizensiert As Boolean = False
    Public Lang_Loaded As Boolean = False
    '-----------------------------------------------------------
    '---------- Global Menu Bar Declarion ----------------------
    '-----------------------------------------------------------
    Public menuBar As Microsoft.Office.Core.CommandBar
    Public newMenuBar As Microsoft.Office.Core.CommandBarPopup
    Public buttonOne As Microsoft.Office.Core.CommandBarButton
    Public buttonEmail As Microsoft.Office.Core.CommandBarButton
    Public buttonThree As Microsoft.Office.Core.CommandBarButton
    Public buttonFour As Microsoft.Office.Core.CommandBarButton
    Public buttonFive As Microsoft.Office.Core.CommandBarButton
    Public buttonSix As Microsoft.Office.Core.CommandBarButton


    Public PCUser As String = ""

#End Region

#Region "Global Message Handling Functions"
    Public Sub sMsgDlg(ByVal sMsg As String, Optional ByVal nDlgType As Short = 0)
        If nDlgType = 0 Then
            MsgBox(sMsg, MsgBoxStyle.Information, "quasarix Outlook Plugin")
        ElseIf nDlgType = 1 Then
            MsgBox(sMsg, MsgBoxStyle.Critical, "quasarix Outlook Plugin")
        ElseIf nDlgType = 2 Then
            MsgBox(sMsg, MsgBoxStyle.Exclamation, "quasarix Outlook Plugin")
        End If
    End Sub

    Public Sub LogTheMessage(ByVal sLogMsg As String)
        Try
            If sLogMsg = "" Then Exit Sub
            Dim objLogStream As IO.StreamWriter
            Dim sLogFile As String
            Dim sLog As String
            sLogFile = gsVtUserLogFile
            objLogStream = My.Computer.FileSystem.OpenTextFileWriter(sLogFile, True)
            sLog = "[" & Now & "] - " & EncodeUTF8(sLogMsg)
            objLogStream.WriteLine(sLog)
            objLogStream.Close()

        Catch oExp As Exception
            sMsgDlg(Utils_Message1 & " - " & oExp.Message)
        End Try
    End Sub

    Public Sub LogDebug(ByVal sDebugMsg As String)
        Try

            Dim objLogStream As IO.StreamWriter
            objLogStream = My.Computer.FileSystem.OpenTextFileWriter(pref_path & "\Debug.log", True)
            objLogStream.WriteLine("[" & Now & "] - " & EncodeUTF8(sDebugMsg) & vbNewLine)
            objLogStream.Close()

        Catch oExp As Exception
            sMsgDlg(oExp.Message)
        End Try
    End Sub
#End Region

#Region "Open with the desktop"
    ''' <summary>
    ''' Hands a file or an address to the desktop's opener. Mono's shell execute does not reach
    ''' xdg-open, so outside Windows xdg-open is called directly.
    ''' </summary>
    Public Sub OpenWithDesktop(ByVal sTarget As String)
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            System.Diagnostics.Process.Start(sTarget)
        Else
            System.Diagnostics.Process.Start("xdg-open", """" & sTarget.Replace("\", "/") & """")
        End If
    End Sub
#End Region

#Region "Function Gets User Folder from Registry"
    Public Function sGetZohoUserFldr() As String
        '-- We will return empty string if folder does not exist
        Try
            '-- Open the Registry Key
            Dim objRegKey As Microsoft.Win32.RegistryKey
            objRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REG_PATH, False)
            If Not objRegKey Is Nothing Then
                If Not objRegKey.GetValue("User_Dir") = "" Then 'Check if vTiger folder is set 
                    If My.Computer.FileSystem.DirectoryExists(objRegKey.GetValue("User_Dir") & PCUser) Then
                        'check if folder exists... return the value
                        Return objRegKey.GetValue("User_Dir") & PCUser
                    Else
                        'try to create the directory with userId
                        Try
                            My.Computer.FileSystem.CreateDirectory(objRegKey.GetValue("User_Dir") & PCUser)
                        Catch oExp As Exception
                            MsgBox(oExp.Message)
                        End Try
                        Return objRegKey.GetValue("User_Dir") & PCUser
                    End If
                Else
                    Return ""
                End If
            Else
                Return ""
            End If

        Catch oExp As Exception
            sMsgDlg("sGetZohoUserFldr - " & oExp.Message)
            LogTheMessage("sGetZohoUserFldr - " & oExp.Message)
            Return ""
        End Try
    End Function

    Public Function sGetLogFile(ByVal path As String) As String
        Try
            If My.Computer.FileSystem.FileExists(path & VTIGER_LOG_FILE) Then
                Return path & VTIGER_LOG_FILE
            Else
                Dim srLogfile As IO.FileStream
                srLogfile = IO.File.Create(path & VTIGER_LOG_FILE)
                srLogfile.Close()
                srLogfile = Nothing
                Return path & VTIGER_LOG_FILE
            End If

        Catch oExp As Exception
            sMsgDlg("sGetLogFile: " & oExp.Message)
            Return Nothing
        End Try
    End Function

    Public Function bIntializeLogFile(ByVal sVtId As String) As Boolean
        Try
            gsVtUserLogFile = sGetLogFile(sGetZohoUserFldr())

            If gsVtUserLogFile <> "" Then
                'setup crm.log file info
                Dim objLogStream As IO.StreamWriter
                objLogStream = My.Computer.FileSystem.OpenTextFileWriter(gsVtUserLogFile, True)
                objLogStream.WriteLine("-------------------------------------------------------------------------------------")
                objLogStream.WriteLine(" quasarix Outlook Plugin Log - " & sVtId & " - " & Now)
                objLogStream.WriteLine(" Version - " & DATE_VERSION)
                objLogStream.WriteLine("-------------------------------------------------------------------------------------")
                objLogStream.WriteLine("")
                objLogStream.Close()
            End If

            LogTheMessage(Utils_Message4)    '--- Log that the log file is initialized
            Return True

        Catch oExp As Exception
            sMsgDlg(Utils_Message5 & " - " & oExp.Message)
            Return False
        End Try
    End Function
#End Region

#Region "Add Child and Attribute to Xml"
    Public Sub AddChild(ByRef xmlDoc As Xml.XmlDocument, ByRef xmlParentNode As Xml.XmlElement, ByVal sNodeName As String, ByVal sValue As String)
        Try
            Dim xmlNode As Xml.XmlElement       'Holds new xml child node created
            xmlNode = xmlDoc.CreateElement(sNodeName) 'Create an element in xml doc 
            xmlParentNode.AppendChild(xmlNode)        'Add the element to the parent node
            xmlNode.InnerText = sValue          'Set the text in the new node

        Catch oExp As Exception
            sMsgDlg("AddChild - " & oExp.Message)
            LogTheMessage("AddChild - " & oExp.Message)
        End Try
    End Sub

    Public Sub AddAttribute(ByRef oXMLElement As Xml.XmlElement, ByVal sAttribName As String, ByVal sAttribValue As String)
        Try
            oXMLElement.SetAttribute(sAttribName, sAttribValue)
        Catch oExp As Exception
            sMsgDlg("AddAttribute - " & oExp.Message)
            LogTheMessage("AddAttribute - " & oExp.Message)
        End Try
    End Sub
#End Region

End Module
