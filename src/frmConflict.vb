' Shows a field-by-field conflict between two versions of one XML record and writes the user's
' choices back. A caller passes both elements to bPopulateConflict. It builds a grid with a label
' column and one column per side, colors each differing pair green for the kept value and red for
' the dropped one, and stores the first element as mergedNode. The option buttons and cell clicks
' only recolor cells. cmdSave_Click reads those colors and overwrites mergedNode's children in
' place, so the caller finds the merged result in the element it passed in.
Imports System.Xml
Friend Class frmConflict
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Points to the first element given to bPopulateConflict. Saving edits its children directly,
	''' and child i matches grid row i.
	''' </summary>
	Public mergedNode As XmlElement
	
	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		Dim nIdent As Short
		Try
            nIdent = 0

            ' Row nIdent must line up with child nIdent, which holds because bPopulateConflict
            ' added one row per child in order. If no rows were added, the first Rows access
            ' throws and the Catch closes the form.
            For Each mitem As XmlElement In mergedNode
                ' Column 1 wins unless it is red or empty. Red is set only when both sides are
                ' non-empty, so "a" vs "" keeps "a", while "" vs "b" falls to column 2.
                If flxGrdConflict.Rows(nIdent).Cells(1).Style.ForeColor <> Color.Red And flxGrdConflict.Rows(nIdent).Cells(1).Value <> "" Then
                    mitem.InnerText = flxGrdConflict.Rows(nIdent).Cells(1).Value
                Else
                    mitem.InnerText = flxGrdConflict.Rows(nIdent).Cells(2).Value
                End If
                nIdent = nIdent + 1
            Next

            Me.Close()
            Exit Sub
        Catch exx As Exception
            sMsgDlg("frmConflict cmdSave_Click - " & exx.Message, MsgBoxStyle.OkOnly)
            LogTheMessage("frmConflict cmdSave_Click - " & exx.Message)
            Me.Close()
        End Try
	End Sub
	Private Sub frmConflict_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
            ' Reads the language setting from the registry. For the two values tested, a different
            ' banner and icon replace the defaults.
            Dim Language As String = RegWertFrage("SOFTWARE\CRM Plugins\Outlook Plugin", "Language")
            If (Language = "zh_si") Or (Language = "zh_tr") Then
                Me.PictureBox1.Image = My.Resources.banner_560x55x2c
                Me.Icon = My.Resources.crm_nowC
            End If
            optCnflct0.Text = Cfl_Check1
            optCnflct1.Text = Cfl_Check2
            cmdSave.Text = Cfl_Button1
            Me.GroupBox1.Text = Cfl_Group1
            Me.Text = Frm_Conflict
        Catch exx As Exception
            sMsgDlg("frmConflict_Load - " & exx.Message, MsgBoxStyle.OkOnly)
            LogTheMessage("frmConflict_Load - " & exx.Message)
        End Try

		
	End Sub
	
	''' <summary>
	''' Must run before any rows exist. Checking optCnflct0 here raises its CheckedChanged handler,
	''' which loops over an empty grid and does nothing. A gsNtfyConflict of 0 leaves the choice
	''' open with column 1 preferred. Values 1 and 2 fix column 1 or column 2, disable both options
	''' and turn the save button into a plain confirmation.
	''' </summary>
	Private Sub Initialize()
        Try
            flxGrdConflict.Columns.Add("Name1", Cfl_Flx1)
            flxGrdConflict.Columns.Add("Name2", Cfl_Flx2)
            flxGrdConflict.Columns.Add("Name3", Cfl_Flx3)
            If gsNtfyConflict = 0 Then
                optCnflct0.Checked = True
            ElseIf gsNtfyConflict = 1 Then
                cmdSave.Text = "Ok"
                optCnflct0.Checked = True
                optCnflct0.Enabled = False
                optCnflct1.Enabled = False
            ElseIf gsNtfyConflict = 2 Then
                cmdSave.Text = "Ok"
                optCnflct1.Checked = True
                optCnflct0.Enabled = False
                optCnflct1.Enabled = False
            End If
        Catch exx As Exception
			sMsgDlg("frmConflict Initialize - " & exx.Message, MsgBoxStyle.OkOnly)
			LogTheMessage("frmConflict Initialize - " & exx.Message)
		End Try
		
	End Sub
    ''' <summary>
    ''' Returns True once the grid is filled, or False after showing and logging an error. Both
    ''' elements are read by child position, so the second needs at least as many children as the
    ''' first. The label array for SyncModule must also cover every index. Any other SyncModule adds
    ''' no rows.
    ''' </summary>
    Public Function bPopulateConflict(ByVal oXMLLocalOl As XmlElement, ByVal oXMLLocalVt As XmlElement, ByVal SyncModule As String) As Boolean
        Try
            Dim i As Short
            Initialize()

            For i = 0 To oXMLLocalOl.ChildNodes.Count - 1
                If SyncModule = "CONTACTSYNC" Then
                    flxGrdConflict.Rows.Add(Cfl_Array(i), EncodeUTF8(oXMLLocalOl.ChildNodes.Item(i).InnerText), EncodeUTF8(oXMLLocalVt.ChildNodes.Item(i).InnerText))
                ElseIf SyncModule = "TASKSYNC" Then
                    flxGrdConflict.Rows.Add(Cfl_Array2(i), EncodeUTF8(oXMLLocalOl.ChildNodes.Item(i).InnerText), EncodeUTF8(oXMLLocalVt.ChildNodes.Item(i).InnerText))
                ElseIf SyncModule = "CALENDARSYNC" Then
                    flxGrdConflict.Rows.Add(Cfl_Array3(i), EncodeUTF8(oXMLLocalOl.ChildNodes.Item(i).InnerText), EncodeUTF8(oXMLLocalVt.ChildNodes.Item(i).InnerText))
                End If
            Next

            For jindex As Integer = 0 To flxGrdConflict.RowCount - 1
                If flxGrdConflict.Rows(jindex).Cells(1).Value <> flxGrdConflict.Rows(jindex).Cells(2).Value Then
                    ' Rows with an empty side stay uncolored, and saving then keeps whichever side
                    ' is filled. Otherwise the side that the conflict setting chose is green.
                    If flxGrdConflict.Rows(jindex).Cells(1).Value <> "" And flxGrdConflict.Rows(jindex).Cells(2).Value <> "" Then
                        flxGrdConflict.Rows(jindex).Cells(1).Style.ForeColor = If(optCnflct1.Checked, Color.Red, Color.Green)
                        flxGrdConflict.Rows(jindex).Cells(2).Style.ForeColor = If(optCnflct1.Checked, Color.Green, Color.Red)
                    End If
                End If

            Next

            ' mergedNode is set only after every row is built, so a failure above leaves it
            ' unchanged.
            mergedNode = oXMLLocalOl

            bPopulateConflict = True
        Catch exx As Exception
            bPopulateConflict = False
            sMsgDlg("bPopulateConflict - " & exx.Message, MsgBoxStyle.OkOnly)
            LogTheMessage("bPopulateConflict - " & exx.Message)
        End Try
    End Function

    ''' <summary>
    ''' A click on a data column marks the clicked value green and the other red, but only when the
    ''' row's sides differ and both are non-empty. Clicks on the label column or on rows with an
    ''' empty side only clear the selection.
    ''' </summary>
    Private Sub flxGrdConflict_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxGrdConflict.CellClick
        Try
            If flxGrdConflict.CurrentCell.ColumnIndex <> 0 Then
                If (flxGrdConflict.CurrentRow.Cells(1).Value <> "") And (flxGrdConflict.CurrentRow.Cells(2).Value <> "") Then
                    If (flxGrdConflict.CurrentRow.Cells(1).Value <> flxGrdConflict.CurrentRow.Cells(2).Value) Then
                        flxGrdConflict.CurrentCell.Style.ForeColor = Color.Green
                        If flxGrdConflict.CurrentCell.ColumnIndex = 1 Then
                            flxGrdConflict.CurrentRow.Cells(2).Style.ForeColor = Color.Red
                        Else
                            flxGrdConflict.CurrentRow.Cells(1).Style.ForeColor = Color.Red
                        End If
                    End If
                End If
            End If
            flxGrdConflict.ClearSelection()
        Catch exx As Exception
            sMsgDlg("frmConflict flxGrdConflict_CellClick - " & exx.Message, MsgBoxStyle.OkOnly)
            LogTheMessage("frmConflict flxGrdConflict_CellClick - " & exx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking of optCnflct0, so selecting optCnflct1 reaches this
    ''' handler through the Else branch.
    ''' </summary>
    Private Sub optCnflct0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCnflct0.CheckedChanged
        Try
            If optCnflct0.Checked Then
                ' Rows with an empty side are colored here too, with column 1 green. Saving still
                ' takes column 2 when column 1 is empty, since an empty column 1 is never kept.
                For jindex As Integer = 0 To flxGrdConflict.RowCount - 1
                    If flxGrdConflict.Rows(jindex).Cells(1).Value <> flxGrdConflict.Rows(jindex).Cells(2).Value Then
                        flxGrdConflict.Rows(jindex).Cells(1).Style.ForeColor = Color.Green
                        flxGrdConflict.Rows(jindex).Cells(2).Style.ForeColor = Color.Red
                    End If
                Next
            Else
                For jindex As Integer = 0 To flxGrdConflict.RowCount - 1
                    If flxGrdConflict.Rows(jindex).Cells(1).Value <> flxGrdConflict.Rows(jindex).Cells(2).Value Then
                        ' Rows with an empty side keep whatever colors they had. The save result
                        ' does not change, because red never lands on them here.
                        If flxGrdConflict.Rows(jindex).Cells(1).Value <> "" And flxGrdConflict.Rows(jindex).Cells(2).Value <> "" Then
                            flxGrdConflict.Rows(jindex).Cells(2).Style.ForeColor = Color.Green
                            flxGrdConflict.Rows(jindex).Cells(1).Style.ForeColor = Color.Red
                        End If
                    End If
                Next
            End If

        Catch exx As Exception
            sMsgDlg("frmConflict optCnflct0_CheckedChanged - " & exx.Message, MsgBoxStyle.OkOnly)
            LogTheMessage("frmConflict optCnflct0_CheckedChanged - " & exx.Message)
        End Try
    End Sub

End Class
