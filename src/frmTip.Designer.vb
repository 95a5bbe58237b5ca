<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmTip
#Region "Code vom Windows Form-Designer "
    Inherits System.Windows.Forms.Form
    'Das Formular überschreibt den Löschvorgang der Basisklasse, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkLoadTipsAtStartup As System.Windows.Forms.CheckBox
    Public WithEvents cmdNextTip As System.Windows.Forms.Button
    Public WithEvents lblTipText As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das
    'Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTip))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkLoadTipsAtStartup = New System.Windows.Forms.CheckBox
        Me.cmdNextTip = New System.Windows.Forms.Button
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.lblTipText = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Picture1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkLoadTipsAtStartup
        '
        Me.chkLoadTipsAtStartup.BackColor = System.Drawing.SystemColors.Control
        Me.chkLoadTipsAtStartup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLoadTipsAtStartup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLoadTipsAtStartup.Location = New System.Drawing.Point(16, 200)
        Me.chkLoadTipsAtStartup.Name = "chkLoadTipsAtStartup"
        Me.chkLoadTipsAtStartup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLoadTipsAtStartup.Size = New System.Drawing.Size(161, 21)
        Me.chkLoadTipsAtStartup.TabIndex = 1
        Me.chkLoadTipsAtStartup.Text = "&Tipps beim Starten anzeigen"
        Me.chkLoadTipsAtStartup.UseVisualStyleBackColor = False
        '
        'cmdNextTip
        '
        Me.cmdNextTip.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextTip.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextTip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextTip.Location = New System.Drawing.Point(208, 200)
        Me.cmdNextTip.Name = "cmdNextTip"
        Me.cmdNextTip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextTip.Size = New System.Drawing.Size(81, 25)
        Me.cmdNextTip.TabIndex = 2
        Me.cmdNextTip.Text = "&Nächster Tipp"
        Me.cmdNextTip.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Picture1.BackgroundImage = CType(resources.GetObject("Picture1.BackgroundImage"), System.Drawing.Image)
        Me.Picture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture1.Controls.Add(Me.lblTipText)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(8, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(377, 181)
        Me.Picture1.TabIndex = 0
        Me.Picture1.TabStop = True
        '
        'lblTipText
        '
        Me.lblTipText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblTipText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTipText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipText.Location = New System.Drawing.Point(12, 51)
        Me.lblTipText.Name = "lblTipText"
        Me.lblTipText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTipText.Size = New System.Drawing.Size(349, 118)
        Me.lblTipText.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(304, 200)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(81, 25)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'frmTip
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(395, 233)
        Me.Controls.Add(Me.chkLoadTipsAtStartup)
        Me.Controls.Add(Me.cmdNextTip)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdClose)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(157, 159)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTip"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tipp des Tages"
        Me.Picture1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
