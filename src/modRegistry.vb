''' <summary>
''' Reads one named value from a subkey of the HKEY_LOCAL_MACHINE registry hive and returns it as a
''' string, giving an empty string when the subkey is missing.
''' </summary>
Module modRegistry
    ''' <summary>
    ''' A subkey path under HKEY_LOCAL_MACHINE in the form OpenSubKey accepts; RegWertFrage takes
    ''' its path as a parameter rather than reading this constant.
    ''' </summary>
    Public Const pfad As String = "SOFTWARE\CRM Plugins\Outlook Plugin"

    '******************************************************************************************
    '*                                                                                        *
    '*  Funktion: Rückgabe eines Registryeintrages das HKEY_LOCAL_MACHINE                     *
    '*                                                                                        *
    '*  Eingabeparameter:                                                                     *
    '*  -----------------                                                                     *
    '*  pfad2 = Programm Pfad                                                                 *
    '*  wert = welcher Eintrag soll ausgelesen werden                                         *
    '*                                                                                        *
    '*  Ausgabeparameter:                                                                     *
    '*  -----------------                                                                     *
    '*  nichts                                                                                *
    '*                                                                                        *
    '*  Rückgabewert:                                                                         *
    '*  -------------                                                                         *
    '*  Eintrag des gewählten Registryeintrages                                               *
    '*                                                                                        *
    '******************************************************************************************

    '******************************************* Allgemein *************************************

    Public Function RegWertFrage(ByVal pfad2 As String, ByVal wert As String) As String
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim regkey2 As Microsoft.Win32.RegistryKey
        regkey = Microsoft.Win32.Registry.LocalMachine
        ' OpenSubKey opens the key read-only and returns Nothing for a missing subkey, which
        ' becomes the empty string below.
        regkey2 = regkey.OpenSubKey(pfad2)
        If Not regkey2 Is Nothing Then
            ' For a missing value under an existing subkey, GetValue gives Nothing, so the result
            ' is Nothing rather than "". Other data types go through CType's string conversion.
            RegWertFrage = CType(regkey2.GetValue(wert), String)
        Else
            RegWertFrage = ""
        End If
        ' Only the opened subkey is closed, and only when it exists; the hive root is left as it
        ' is.
        If Not regkey2 Is Nothing Then regkey2.Close()
    End Function
End Module
