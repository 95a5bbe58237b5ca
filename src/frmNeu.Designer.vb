<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNeu))
        Me.ButtonAbbrechen = New System.Windows.Forms.Button()
        Me.ButtonBookME = New System.Windows.Forms.Button()
        Me.ButtonEBook = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonAbbrechen
        '
        Me.ButtonAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAbbrechen.Location = New System.Drawing.Point(264, 159)
        Me.ButtonAbbrechen.Name = "ButtonAbbrechen"
        Me.ButtonAbbrechen.Size = New System.Drawing.Size(90, 23)
        Me.ButtonAbbrechen.TabIndex = 3
        Me.ButtonAbbrechen.Text = "Abbrechen"
        Me.ButtonAbbrechen.UseVisualStyleBackColor = True
        '
        'ButtonBookME
        '
        Me.ButtonBookME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBookME.Image = CType(resources.GetObject("ButtonBookME.Image"), System.Drawing.Image)
        Me.ButtonBookME.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonBookME.Location = New System.Drawing.Point(12, 12)
        Me.ButtonBookME.Name = "ButtonBookME"
        Me.ButtonBookME.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonBookME.Size = New System.Drawing.Size(342, 64)
        Me.ButtonBookME.TabIndex = 1
        Me.ButtonBookME.Text = "BookME-Standard ohne Export im ePUB-Format"
        Me.ButtonBookME.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonBookME.UseVisualStyleBackColor = True
        '
        'ButtonEBook
        '
        Me.ButtonEBook.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEBook.Image = CType(resources.GetObject("ButtonEBook.Image"), System.Drawing.Image)
        Me.ButtonEBook.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEBook.Location = New System.Drawing.Point(12, 82)
        Me.ButtonEBook.Name = "ButtonEBook"
        Me.ButtonEBook.Padding = New System.Windows.Forms.Padding(10)
        Me.ButtonEBook.Size = New System.Drawing.Size(342, 64)
        Me.ButtonEBook.TabIndex = 2
        Me.ButtonEBook.Text = "E-Book-Vorlage für Export im ePUB-Format"
        Me.ButtonEBook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonEBook.UseVisualStyleBackColor = True
        '
        'frmNeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.ButtonAbbrechen
        Me.ClientSize = New System.Drawing.Size(368, 194)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonEBook)
        Me.Controls.Add(Me.ButtonBookME)
        Me.Controls.Add(Me.ButtonAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNeu"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neue Datei erstellen - Vorlage auswählen..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAbbrechen As System.Windows.Forms.Button
    Friend WithEvents ButtonBookME As System.Windows.Forms.Button
    Friend WithEvents ButtonEBook As System.Windows.Forms.Button
End Class
