<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSyncDetails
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
	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyncDetails))
		Me.lblOutlook = New System.Windows.Forms.Label
		Me.lblVtiger = New System.Windows.Forms.Label
		Me.FlxGrdOl = New System.Windows.Forms.DataGridView
		Me.FlxGrdVt = New System.Windows.Forms.DataGridView
		Me.Button1 = New System.Windows.Forms.Button
		Me.Button2 = New System.Windows.Forms.Button
		Me.Button3 = New System.Windows.Forms.Button
		Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
		CType(Me.FlxGrdOl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.FlxGrdVt, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblOutlook
		'
		Me.lblOutlook.AutoSize = True
		Me.lblOutlook.Location = New System.Drawing.Point(13, 17)
		Me.lblOutlook.Name = "lblOutlook"
		Me.lblOutlook.Size = New System.Drawing.Size(39, 13)
		Me.lblOutlook.TabIndex = 0
		Me.lblOutlook.Text = "Label1"
		'
		'lblVtiger
		'
		Me.lblVtiger.AutoSize = True
		Me.lblVtiger.Location = New System.Drawing.Point(13, 230)
		Me.lblVtiger.Name = "lblVtiger"
		Me.lblVtiger.Size = New System.Drawing.Size(39, 13)
		Me.lblVtiger.TabIndex = 1
		Me.lblVtiger.Text = "Label1"
		'
		'FlxGrdOl
		'
		Me.FlxGrdOl.AllowUserToAddRows = False
		Me.FlxGrdOl.AllowUserToDeleteRows = False
		Me.FlxGrdOl.AllowUserToOrderColumns = True
		Me.FlxGrdOl.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.FlxGrdOl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.FlxGrdOl.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.FlxGrdOl.Location = New System.Drawing.Point(16, 33)
		Me.FlxGrdOl.Name = "FlxGrdOl"
		Me.FlxGrdOl.ReadOnly = True
		Me.FlxGrdOl.Size = New System.Drawing.Size(575, 188)
		Me.FlxGrdOl.TabIndex = 2
		'
		'FlxGrdVt
		'
		Me.FlxGrdVt.AllowUserToAddRows = False
		Me.FlxGrdVt.AllowUserToDeleteRows = False
		Me.FlxGrdVt.AllowUserToOrderColumns = True
		Me.FlxGrdVt.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.FlxGrdVt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.FlxGrdVt.Location = New System.Drawing.Point(16, 246)
		Me.FlxGrdVt.Name = "FlxGrdVt"
		Me.FlxGrdVt.ReadOnly = True
		Me.FlxGrdVt.Size = New System.Drawing.Size(575, 177)
		Me.FlxGrdVt.TabIndex = 3
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(517, 435)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(75, 23)
		Me.Button1.TabIndex = 4
		Me.Button1.Text = "Schließen"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'Button2
		'
		Me.Button2.Location = New System.Drawing.Point(16, 435)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(245, 23)
		Me.Button2.TabIndex = 5
		Me.Button2.Text = "Select/Deselect every CRM -> Outlook item"
		Me.Button2.UseVisualStyleBackColor = True
		'
		'Button3
		'
		Me.Button3.Location = New System.Drawing.Point(267, 435)
		Me.Button3.Name = "Button3"
		Me.Button3.Size = New System.Drawing.Size(244, 23)
		Me.Button3.TabIndex = 6
		Me.Button3.Text = "Select/Deselect every Outlook -> CRM item"
		Me.Button3.UseVisualStyleBackColor = True
		'
		'BackgroundWorker1
		'
		Me.BackgroundWorker1.WorkerReportsProgress = True
		Me.BackgroundWorker1.WorkerSupportsCancellation = True
		'
		'frmSyncDetails
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(604, 470)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.FlxGrdVt)
		Me.Controls.Add(Me.FlxGrdOl)
		Me.Controls.Add(Me.lblVtiger)
		Me.Controls.Add(Me.lblOutlook)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSyncDetails"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "quasarix Details"
		CType(Me.FlxGrdOl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FlxGrdVt, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblOutlook As System.Windows.Forms.Label
	Friend WithEvents lblVtiger As System.Windows.Forms.Label
	Friend WithEvents FlxGrdOl As System.Windows.Forms.DataGridView
	Friend WithEvents FlxGrdVt As System.Windows.Forms.DataGridView
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
#End Region 
End Class
