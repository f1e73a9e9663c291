<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddMsg
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddMsg))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.SSTab1 = New System.Windows.Forms.TabPage
        Me.FlxGrdDtls1 = New System.Windows.Forms.DataGridView
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdSrchVtiger = New System.Windows.Forms.Button
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SSTab2 = New System.Windows.Forms.TabPage
        Me.txtMsg = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SSTab3 = New System.Windows.Forms.TabPage
        Me.FlxGrdDtls2 = New System.Windows.Forms.DataGridView
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdAddvtiger = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        CType(Me.FlxGrdDtls1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab2.SuspendLayout()
        Me.SSTab3.SuspendLayout()
        CType(Me.FlxGrdDtls2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.SSTab1)
        Me.TabControl1.Controls.Add(Me.SSTab2)
        Me.TabControl1.Controls.Add(Me.SSTab3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 66)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(548, 297)
        Me.TabControl1.TabIndex = 0
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.FlxGrdDtls1)
        Me.SSTab1.Controls.Add(Me.Label2)
        Me.SSTab1.Controls.Add(Me.cmdSrchVtiger)
        Me.SSTab1.Controls.Add(Me.txtAddress)
        Me.SSTab1.Controls.Add(Me.Label1)
        Me.SSTab1.Location = New System.Drawing.Point(4, 22)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.Padding = New System.Windows.Forms.Padding(3)
        Me.SSTab1.Size = New System.Drawing.Size(540, 271)
        Me.SSTab1.TabIndex = 0
        Me.SSTab1.Text = "Kontakte"
        Me.SSTab1.UseVisualStyleBackColor = True
        '
        'FlxGrdDtls1
        '
        Me.FlxGrdDtls1.AllowUserToAddRows = False
        Me.FlxGrdDtls1.AllowUserToDeleteRows = False
        Me.FlxGrdDtls1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.FlxGrdDtls1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FlxGrdDtls1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.FlxGrdDtls1.Location = New System.Drawing.Point(8, 105)
        Me.FlxGrdDtls1.Name = "FlxGrdDtls1"
        Me.FlxGrdDtls1.ReadOnly = True
        Me.FlxGrdDtls1.Size = New System.Drawing.Size(518, 155)
        Me.FlxGrdDtls1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(388, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Wählen Sie einen Kontakt im CRM zu dem die Nachricht gespeichert werden soll"
        '
        'cmdSrchVtiger
        '
        Me.cmdSrchVtiger.Location = New System.Drawing.Point(431, 41)
        Me.cmdSrchVtiger.Name = "cmdSrchVtiger"
        Me.cmdSrchVtiger.Size = New System.Drawing.Size(96, 26)
        Me.cmdSrchVtiger.TabIndex = 2
        Me.cmdSrchVtiger.Text = "im CRM suchen"
        Me.cmdSrchVtiger.UseVisualStyleBackColor = True
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(9, 41)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(404, 20)
        Me.txtAddress.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Kontakte im CRM suchen"
        '
        'SSTab2
        '
        Me.SSTab2.Controls.Add(Me.txtMsg)
        Me.SSTab2.Controls.Add(Me.Label3)
        Me.SSTab2.Location = New System.Drawing.Point(4, 22)
        Me.SSTab2.Name = "SSTab2"
        Me.SSTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.SSTab2.Size = New System.Drawing.Size(540, 271)
        Me.SSTab2.TabIndex = 1
        Me.SSTab2.Text = "Nachricht bearbeiten"
        Me.SSTab2.UseVisualStyleBackColor = True
        '
        'txtMsg
        '
        Me.txtMsg.Location = New System.Drawing.Point(6, 31)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMsg.Size = New System.Drawing.Size(521, 226)
        Me.txtMsg.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(510, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Hier sehen Sie den Inhalt der ggw. Nachricht. Sie können diese vor der Übertragun" & _
            "g zum CRM bearbeiten."
        '
        'SSTab3
        '
        Me.SSTab3.Controls.Add(Me.FlxGrdDtls2)
        Me.SSTab3.Controls.Add(Me.Label4)
        Me.SSTab3.Location = New System.Drawing.Point(4, 22)
        Me.SSTab3.Name = "SSTab3"
        Me.SSTab3.Size = New System.Drawing.Size(540, 271)
        Me.SSTab3.TabIndex = 2
        Me.SSTab3.Text = "Anhänge"
        Me.SSTab3.UseVisualStyleBackColor = True
        '
        'FlxGrdDtls2
        '
        Me.FlxGrdDtls2.AllowUserToAddRows = False
        Me.FlxGrdDtls2.AllowUserToDeleteRows = False
        Me.FlxGrdDtls2.AllowUserToOrderColumns = True
        Me.FlxGrdDtls2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.FlxGrdDtls2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FlxGrdDtls2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.FlxGrdDtls2.Location = New System.Drawing.Point(6, 28)
        Me.FlxGrdDtls2.Name = "FlxGrdDtls2"
        Me.FlxGrdDtls2.ReadOnly = True
        Me.FlxGrdDtls2.Size = New System.Drawing.Size(522, 228)
        Me.FlxGrdDtls2.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(229, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Hier finden Sie die Anhänge zu Ihrer Nachricht."
        '
        'cmdAddvtiger
        '
        Me.cmdAddvtiger.Location = New System.Drawing.Point(310, 368)
        Me.cmdAddvtiger.Name = "cmdAddvtiger"
        Me.cmdAddvtiger.Size = New System.Drawing.Size(120, 23)
        Me.cmdAddvtiger.TabIndex = 1
        Me.cmdAddvtiger.Text = "zum CRM senden"
        Me.cmdAddvtiger.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(436, 368)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(118, 23)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.banner_560x55
        Me.PictureBox1.Location = New System.Drawing.Point(0, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(560, 55)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(12, 372)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(113, 17)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Send Attachments"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmAddMsg
        '
        Me.AcceptButton = Me.cmdSrchVtiger
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 396)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdAddvtiger)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddMsg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "crm-now Add Message"
        Me.TabControl1.ResumeLayout(False)
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1.PerformLayout()
        CType(Me.FlxGrdDtls1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab2.ResumeLayout(False)
        Me.SSTab2.PerformLayout()
        Me.SSTab3.ResumeLayout(False)
        Me.SSTab3.PerformLayout()
        CType(Me.FlxGrdDtls2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SSTab1 As System.Windows.Forms.TabPage
    Friend WithEvents SSTab2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddvtiger As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents SSTab3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents cmdSrchVtiger As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FlxGrdDtls1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FlxGrdDtls2 As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
#End Region
End Class
