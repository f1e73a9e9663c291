''' <summary>
''' Loads every user-facing string from a per-language file into module-level public fields, so that
''' forms and messages elsewhere can read them by name. getLangFilePath picks the file by comparing
''' the registry's Language value under the plugin key with each known code, joins it to the
''' Install_Dir value plus a Language subfolder, and falls back to the English file for any value it
''' does not recognise. Twelve Lang_* loaders each resolve that path again and copy one section's
''' keys into their fields through INIAccess.INIRead, reporting any exception and returning False.
''' LoadLang runs the loaders in a fixed order and stops at the first failure, so the fields are
''' shared state that LoadLang, or the one loader a caller needs, must fill before any form reads
''' them.
''' </summary>
Module modLang
    '///////////////////////////////////////////////////////////////
    ' 			Language Constants
    '///////////////////////////////////////////////////////////////
    Public Const ENGLISH_FILENAME As String = "english.xml"
    ''' <summary>
    ''' These are the file names inside the install folder's Language subfolder, and getLangFilePath
    ''' appends exactly one of them to the path. English is also the Else branch there, so
    ''' english.xml is the file read whenever the stored code matches none of the eight other codes.
    ''' </summary>
    Public Const GERMAN_FILENAME As String = "german.xml"
    Public Const SPANISH_FILENAME As String = "spanish.xml"
    Public Const DUTCH_FILENAME As String = "dutch.xml"
    Public Const ITALIAN_FILENAME As String = "italian.xml"
    Public Const PORTUGUESE_FILENAME As String = "portuguese.xml"
    Public Const FRENCH_FILENAME As String = "french.xml"
    ''' <summary>
    ''' simpC.xml goes with LANG_SIMPCHINESE and tradC.xml with LANG_TRADCHINESE. The case-sensitive
    ''' spelling of these names is what gets appended to the path, so the files on disk must carry
    ''' the same names.
    ''' </summary>
    Public Const SIMPC_FILENAME As String = "simpC.xml"
    Public Const TRADC_FILENAME As String = "tradC.xml"

    ''' <summary>
    ''' These codes are compared with the registry's Language value in getLangFilePath. LANG_ENGLISH
    ''' itself is never compared: English is reached through the Else branch, so en_us, an empty
    ''' value and a misspelled code all give the English file.
    ''' </summary>
    Public Const LANG_ENGLISH As String = "en_us"
    Public Const LANG_GERMAN As String = "de_de"
    Public Const LANG_SPANISH As String = "es_es"
    Public Const LANG_DUTCH As String = "nl_nl"
    Public Const LANG_ITALIAN As String = "it_it"
    ''' <summary>
    ''' Portuguese is keyed by pt_br. Any other Portuguese code stored in the registry matches
    ''' nothing in getLangFilePath and falls through to English.
    ''' </summary>
    Public Const LANG_PORTUGUESE As String = "pt_br"
    Public Const LANG_FRENCH As String = "fr_fr"
    ''' <summary>
    ''' The two Chinese variants are stored as zh_si and zh_tr. The registry value must equal one of
    ''' these under the = comparison in getLangFilePath, or the English file is used instead.
    ''' </summary>
    Public Const LANG_SIMPCHINESE As String = "zh_si"
    Public Const LANG_TRADCHINESE As String = "zh_tr"

    ''' <summary>
    ''' These are help file names for seven of the nine language codes. Neither Chinese code has a
    ''' counterpart among these constants.
    ''' </summary>
    Public Const DOCU_GER As String = "CRM_Outlook_Plugin-de.chm"
    Public Const DOCU_EN As String = "CRM_Outlook_Plugin-eng.chm"
    Public Const DOCU_ES As String = "CRM_Outlook_Plugin-es.chm"
    Public Const DOCU_NL As String = "CRM_Outlook_Plugin-nl.chm"
    Public Const DOCU_IT As String = "CRM_Outlook_Plugin-it.chm"
    Public Const DOCU_PT As String = "CRM_Outlook_Plugin-pt.chm"
    Public Const DOCU_FR As String = "CRM_Outlook_Plugin-fr.chm"

    ''' <summary>
    ''' These are section names in the language file. Six of them (About, AddMsg, Conflict, Login,
    ''' Pref, VAT) also serve as key names inside the Forms section in Lang_Forms. Renaming one of
    ''' these six therefore changes both the section a loader opens and the key Lang_Forms looks up.
    ''' </summary>
    Public Const SECTION_ADD As String = "AddMsg"
    Public Const SECTION_LOGIN As String = "Login"
    Public Const SECTION_CFL As String = "Conflict"
    Public Const SECTION_PREF As String = "Pref"
    Public Const SECTION_SYNCDETAIL As String = "SyncDetail"
    Public Const SECTION_SYNCSTATUS As String = "SyncStatus"
    ''' <summary>
    ''' The three sync sections use distinct names. Lang_Forms does not use these three constants
    ''' for its sync captions; it reads the literal keys Sync, SyncD and SyncS instead.
    ''' </summary>
    Public Const SECTION_SYNCING As String = "Syncing"
    Public Const SECTION_UTILS As String = "Utils"
    Public Const SECTION_CONNECT As String = "Connect"
    Public Const SECTION_FORMS As String = "Forms"
    Public Const SECTION_ABOUT As String = "About"
    Public Const SECTION_VAT As String = "VAT"
    ' MsgBox
    Public gMsg001 As String
    Public gMsg002 As String
    Public gMsg003 As String
    Public gMsg004 As String
    Public gMsg005 As String
    Public gMsg006 As String
    Public gMsg007 As String
    Public gMsg008 As String
    Public gMsg009 As String
    Public gMsg010 As String
    Public gMsg011 As String
    Public gMsg012 As String
    Public gMsg013 As String
    Public gMsg014 As String
    Public gMsg015 As String
    Public gMsg016 As String
    Public gMsg017 As String

    ' Section Login
    '-------------------------------------------------------------------------------
    Public Login_UserName As String
    ''' <summary>
    ''' Lang_Login fills the Login strings from the Login section, one key per field, and each key
    ''' equals the field's suffix (UserName, Password, Save, Auto, Connect, Abort). They are module
    ''' fields with no initializer, so they stay Nothing until that loader runs.
    ''' </summary>
    Public Login_Password As String
    Public Login_Save As String
    Public Login_Auto As String
    Public Login_Connect As String
    Public Login_Abort As String

    ''' <summary>
    ''' Login_Message1 to Login_Message4 come from keys Message1 to Message4 in the Login section,
    ''' and Login_LogM1 to Login_LogM4 come from LogM1 to LogM4.
    ''' </summary>
    Public Login_Message1 As String
    Public Login_Message2 As String
    Public Login_Message3 As String
    Public Login_Message4 As String

    Public Login_LogM1 As String
    Public Login_LogM2 As String
    Public Login_LogM3 As String
    Public Login_LogM4 As String

    ' Section AddMsg
    '-------------------------------------------------------------------------------
    Public Add_Reiter1 As String
    ''' <summary>
    ''' Lang_AddMsg fills the Add_Reiter fields from keys Tab1 to Tab3. This is the one group in
    ''' that loader whose field names do not match the keys in the file.
    ''' </summary>
    Public Add_Reiter2 As String
    Public Add_Reiter3 As String

    Public Add_Label1 As String
    Public Add_Label2 As String
    Public Add_Label3 As String
    Public Add_Label4 As String

    Public Add_Button1 As String
    Public Add_Button2 As String
    Public Add_Button3 As String

    Public Add_LogM1 As String
    Public Add_LogM2 As String
    Public Add_LogM3 As String
    Public Add_LogM4 As String
    Public Add_LogM5 As String
    Public Add_LogM6 As String
    Public Add_LogM7 As String
    Public Add_LogM8 As String
    Public Add_LogM9 As String
    Public Add_LogM10 As String
    Public Add_LogM11 As String
    Public Add_LogM12 As String
    Public Add_LogM13 As String
    Public Add_LogM14 As String
    Public Add_LogM15 As String
    Public Add_LogM16 As String
    Public Add_LogM17 As String

    Public Add_Message1 As String
    Public Add_Message2 As String
    Public Add_Message3 As String
    Public Add_Message4 As String
    Public Add_Message5 As String

    ''' <summary>
    ''' Add_Flx1 to Add_Flx7 are read from keys Flx1 to Flx7 in the AddMsg section. The Conflict and
    ''' SyncDetail sections use the same Flx key names for their own fields, and the section
    ''' argument of each read is what keeps them apart.
    ''' </summary>
    Public Add_Flx1 As String
    Public Add_Flx2 As String
    Public Add_Flx3 As String
    Public Add_Flx4 As String
    Public Add_Flx5 As String
    Public Add_Flx6 As String
    Public Add_Flx7 As String

    Public Add_Type As String
    Public Add_Check1 As String

    ''' <summary>
    ''' These two come from keys MailSender and MailDate in the AddMsg section.
    ''' </summary>
    Public Add_MailSender As String
    Public Add_MailDate As String

    ' Section Conflict
    '----------------------------------------------------------------------------------------
    Public Cfl_Array(27) As String
    ''' <summary>
    ''' Cfl_Array, Cfl_Array2 and Cfl_Array3 hold 28, 8 and 7 strings, because the declared bounds
    ''' 27, 7 and 6 are the highest indices. Lang_Conflict writes each slot by a fixed index. If an
    ''' array is made shorter than an index used there, that assignment throws and the loader
    ''' returns False.
    ''' </summary>
    Public Cfl_Array2(7) As String
    Public Cfl_Array3(6) As String

    ''' <summary>
    ''' Each of these Conflict-section strings is read from the key equal to its suffix, such as
    ''' Cfl_Group1 from Group1 or Cfl_Flx2 from Flx2.
    ''' </summary>
    Public Cfl_Label1 As String
    Public Cfl_Check1 As String
    Public Cfl_Check2 As String
    Public Cfl_Button1 As String
    Public Cfl_Flx1 As String
    Public Cfl_Flx2 As String
    Public Cfl_Flx3 As String
    Public Cfl_Group1 As String

    ' Section Pref
    '----------------------------------------------------------------------------------------

    Public Pref_Label1 As String
    ''' <summary>
    ''' Lang_Pref reads every Pref_ field from the Pref-section key equal to its suffix. For
    ''' example, Pref_Tab3 comes from Tab3 and Pref_CntCheck2 from CntCheck2.
    ''' </summary>
    Public Pref_Label2 As String
    Public Pref_Label3 As String
    Public Pref_Label4 As String
    Public Pref_Label5 As String
    Public Pref_Label6 As String
    Public Pref_Label7 As String

    Public Pref_Tab1 As String
    Public Pref_Tab2 As String
    Public Pref_Tab3 As String
    Public Pref_Tab4 As String

    Public Pref_Check1 As String
    Public Pref_Check2 As String
    Public Pref_Check3 As String

    Public Pref_Button1 As String
    Public Pref_Button2 As String
    Public Pref_Button3 As String

    Public Pref_Message1 As String
    Public Pref_Message2 As String
    Public Pref_Message3 As String
    Public Pref_Message4 As String
    Public Pref_Message5 As String
    Public Pref_Message6 As String

    Public Pref_Group1 As String

    Public Pref_CntCheck1 As String
    Public Pref_CntCheck2 As String

    ' Section SyncDetail
    '----------------------------------------------------------------------------------------
    Public SyncDtl_Label1 As String
    ''' <summary>
    ''' The SyncDtl_ fields come from the SyncDetail section, each from the key equal to its suffix.
    ''' SyncDtl_New, SyncDtl_Update, SyncDtl_Delete and SyncDtl_Ignore use the bare words New,
    ''' Update, Delete and Ignore as keys.
    ''' </summary>
    Public SyncDtl_Label2 As String
    Public SyncDtl_Label3 As String
    Public SyncDtl_Label4 As String
    Public SyncDtl_Label5 As String
    Public SyncDtl_Label6 As String

    Public SyncDtl_Flx1 As String
    Public SyncDtl_Flx2 As String
    Public SyncDtl_Flx3 As String
    Public SyncDtl_Flx4 As String
    Public SyncDtl_Flx5 As String
    Public SyncDtl_Flx6 As String
    Public SyncDtl_Flx7 As String
    Public SyncDtl_Flx8 As String

    Public SyncDtl_LogM1 As String

    Public SyncDtl_New As String
    Public SyncDtl_Update As String
    Public SyncDtl_Delete As String
    Public SyncDtl_Ignore As String

    Public SyncDtl_Button1 As String
    Public SyncDtl_Button2 As String
    Public SyncDtl_Button3 As String

    ' Section SyncStatus
    '----------------------------------------------------------------------------------------
    Public SyncSts_Label1 As String
    ''' <summary>
    ''' There are sixteen SyncSts_ labels, plus the three buttons below, all from the SyncStatus
    ''' section with keys equal to their suffixes.
    ''' </summary>
    Public SyncSts_Label2 As String
    Public SyncSts_Label3 As String
    Public SyncSts_Label4 As String
    Public SyncSts_Label5 As String
    Public SyncSts_Label6 As String
    Public SyncSts_Label7 As String
    Public SyncSts_Label8 As String
    Public SyncSts_Label9 As String
    Public SyncSts_Label10 As String
    Public SyncSts_Label11 As String
    Public SyncSts_Label12 As String
    Public SyncSts_Label13 As String
    Public SyncSts_Label14 As String
    Public SyncSts_Label15 As String
    Public SyncSts_Label16 As String

    Public SyncSts_Button1 As String
    Public SyncSts_Button2 As String
    Public SyncSts_Button3 As String

    ' Section Syncing
    '----------------------------------------------------------------------------------------
    Public Syncing_Label1 As String
    ''' <summary>
    ''' Lang_Syncing reads all Syncing_ strings in one Try block: 21 labels, 30 log messages and 10
    ''' messages. A read that throws leaves every later field of this group at its previous value.
    ''' </summary>
    Public Syncing_Label2 As String
    Public Syncing_Label3 As String
    Public Syncing_Label4 As String
    Public Syncing_Label5 As String
    Public Syncing_Label6 As String
    Public Syncing_Label7 As String
    Public Syncing_Label8 As String
    Public Syncing_Label9 As String
    Public Syncing_Label10 As String
    Public Syncing_Label11 As String
    Public Syncing_Label12 As String
    Public Syncing_Label13 As String
    Public Syncing_Label14 As String
    Public Syncing_Label15 As String
    Public Syncing_Label16 As String
    Public Syncing_Label17 As String
    Public Syncing_Label18 As String
    Public Syncing_Label19 As String
    Public Syncing_Label20 As String
    Public Syncing_Label21 As String

    Public Syncing_LogM1 As String
    Public Syncing_LogM2 As String
    Public Syncing_LogM3 As String
    Public Syncing_LogM4 As String
    Public Syncing_LogM5 As String
    Public Syncing_LogM6 As String
    Public Syncing_LogM7 As String
    Public Syncing_LogM8 As String
    Public Syncing_LogM9 As String
    Public Syncing_LogM10 As String
    Public Syncing_LogM11 As String
    Public Syncing_LogM12 As String
    Public Syncing_LogM13 As String
    Public Syncing_LogM14 As String
    Public Syncing_LogM15 As String
    Public Syncing_LogM16 As String
    Public Syncing_LogM17 As String
    Public Syncing_LogM18 As String
    Public Syncing_LogM19 As String
    Public Syncing_LogM20 As String
    Public Syncing_LogM21 As String
    Public Syncing_LogM22 As String
    Public Syncing_LogM23 As String
    Public Syncing_LogM24 As String
    Public Syncing_LogM25 As String
    Public Syncing_LogM26 As String
    Public Syncing_LogM27 As String
    Public Syncing_LogM28 As String
    Public Syncing_LogM29 As String
    Public Syncing_LogM30 As String

    Public Syncing_Message1 As String
    Public Syncing_Message2 As String
    Public Syncing_Message3 As String
    Public Syncing_Message4 As String
    Public Syncing_Message5 As String
    Public Syncing_Message6 As String
    Public Syncing_Message7 As String
    Public Syncing_Message8 As String
    Public Syncing_Message9 As String
    Public Syncing_Message10 As String

    ' Section Utils
    '----------------------------------------------------------------------------------------
    Public Utils_Message1 As String
    ''' <summary>
    ''' These come from keys Message1 to Message6 in the Utils section.
    ''' </summary>
    Public Utils_Message2 As String
    Public Utils_Message3 As String
    Public Utils_Message4 As String
    Public Utils_Message5 As String
    Public Utils_Message6 As String

    ' Section Connect
    '----------------------------------------------------------------------------------------
    Public Connect_Menu1 As String
    ''' <summary>
    ''' Lang_Connect reads these from keys Menu1 to Menu8 in the Connect section. Connect_Bar1 comes
    ''' from key Bar1 in the same section.
    ''' </summary>
    Public Connect_Menu2 As String
    Public Connect_Menu3 As String
    Public Connect_Menu4 As String
    Public Connect_Menu5 As String
    Public Connect_Menu6 As String
    Public Connect_Menu7 As String
    Public Connect_Menu8 As String

    Public Connect_Bar1 As String

    ' Section Forms
    '----------------------------------------------------------------------------------------
    Public Frm_About As String
    ''' <summary>
    ''' Lang_Forms reads the Frm_ captions from the Forms section. Six of the keys reuse
    ''' section-name constants, so Frm_AddMsg is read from key AddMsg and Frm_Conflict from key
    ''' Conflict. Frm_Sync, Frm_SyncD and Frm_SyncS use the literal keys Sync, SyncD and SyncS.
    ''' </summary>
    Public Frm_AddMsg As String
    Public Frm_Conflict As String
    Public Frm_Login As String
    Public Frm_Pref As String
    Public Frm_Sync As String
    Public Frm_SyncD As String
    Public Frm_SyncS As String
    Public Frm_VAT As String

    ' Section About
    '----------------------------------------------------------------------------------------
    Public About_Label1 As String
    ''' <summary>
    ''' The About_ strings come from the About section, from keys Label1 to Label5, Button1 and
    ''' MsgBox1.
    ''' </summary>
    Public About_Label2 As String
    Public About_Label3 As String
    Public About_Label4 As String
    Public About_Label5 As String

    Public About_Button1 As String

    Public About_MsgBox1 As String

    ' Section VAT
    '----------------------------------------------------------------------------------------
    Public VAT_Label1 As String
    ''' <summary>
    ''' The VAT_ strings come from the VAT section, from keys Label1 to Label3 and MsgBox1 to
    ''' MsgBox3.
    ''' </summary>
    Public VAT_Label2 As String
    Public VAT_Label3 As String

    Public VAT_MsgBox1 As String
    Public VAT_MsgBox2 As String
    Public VAT_MsgBox3 As String

    ' Functions LANG
    '----------------------------------------------------------------------------------------
    Public Function getLangFilePath() As String
        ' Builds the path as Install_Dir & "\Language\" & file name, picking the file by testing
        ' the Language value against eight codes in turn. For example, Language fr_fr with
        ' Install_Dir D gives D\Language\french.xml. Language en_us, or any value matching none of
        ' the eight codes, gives D\Language\english.xml.
        Dim tmp As String = ""

        ' Each ElseIf calls RegWertFrage again for Language rather than keeping the first result
        ' in a local. A German match costs one read, while an unmatched value costs eight reads
        ' before the Else, plus one more for Install_Dir.
        If RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_GERMAN Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & GERMAN_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_SPANISH Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & SPANISH_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_DUTCH Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & DUTCH_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_ITALIAN Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & ITALIAN_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_PORTUGUESE Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & PORTUGUESE_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_FRENCH Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & FRENCH_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_TRADCHINESE Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & TRADC_FILENAME
        ElseIf RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language") = LANG_SIMPCHINESE Then
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & SIMPC_FILENAME
        Else
            ' Install_Dir is joined exactly as RegWertFrage returns it, with "\Language\" between
            ' it and the file name. The resulting path is only as accurate as that registry value.
            tmp = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Install_Dir") & "\Language\" & ENGLISH_FILENAME
        End If


        ' The path is returned without checking whether the file exists. What a read against a
        ' missing file yields is left to INIAccess.INIRead.
        Return tmp
    End Function
    Public Function Lang_Login() As Boolean
        ' Lang_Login resolves the path once per call, then copies fourteen Login-section keys into
        ' the Login_ fields.
        Dim Lang_CurrentPath As String

        Try
            ' getLangFilePath sits inside the Try, so an exception from the registry lookup is
            ' reported by the same Catch as a failed read.
            Lang_CurrentPath = getLangFilePath()

            ' Fields are assigned one at a time. If a read throws, the fields already assigned
            ' keep their new text and the rest keep whatever they held before.
            Login_UserName = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "UserName", "")
            Login_Password = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Password", "")
            Login_Save = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Save", "")
            Login_Auto = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Auto", "")
            Login_Connect = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Connect", "")
            Login_Abort = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Abort", "")

            Login_Message1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Message1", "")
            Login_Message2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Message2", "")
            Login_Message3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Message3", "")
            Login_Message4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "Message4", "")

            Login_LogM1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "LogM1", "")
            Login_LogM2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "LogM2", "")
            Login_LogM3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "LogM3", "")
            Login_LogM4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_LOGIN, "LogM4", "")

            ' True only means that no read threw. The values themselves are not checked, so an
            ' empty string counts as success.
            Return True
        Catch ex As Exception
            ' This Catch differs from the other loaders: the error is shown without the function
            ' name and is not passed to LogTheMessage. The 0 is the same second argument every
            ' loader gives sMsgDlg.
            sMsgDlg(ex.Message, 0)
            ' False makes LoadLang stop before it reaches any of the later sections.
            Return False
        End Try
    End Function
    Public Function Lang_AddMsg() As Boolean
        ' Lang_AddMsg fills the Add_ fields from the AddMsg section. It computes the language path
        ' from the registry again rather than reusing the one Lang_Login resolved.
        Dim Lang_CurrentPath As String

        Try
            Lang_CurrentPath = getLangFilePath()


            ' Tabs, labels, buttons, log strings, messages, Flx headers and the remaining fields
            ' are read in that order. On an exception part-way through, only the fields before the
            ' failing read are refreshed.
            Add_Reiter1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Tab1", "")
            Add_Reiter2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Tab2", "")
            Add_Reiter3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Tab3", "")

            Add_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Label1", "")
            Add_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Label2", "")
            Add_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Label3", "")
            Add_Label4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Label4", "")

            Add_Button1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Button1", "")
            Add_Button2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Button2", "")
            Add_Button3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Button3", "")

            ' The log strings are read from LogM1 to LogM16 in ascending order, each into the
            ' Add_LogM field with the same number.
            Add_LogM1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM1", "")
            Add_LogM2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM2", "")
            Add_LogM3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM3", "")
            Add_LogM4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM4", "")
            Add_LogM5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM5", "")
            Add_LogM6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM6", "")
            Add_LogM7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM7", "")
            Add_LogM8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM8", "")
            Add_LogM9 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM9", "")

            Add_LogM10 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM10", "")
            Add_LogM11 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM11", "")
            Add_LogM12 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM12", "")

            Add_LogM13 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM13", "")
            Add_LogM14 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM14", "")
            Add_LogM15 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM15", "")
            Add_LogM16 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "LogM16", "")

            Add_Message1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Message1", "")
            Add_Message2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Message2", "")
            Add_Message3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Message3", "")
            Add_Message4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Message4", "")
            Add_Message5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Message5", "")

            Add_Flx1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx1", "")
            Add_Flx2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx2", "")
            Add_Flx3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx3", "")
            Add_Flx4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx4", "")
            Add_Flx5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx5", "")
            Add_Flx6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx6", "")
            Add_Flx7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Flx7", "")

            Add_Type = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Type", "")
            Add_Check1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "Check1", "")

            Add_MailSender = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "MailSender", "")
            Add_MailDate = INIAccess.INIRead(Lang_CurrentPath, SECTION_ADD, "MailDate", "")

            Return True
        Catch ex As Exception
            ' The function name is prefixed before the message is both shown and logged. This is
            ' what identifies the failing section, since LoadLang reports nothing itself.
            sMsgDlg("Lang_AddMsg - " & ex.Message, 0)
            LogTheMessage("Lang_AddMsg - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_Conflict() As Boolean
        ' Lang_Conflict fills eight single Conflict strings and all three label arrays from the
        ' Conflict section, 51 reads in one Try.
        Dim Lang_CurrentPath As String

        Try
            Lang_CurrentPath = getLangFilePath()

            Cfl_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Label1", "")
            Cfl_Check1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Check1", "")
            Cfl_Check2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Check2", "")
            Cfl_Button1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Button1", "")
            Cfl_Flx1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Flx1", "")
            Cfl_Flx2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Flx2", "")
            Cfl_Flx3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Flx3", "")
            Cfl_Group1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Group1", "")

            ' Cfl_Array receives 28 field labels at indices 0 to 27 in the order listed. Its last
            ' slot, Category, is the same key that also ends both other arrays.
            Cfl_Array(0) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Title", "")
            Cfl_Array(1) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Fname", "")
            Cfl_Array(2) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Lname", "")
            Cfl_Array(3) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Bdate", "")
            Cfl_Array(4) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Email", "")
            Cfl_Array(5) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Job", "")
            Cfl_Array(6) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Department", "")
            Cfl_Array(7) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Company", "")
            Cfl_Array(8) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OfficeP", "")
            Cfl_Array(9) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "HomeP", "")
            Cfl_Array(10) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OtherP", "")
            Cfl_Array(11) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Fax", "")
            Cfl_Array(12) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Mobile", "")
            Cfl_Array(13) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "AsstN", "")
            Cfl_Array(14) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "AsstP", "")
            Cfl_Array(15) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Boss", "")
            Cfl_Array(16) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Street", "")
            Cfl_Array(17) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "City", "")
            Cfl_Array(18) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "State", "")
            Cfl_Array(19) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "ZIP", "")
            Cfl_Array(20) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Country", "")
            Cfl_Array(21) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OStreet", "")
            Cfl_Array(22) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OCity", "")
            Cfl_Array(23) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OState", "")
            Cfl_Array(24) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OZIP", "")
            Cfl_Array(25) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "OCountry", "")
            Cfl_Array(26) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Note", "")
            Cfl_Array(27) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Category", "")

            ' Cfl_Array2 re-reads six of its keys from the file rather than copying them from
            ' another array, so each array can be reordered without affecting the others.
            Cfl_Array2(0) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Subject", "")
            Cfl_Array2(1) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "SDate", "")
            Cfl_Array2(2) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "DDate", "")
            Cfl_Array2(3) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Status", "")
            Cfl_Array2(4) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Priority", "")
            Cfl_Array2(5) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Des", "")
            Cfl_Array2(6) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "CName", "")
            Cfl_Array2(7) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Category", "")

            ' Cfl_Array3 has one field, Location, where Cfl_Array2 has two, Status and Priority.
            ' Every later key therefore sits one index lower: Des is Cfl_Array2(5) but
            ' Cfl_Array3(4), and Category is 7 versus 6.
            Cfl_Array3(0) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Subject", "")
            Cfl_Array3(1) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "SDate", "")
            Cfl_Array3(2) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "DDate", "")
            Cfl_Array3(3) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Location", "")
            Cfl_Array3(4) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Des", "")
            Cfl_Array3(5) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "CName", "")
            Cfl_Array3(6) = INIAccess.INIRead(Lang_CurrentPath, SECTION_CFL, "Category", "")

            Return True
        Catch ex As Exception
            ' Like every loader except Lang_Login, it shows and logs the error and then returns
            ' False. The exception itself does not reach LoadLang.
            sMsgDlg("Lang_Conflict - " & ex.Message, 0)
            LogTheMessage("Lang_Conflict - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_Pref() As Boolean
        ' Lang_Pref copies 26 Pref-section keys into the Pref_ fields: labels, tabs, check boxes,
        ' buttons, messages, a group and two CntCheck strings.
        Dim Lang_CurrentPath As String

        Try
            Lang_CurrentPath = getLangFilePath()

            Pref_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label1", "")
            Pref_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label2", "")
            Pref_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label3", "")
            Pref_Label4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label4", "")
            Pref_Label5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label5", "")
            Pref_Label6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label6", "")
            Pref_Label7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Label7", "")

            Pref_Tab1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Tab1", "")
            Pref_Tab2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Tab2", "")
            Pref_Tab3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Tab3", "")
            Pref_Tab4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Tab4", "")

            Pref_Check1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Check1", "")
            Pref_Check2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Check2", "")
            Pref_Check3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Check3", "")

            Pref_Button1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Button1", "")
            Pref_Button2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Button2", "")
            Pref_Button3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Button3", "")

            Pref_Message1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Message1", "")
            Pref_Message2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Message2", "")
            Pref_Message3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Message3", "")
            Pref_Message4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Message4", "")
            Pref_Message5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Message5", "")
            Pref_Message6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Message6", "")

            ' Group1 and the CntCheck keys are separate from the Label, Check and Button keys of
            ' the same section, so none of these reads depends on another.
            Pref_Group1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "Group1", "")

            Pref_CntCheck1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "CntCheck1", "")
            Pref_CntCheck2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_PREF, "CntCheck2", "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_Pref - " & ex.Message, 0)
            LogTheMessage("Lang_Pref - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_SyncDetail() As Boolean
        ' Lang_SyncDetail copies 22 SyncDetail-section keys into the SyncDtl_ fields after
        ' resolving the path again.
        Dim Lang_CurrentPath As String

        Try
            Lang_CurrentPath = getLangFilePath()

            SyncDtl_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Label1", "")
            SyncDtl_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Label2", "")
            SyncDtl_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Label3", "")
            SyncDtl_Label4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Label4", "")
            SyncDtl_Label5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Label5", "")
            SyncDtl_Label6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Label6", "")

            SyncDtl_Flx1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx1", "")
            SyncDtl_Flx2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx2", "")
            SyncDtl_Flx3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx3", "")
            SyncDtl_Flx4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx4", "")
            SyncDtl_Flx5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx5", "")
            SyncDtl_Flx6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx6", "")
            SyncDtl_Flx7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx7", "")
            SyncDtl_Flx8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Flx8", "")

            SyncDtl_LogM1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "LogM1", "")

            ' These four keys are plain action words. Each value lands in the SyncDtl_ field with
            ' the same name.
            SyncDtl_New = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "New", "")
            SyncDtl_Update = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Update", "")
            SyncDtl_Delete = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Delete", "")
            SyncDtl_Ignore = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Ignore", "")

            SyncDtl_Button1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Button1", "")
            SyncDtl_Button2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Button2", "")
            SyncDtl_Button3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCDETAIL, "Button3", "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_SyncDetail - " & ex.Message, 0)
            LogTheMessage("Lang_SyncDetail - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_SyncStatus() As Boolean
        ' Lang_SyncStatus copies sixteen labels and three buttons from the SyncStatus section.
        ' Like every loader, it returns False if any one of these reads throws.
        Dim Lang_CurrentPath As String

        Try
            Lang_CurrentPath = getLangFilePath()

            SyncSts_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label1", "")
            SyncSts_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label2", "")
            SyncSts_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label3", "")
            SyncSts_Label4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label4", "")
            SyncSts_Label5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label5", "")
            SyncSts_Label6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label6", "")
            SyncSts_Label7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label7", "")
            SyncSts_Label8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label8", "")

            SyncSts_Label9 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label9", "")
            SyncSts_Label10 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label10", "")
            SyncSts_Label11 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label11", "")
            SyncSts_Label12 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label12", "")
            SyncSts_Label13 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label13", "")
            SyncSts_Label14 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label14", "")
            SyncSts_Label15 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label15", "")
            SyncSts_Label16 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Label16", "")

            SyncSts_Button1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Button1", "")
            SyncSts_Button2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Button2", "")
            SyncSts_Button3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCSTATUS, "Button3", "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_SyncStatus - " & ex.Message, 0)
            LogTheMessage("Lang_SyncStatus - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_Syncing() As Boolean
        ' Lang_Syncing is the largest loader, with 61 reads from the Syncing section in one Try.
        ' Being in the middle of LoadLang's order, its failure also skips Utils, Connect, Forms,
        ' About and VAT.
        Dim Lang_CurrentPath As String
        Try
            Lang_CurrentPath = getLangFilePath()

            Syncing_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label1", "")
            Syncing_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label2", "")
            Syncing_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label3", "")
            Syncing_Label4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label4", "")
            Syncing_Label5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label5", "")
            Syncing_Label6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label6", "")
            Syncing_Label7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label7", "")
            Syncing_Label8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label8", "")

            Syncing_Label9 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label9", "")
            Syncing_Label10 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label10", "")
            Syncing_Label11 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label11", "")
            Syncing_Label12 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label12", "")
            Syncing_Label13 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label13", "")
            Syncing_Label14 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label14", "")
            Syncing_Label15 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label15", "")
            Syncing_Label16 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label16", "")

            Syncing_Label17 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label17", "")
            Syncing_Label18 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label18", "")
            Syncing_Label19 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label19", "")
            Syncing_Label20 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label20", "")
            Syncing_Label21 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Label21", "")

            Syncing_LogM1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM1", "")
            Syncing_LogM2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM2", "")
            Syncing_LogM3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM3", "")
            Syncing_LogM4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM4", "")
            Syncing_LogM5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM5", "")
            Syncing_LogM6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM6", "")
            Syncing_LogM7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM7", "")
            Syncing_LogM8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM8", "")
            Syncing_LogM9 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM9", "")
            Syncing_LogM10 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM10", "")

            Syncing_LogM11 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM11", "")
            Syncing_LogM12 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM12", "")
            Syncing_LogM13 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM13", "")
            Syncing_LogM14 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM14", "")
            Syncing_LogM15 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM15", "")
            Syncing_LogM16 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM16", "")
            Syncing_LogM17 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM17", "")
            Syncing_LogM18 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM18", "")
            Syncing_LogM19 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM19", "")
            Syncing_LogM20 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM20", "")

            Syncing_LogM21 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM21", "")
            Syncing_LogM22 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM22", "")
            Syncing_LogM23 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM23", "")
            Syncing_LogM24 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM24", "")
            Syncing_LogM25 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM25", "")
            Syncing_LogM26 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM26", "")
            Syncing_LogM27 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM27", "")
            Syncing_LogM28 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM28", "")
            Syncing_LogM29 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM29", "")
            Syncing_LogM30 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "LogM30", "")

            Syncing_Message1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message1", "")
            Syncing_Message2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message2", "")
            Syncing_Message3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message3", "")
            Syncing_Message4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message4", "")
            Syncing_Message5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message5", "")
            Syncing_Message6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message6", "")

            Syncing_Message7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message7", "")
            Syncing_Message8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message8", "")
            Syncing_Message9 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message9", "")
            Syncing_Message10 = INIAccess.INIRead(Lang_CurrentPath, SECTION_SYNCING, "Message10", "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_Syncing - " & ex.Message, 0)
            LogTheMessage("Lang_Syncing - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_Utils() As Boolean
        ' Lang_Utils copies six message strings from the Utils section after resolving the
        ' language path again.
        Dim Lang_CurrentPath As String
        Try
            Lang_CurrentPath = getLangFilePath()

            Utils_Message1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_UTILS, "Message1", "")
            Utils_Message2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_UTILS, "Message2", "")
            Utils_Message3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_UTILS, "Message3", "")
            Utils_Message4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_UTILS, "Message4", "")
            Utils_Message5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_UTILS, "Message5", "")
            Utils_Message6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_UTILS, "Message6", "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_Utils - " & ex.Message, 0)
            LogTheMessage("Lang_Utils - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_Connect() As Boolean
        ' Lang_Connect copies eight menu strings and one bar string from the Connect section.
        Dim Lang_CurrentPath As String
        Try
            Lang_CurrentPath = getLangFilePath()

            Connect_Menu1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu1", "")
            Connect_Menu2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu2", "")
            Connect_Menu3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu3", "")
            Connect_Menu4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu4", "")
            Connect_Menu5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu5", "")
            Connect_Menu6 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu6", "")
            Connect_Menu7 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu7", "")
            Connect_Menu8 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Menu8", "")

            Connect_Bar1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_CONNECT, "Bar1", "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_Connect - " & ex.Message, 0)
            LogTheMessage("Lang_Connect - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_Forms() As Boolean
        ' Lang_Forms reads form captions from the Forms section. Where a SECTION_ constant exists
        ' for the form, that constant's text is used as the key.
        Dim Lang_CurrentPath As String
        Try
            Lang_CurrentPath = getLangFilePath()

            ' The key here is the text of SECTION_ABOUT, About, which is also the name of the
            ' section Lang_About reads, so one constant serves both roles.
            Frm_About = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, SECTION_ABOUT, "")
            Frm_AddMsg = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, SECTION_ADD, "")
            Frm_Conflict = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, SECTION_CFL, "")
            Frm_Login = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, SECTION_LOGIN, "")
            Frm_Pref = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, SECTION_PREF, "")
            ' The three sync captions use the literal keys Sync, SyncD and SyncS, which differ
            ' from the section names SyncDetail, SyncStatus and Syncing.
            Frm_Sync = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, "Sync", "")
            Frm_SyncD = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, "SyncD", "")
            Frm_SyncS = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, "SyncS", "")
            Frm_VAT = INIAccess.INIRead(Lang_CurrentPath, SECTION_FORMS, SECTION_VAT, "")

            Return True
        Catch ex As Exception
            sMsgDlg("Lang_Forms - " & ex.Message, 0)
            LogTheMessage("Lang_Forms - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_About() As Boolean
        ' Lang_About copies seven About-section keys: five labels, one button and one message-box
        ' string.
        Dim Lang_CurrentPath As String
        Try
            Lang_CurrentPath = getLangFilePath()

            About_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "Label1", "")
            About_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "Label2", "")
            About_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "Label3", "")
            About_Label4 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "Label4", "")
            About_Label5 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "Label5", "")

            About_Button1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "Button1", "")

            About_MsgBox1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_ABOUT, "MsgBox1", "")


            Return True
        Catch ex As Exception
            sMsgDlg("Lang_About - " & ex.Message, 0)
            LogTheMessage("Lang_About - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function Lang_VAT() As Boolean
        ' Lang_VAT copies three labels and three message-box strings from the VAT section after
        ' resolving the language path again.
        Dim Lang_CurrentPath As String
        Try
            Lang_CurrentPath = getLangFilePath()

            VAT_Label1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_VAT, "Label1", "")
            VAT_Label2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_VAT, "Label2", "")
            VAT_Label3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_VAT, "Label3", "")

            VAT_MsgBox1 = INIAccess.INIRead(Lang_CurrentPath, SECTION_VAT, "MsgBox1", "")
            VAT_MsgBox2 = INIAccess.INIRead(Lang_CurrentPath, SECTION_VAT, "MsgBox2", "")
            VAT_MsgBox3 = INIAccess.INIRead(Lang_CurrentPath, SECTION_VAT, "MsgBox3", "")


            Return True
        Catch ex As Exception
            sMsgDlg("Lang_VAT - " & ex.Message, 0)
            LogTheMessage("Lang_VAT - " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the twelve loaders in a fixed order and returns True only if every one returns True. A
    ''' False is turned into a bare Exception so that control jumps to the Catch, which skips every
    ''' later loader. Loaders that ran before the failure hold the new language, while later ones
    ''' keep their earlier text, so a False can leave the strings mixed across two languages.
    ''' </summary>
    Public Function LoadLang() As Boolean
        Try
            ' Each loader resolves the path on its own, so getLangFilePath runs twelve times per
            ' call, each with its own registry reads. A change to the Language value during
            ' loading can therefore fill sections from two different files.
            If Not Lang_Login() Then
                ' The thrown Exception carries no message. Its only purpose is to reach the Catch
                ' below, and the failing loader has already shown its own error.
                Throw New Exception
            End If
            If Not Lang_AddMsg() Then
                Throw New Exception
            End If
            If Not Lang_Conflict() Then
                Throw New Exception
            End If
            If Not Lang_Pref() Then
                Throw New Exception
            End If
            If Not Lang_SyncDetail() Then
                Throw New Exception
            End If
            If Not Lang_SyncStatus() Then
                Throw New Exception
            End If
            If Not Lang_Syncing() Then
                Throw New Exception
            End If
            If Not Lang_Utils() Then
                Throw New Exception
            End If
            If Not Lang_Connect() Then
                Throw New Exception
            End If
            If Not Lang_Forms() Then
                Throw New Exception
            End If
            If Not Lang_About() Then
                Throw New Exception
            End If
            ' Lang_VAT runs last, so a failure in any earlier loader leaves the VAT_ fields
            ' untouched.
            If Not Lang_VAT() Then
                Throw New Exception
            End If

            ' If here, all is good.
            Return True

        Catch ex As Exception
            ' This Catch is also reached when sMsgDlg or LogTheMessage throws inside a loader's
            ' Catch, because that exception leaves the loader. In every failure case the caller
            ' gets False rather than an exception.
            Return False

        End Try
    End Function
End Module
