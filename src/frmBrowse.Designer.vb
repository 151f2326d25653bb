<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowse
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdCancle As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Drive As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public WithEvents DirList As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents txtPath As System.Windows.Forms.TextBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrowse))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancle = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.Drive = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
		Me.DirList = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
		Me.txtPath = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cmdCancle.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancle.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancle.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancle.Location = New System.Drawing.Point(222, 266)
		Me.cmdCancle.Name = "cmdCancle"
		Me.cmdCancle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancle.Size = New System.Drawing.Size(73, 25)
		Me.cmdCancle.TabIndex = 5
		Me.cmdCancle.Text = "&Cancel"
		Me.cmdCancle.UseVisualStyleBackColor = False
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(148, 266)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(73, 25)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.Drive.BackColor = System.Drawing.Color.White
		Me.Drive.Cursor = System.Windows.Forms.Cursors.Default
		Me.Drive.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Drive.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Drive.FormattingEnabled = True
		Me.Drive.Location = New System.Drawing.Point(14, 237)
		Me.Drive.Name = "Drive"
		Me.Drive.Size = New System.Drawing.Size(281, 21)
		Me.Drive.TabIndex = 2
		Me.DirList.BackColor = System.Drawing.Color.White
		Me.DirList.Cursor = System.Windows.Forms.Cursors.Default
		Me.DirList.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DirList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DirList.FormattingEnabled = True
		Me.DirList.IntegralHeight = False
		Me.DirList.Location = New System.Drawing.Point(14, 57)
		Me.DirList.Name = "DirList"
		Me.DirList.Size = New System.Drawing.Size(281, 171)
		Me.DirList.TabIndex = 1
		Me.txtPath.AcceptsReturn = True
		Me.txtPath.BackColor = System.Drawing.Color.White
		Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPath.Enabled = False
		Me.txtPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPath.Location = New System.Drawing.Point(14, 33)
		Me.txtPath.MaxLength = 0
		Me.txtPath.Name = "txtPath"
		Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPath.Size = New System.Drawing.Size(281, 20)
		Me.txtPath.TabIndex = 0
		Me.txtPath.Text = "C:\"
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label7.Location = New System.Drawing.Point(4, 8)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(92, 15)
		Me.Label7.TabIndex = 3
		Me.Label7.Text = "Select the path"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(312, 298)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdCancle)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.Drive)
		Me.Controls.Add(Me.DirList)
		Me.Controls.Add(Me.txtPath)
		Me.Controls.Add(Me.Label7)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBrowse"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "eTDS 2018 Returns Path"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
