''' <summary>
''' Starts a synchronisation by showing the sync status form; the module string only decides whether
''' the form appears.
''' </summary>
Module modSync

    Public gsSyncModule As String

    Public Const MAPPING_VTIGER_OL As String = "\mapolcrm.xml"

    Public gsMappingSyncXML As String
    Public gsLocalOlSyncXML As String
    Public gsLocalVtSyncXML As String

    ' *************************************************************************************************************************
    ' SyncMain: Hauptroutine zum Synchronisieren der gewählten Module
    ' *************************************************************************************************************************
    Public Sub SyncMain(ByVal sSyncModule As String)
        Try
            If Not sSyncModule = "" Then
                Dim oFrmSyncStatus As New frmSyncStatus

                ' ShowDialog blocks until the form closes. The argument is not stored in
                ' gsSyncModule here, and an empty one skips the form.
                oFrmSyncStatus.ShowDialog()
            End If
            Exit Sub
        Catch ex As Exception
            ' Im Fehlerfall:
            LogTheMessage(Err.Description)
        End Try
    End Sub

End Module
