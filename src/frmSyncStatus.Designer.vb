<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSyncStatus
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents cmdAccept As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdViewDetails As System.Windows.Forms.Button
	Friend WithEvents lblOutlook As System.Windows.Forms.Label
	Friend WithEvents lblOlStatus As System.Windows.Forms.Label
	Friend WithEvents lblVtiger As System.Windows.Forms.Label
	Friend WithEvents lblZohoStatus As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyncStatus))
        Me.cmdAccept = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdViewDetails = New System.Windows.Forms.Button
        Me.lblOutlook = New System.Windows.Forms.Label
        Me.lblOlStatus = New System.Windows.Forms.Label
        Me.lblVtiger = New System.Windows.Forms.Label
        Me.lblZohoStatus = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAccept
        '
        Me.cmdAccept.Location = New System.Drawing.Point(239, 234)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(88, 23)
        Me.cmdAccept.TabIndex = 0
        Me.cmdAccept.Text = "Übernehmen"
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(348, 234)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Schließen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdViewDetails
        '
        Me.cmdViewDetails.Location = New System.Drawing.Point(94, 234)
        Me.cmdViewDetails.Name = "cmdViewDetails"
        Me.cmdViewDetails.Size = New System.Drawing.Size(75, 23)
        Me.cmdViewDetails.TabIndex = 2
        Me.cmdViewDetails.Text = "Details"
        Me.cmdViewDetails.UseVisualStyleBackColor = True
        '
        'lblOutlook
        '
        Me.lblOutlook.AutoSize = True
        Me.lblOutlook.Location = New System.Drawing.Point(12, 13)
        Me.lblOutlook.Name = "lblOutlook"
        Me.lblOutlook.Size = New System.Drawing.Size(39, 13)
        Me.lblOutlook.TabIndex = 3
        Me.lblOutlook.Text = "Label1"
        '
        'lblOlStatus
        '
        Me.lblOlStatus.AutoSize = True
        Me.lblOlStatus.Location = New System.Drawing.Point(12, 35)
        Me.lblOlStatus.Name = "lblOlStatus"
        Me.lblOlStatus.Size = New System.Drawing.Size(39, 13)
        Me.lblOlStatus.TabIndex = 4
        Me.lblOlStatus.Text = "Label1"
        '
        'lblVtiger
        '
        Me.lblVtiger.AutoSize = True
        Me.lblVtiger.Location = New System.Drawing.Point(12, 99)
        Me.lblVtiger.Name = "lblVtiger"
        Me.lblVtiger.Size = New System.Drawing.Size(39, 13)
        Me.lblVtiger.TabIndex = 5
        Me.lblVtiger.Text = "Label1"
        '
        'lblZohoStatus
        '
        Me.lblZohoStatus.AutoSize = True
        Me.lblZohoStatus.Location = New System.Drawing.Point(12, 121)
        Me.lblZohoStatus.Name = "lblZohoStatus"
        Me.lblZohoStatus.Size = New System.Drawing.Size(39, 13)
        Me.lblZohoStatus.TabIndex = 6
        Me.lblZohoStatus.Text = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.banner_492x55
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(435, 55)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblZohoStatus)
        Me.Panel1.Controls.Add(Me.lblVtiger)
        Me.Panel1.Controls.Add(Me.lblOlStatus)
        Me.Panel1.Controls.Add(Me.lblOutlook)
        Me.Panel1.Location = New System.Drawing.Point(-1, 55)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(442, 173)
        Me.Panel1.TabIndex = 8
        '
        'frmSyncStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(435, 263)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdViewDetails)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAccept)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSyncStatus"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "crm-now Sync Status"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
