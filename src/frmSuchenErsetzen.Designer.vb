<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSuchenErsetzen
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents SuchenButton As System.Windows.Forms.Button
	Public WithEvents AlleButton As System.Windows.Forms.Button
	Public WithEvents ErsetzenButton As System.Windows.Forms.Button
	Public WithEvents Check2 As System.Windows.Forms.CheckBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents AbbrechenButton As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.SuchenButton = New System.Windows.Forms.Button
Me.AlleButton = New System.Windows.Forms.Button
Me.ErsetzenButton = New System.Windows.Forms.Button
Me.Check2 = New System.Windows.Forms.CheckBox
Me.Check1 = New System.Windows.Forms.CheckBox
Me.Text2 = New System.Windows.Forms.TextBox
Me.Text1 = New System.Windows.Forms.TextBox
Me.AbbrechenButton = New System.Windows.Forms.Button
Me.Frame1 = New System.Windows.Forms.GroupBox
Me.Label4 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.Label2 = New System.Windows.Forms.Label
Me.Label1 = New System.Windows.Forms.Label
Me.Frame1.SuspendLayout()
Me.SuspendLayout()
Me.SuchenButton.BackColor = System.Drawing.SystemColors.Control
Me.SuchenButton.Cursor = System.Windows.Forms.Cursors.Default
Me.SuchenButton.ForeColor = System.Drawing.SystemColors.ControlText
Me.SuchenButton.Location = New System.Drawing.Point(312, 8)
Me.SuchenButton.Name = "SuchenButton"
Me.SuchenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.SuchenButton.Size = New System.Drawing.Size(81, 25)
Me.SuchenButton.TabIndex = 5
Me.SuchenButton.Text = "Weitersuchen"
Me.SuchenButton.UseVisualStyleBackColor = False
Me.AlleButton.BackColor = System.Drawing.SystemColors.Control
Me.AlleButton.Cursor = System.Windows.Forms.Cursors.Default
Me.AlleButton.ForeColor = System.Drawing.SystemColors.ControlText
Me.AlleButton.Location = New System.Drawing.Point(312, 120)
Me.AlleButton.Name = "AlleButton"
Me.AlleButton.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.AlleButton.Size = New System.Drawing.Size(81, 25)
Me.AlleButton.TabIndex = 8
Me.AlleButton.Text = "Alle ersetzen"
Me.AlleButton.UseVisualStyleBackColor = False
Me.ErsetzenButton.BackColor = System.Drawing.SystemColors.Control
Me.ErsetzenButton.Cursor = System.Windows.Forms.Cursors.Default
Me.ErsetzenButton.ForeColor = System.Drawing.SystemColors.ControlText
Me.ErsetzenButton.Location = New System.Drawing.Point(312, 88)
Me.ErsetzenButton.Name = "ErsetzenButton"
Me.ErsetzenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ErsetzenButton.Size = New System.Drawing.Size(81, 25)
Me.ErsetzenButton.TabIndex = 7
Me.ErsetzenButton.Text = "Ersetzen"
Me.ErsetzenButton.UseVisualStyleBackColor = False
Me.Check2.BackColor = System.Drawing.SystemColors.Control
Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Check2.Location = New System.Drawing.Point(32, 120)
Me.Check2.Name = "Check2"
Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Check2.Size = New System.Drawing.Size(17, 17)
Me.Check2.TabIndex = 4
Me.Check2.Text = "Check2"
Me.Check2.UseVisualStyleBackColor = False
Me.Check1.BackColor = System.Drawing.SystemColors.Control
Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Check1.Location = New System.Drawing.Point(32, 96)
Me.Check1.Name = "Check1"
Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Check1.Size = New System.Drawing.Size(17, 17)
Me.Check1.TabIndex = 3
Me.Check1.Text = "Check1"
Me.Check1.UseVisualStyleBackColor = False
Me.Text2.AcceptsReturn = True
Me.Text2.BackColor = System.Drawing.SystemColors.Window
Me.Text2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
Me.Text2.Location = New System.Drawing.Point(97, 48)
Me.Text2.MaxLength = 0
Me.Text2.Name = "Text2"
Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Text2.Size = New System.Drawing.Size(200, 20)
Me.Text2.TabIndex = 1
Me.Text2.Text = "Text2"
Me.Text1.AcceptsReturn = True
Me.Text1.BackColor = System.Drawing.SystemColors.Window
Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
Me.Text1.Location = New System.Drawing.Point(97, 16)
Me.Text1.MaxLength = 0
Me.Text1.Name = "Text1"
Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Text1.Size = New System.Drawing.Size(200, 20)
Me.Text1.TabIndex = 0
Me.Text1.Text = "Text1"
Me.AbbrechenButton.BackColor = System.Drawing.SystemColors.Control
Me.AbbrechenButton.Cursor = System.Windows.Forms.Cursors.Default
Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.AbbrechenButton.ForeColor = System.Drawing.SystemColors.ControlText
Me.AbbrechenButton.Location = New System.Drawing.Point(312, 40)
Me.AbbrechenButton.Name = "AbbrechenButton"
Me.AbbrechenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.AbbrechenButton.Size = New System.Drawing.Size(81, 25)
Me.AbbrechenButton.TabIndex = 6
Me.AbbrechenButton.Text = "Abbrechen"
Me.AbbrechenButton.UseVisualStyleBackColor = False
Me.Frame1.BackColor = System.Drawing.SystemColors.Control
Me.Frame1.Controls.Add(Me.Label4)
Me.Frame1.Controls.Add(Me.Label3)
Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame1.Location = New System.Drawing.Point(16, 80)
Me.Frame1.Name = "Frame1"
Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame1.Size = New System.Drawing.Size(281, 65)
Me.Frame1.TabIndex = 2
Me.Frame1.TabStop = False
Me.Label4.BackColor = System.Drawing.SystemColors.Control
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label4.Location = New System.Drawing.Point(40, 40)
Me.Label4.Name = "Label4"
Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label4.Size = New System.Drawing.Size(225, 17)
Me.Label4.TabIndex = 12
Me.Label4.Text = "Groß-/Kleinschreibung beachten"
Me.Label3.BackColor = System.Drawing.SystemColors.Control
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Location = New System.Drawing.Point(40, 16)
Me.Label3.Name = "Label3"
Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label3.Size = New System.Drawing.Size(217, 17)
Me.Label3.TabIndex = 11
Me.Label3.Text = "Nur ganzes Wort suchen"
Me.Label2.BackColor = System.Drawing.SystemColors.Control
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(12, 50)
Me.Label2.Name = "Label2"
Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label2.Size = New System.Drawing.Size(79, 18)
Me.Label2.TabIndex = 9
Me.Label2.Text = "Ersetzen durch"
Me.Label1.BackColor = System.Drawing.SystemColors.Control
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(11, 19)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(71, 17)
Me.Label1.TabIndex = 8
Me.Label1.Text = "Suchen nach:"
Me.AcceptButton = Me.SuchenButton
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.AbbrechenButton
Me.ClientSize = New System.Drawing.Size(406, 161)
Me.Controls.Add(Me.SuchenButton)
Me.Controls.Add(Me.AlleButton)
Me.Controls.Add(Me.ErsetzenButton)
Me.Controls.Add(Me.Check2)
Me.Controls.Add(Me.Check1)
Me.Controls.Add(Me.Text2)
Me.Controls.Add(Me.Text1)
Me.Controls.Add(Me.AbbrechenButton)
Me.Controls.Add(Me.Frame1)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.Label1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Location = New System.Drawing.Point(184, 250)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmSuchenErsetzen"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "Suchen und ersetzen"
Me.Frame1.ResumeLayout(False)
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
#End Region 
End Class
