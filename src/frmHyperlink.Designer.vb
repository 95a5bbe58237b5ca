<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmHyperlink
#Region "Windows-Form-Designer generierter Code "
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
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents DurchsuchenButton As System.Windows.Forms.Button
	Public WithEvents Dateiname As System.Windows.Forms.TextBox
	Public WithEvents ComboTyp As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents AbbrechenButton As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Dateiname = New System.Windows.Forms.TextBox
		Me.ComboTyp = New System.Windows.Forms.ComboBox
		Me.DurchsuchenButton = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.AbbrechenButton = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.ComboAnker = New System.Windows.Forms.ComboBox
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.Dateiname.AcceptsReturn = True
		Me.Dateiname.BackColor = System.Drawing.SystemColors.Window
		Me.Dateiname.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Dateiname.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Dateiname.Location = New System.Drawing.Point(48, 56)
		Me.Dateiname.MaxLength = 0
		Me.Dateiname.Name = "Dateiname"
		Me.Dateiname.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Dateiname.Size = New System.Drawing.Size(289, 20)
		Me.Dateiname.TabIndex = 1
		Me.Dateiname.Text = "file://"
		Me.ToolTip1.SetToolTip(Me.Dateiname, "Geben Sie den Unified Resource Locator ein.")
		Me.ComboTyp.BackColor = System.Drawing.SystemColors.Window
		Me.ComboTyp.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboTyp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboTyp.Items.AddRange(New Object() {"Anker", "Datei", "ftp", "gopher", "http", "https", "mailto", "News", "Telnet", "wais"})
		Me.ComboTyp.Location = New System.Drawing.Point(48, 24)
		Me.ComboTyp.Name = "ComboTyp"
		Me.ComboTyp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboTyp.Size = New System.Drawing.Size(108, 21)
		Me.ComboTyp.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.ComboTyp, "Wählen Sie den Typ des Hyperlinks.")
		Me.DurchsuchenButton.BackColor = System.Drawing.SystemColors.Control
		Me.DurchsuchenButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.DurchsuchenButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.DurchsuchenButton.Location = New System.Drawing.Point(384, 80)
		Me.DurchsuchenButton.Name = "DurchsuchenButton"
		Me.DurchsuchenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DurchsuchenButton.Size = New System.Drawing.Size(81, 25)
		Me.DurchsuchenButton.TabIndex = 3
		Me.DurchsuchenButton.Text = "&Durchsuchen"
		Me.DurchsuchenButton.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.ComboAnker)
		Me.Frame1.Controls.Add(Me.Dateiname)
		Me.Frame1.Controls.Add(Me.ComboTyp)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(16, 8)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(353, 97)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Hypertextinformationen"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 59)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(33, 17)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "URL:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 27)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(33, 17)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Typ:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.AbbrechenButton.BackColor = System.Drawing.SystemColors.Control
		Me.AbbrechenButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.AbbrechenButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.AbbrechenButton.Location = New System.Drawing.Point(384, 48)
		Me.AbbrechenButton.Name = "AbbrechenButton"
		Me.AbbrechenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.AbbrechenButton.Size = New System.Drawing.Size(81, 25)
		Me.AbbrechenButton.TabIndex = 2
		Me.AbbrechenButton.Text = "Abbrechen"
		Me.AbbrechenButton.UseVisualStyleBackColor = False
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(384, 16)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(81, 25)
		Me.OKButton.TabIndex = 1
		Me.OKButton.Text = "OK"
		Me.OKButton.UseVisualStyleBackColor = False
		Me.ComboAnker.BackColor = System.Drawing.SystemColors.Window
		Me.ComboAnker.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboAnker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboAnker.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboAnker.Location = New System.Drawing.Point(178, 24)
		Me.ComboAnker.Name = "ComboAnker"
		Me.ComboAnker.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboAnker.Size = New System.Drawing.Size(159, 21)
		Me.ComboAnker.TabIndex = 8
		Me.ToolTip1.SetToolTip(Me.ComboAnker, "Wählen Sie den Typ des Hyperlinks.")
		Me.AcceptButton = Me.OKButton
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.AbbrechenButton
		Me.ClientSize = New System.Drawing.Size(479, 122)
		Me.Controls.Add(Me.DurchsuchenButton)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.AbbrechenButton)
		Me.Controls.Add(Me.OKButton)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmHyperlink"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Hyperlink"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents ComboAnker As System.Windows.Forms.ComboBox
#End Region
End Class
