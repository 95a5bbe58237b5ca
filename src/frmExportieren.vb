Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmExportieren
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the value 2 is tested in this file: then an empty path clears PfadCHMCompiler, and for
    ''' a CHM item the path must contain hhc.exe. Other values leave PfadCHMCompiler alone.
    ''' </summary>
    Dim Weiter As Short
    Dim MissingFiles As Integer
    Dim MissingPics As Integer
    Dim datastream As String
    Dim TOCstream As String
    Dim errorstream As String
    Dim PicNames As String
    Dim eos As String = New String(ChrW(11), 2)

    ''' <summary>
    ''' InitializeComponent creates every control, so the handlers below cannot touch a control
    ''' before this call has run.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are released only on an explicit Dispose. When Disposing is False, other
        ' managed objects must not be touched.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed whether or not Disposing is True, and so are its child
        ' controls.
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents DurchsuchenButton As System.Windows.Forms.Button
    Public WithEvents PfadundDatei As System.Windows.Forms.TextBox
    Public WithEvents DateiformatListe As System.Windows.Forms.ListBox
    Public WithEvents AbbrechenButton As System.Windows.Forms.Button
    Public WithEvents WeiterButton As System.Windows.Forms.Button
    Public WithEvents ZurückButton As System.Windows.Forms.Button
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    'HINWEIS: Die folgende Prozedur wird vom Windows Form-Designer benötigt.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportieren))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.DurchsuchenButton = New System.Windows.Forms.Button()
        Me.PfadundDatei = New System.Windows.Forms.TextBox()
        Me.DateiformatListe = New System.Windows.Forms.ListBox()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.WeiterButton = New System.Windows.Forms.Button()
        Me.ZurückButton = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButton3
        '
        Me.RadioButton3.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton3.Location = New System.Drawing.Point(127, 148)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton3.Size = New System.Drawing.Size(297, 25)
        Me.RadioButton3.TabIndex = 9
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "alle Kapitel und Dokumente"
        Me.RadioButton3.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton2.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton2.Location = New System.Drawing.Point(127, 107)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton2.Size = New System.Drawing.Size(297, 25)
        Me.RadioButton2.TabIndex = 8
        Me.RadioButton2.Text = "Zweig des markierten Kapitels oder Dokuments"
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'DurchsuchenButton
        '
        Me.DurchsuchenButton.BackColor = System.Drawing.SystemColors.Control
        Me.DurchsuchenButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DurchsuchenButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DurchsuchenButton.Location = New System.Drawing.Point(342, 256)
        Me.DurchsuchenButton.Name = "DurchsuchenButton"
        Me.DurchsuchenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DurchsuchenButton.Size = New System.Drawing.Size(89, 25)
        Me.DurchsuchenButton.TabIndex = 2
        Me.DurchsuchenButton.Text = "Durchsuchen..."
        Me.DurchsuchenButton.UseVisualStyleBackColor = False
        Me.DurchsuchenButton.Visible = False
        '
        'PfadundDatei
        '
        Me.PfadundDatei.AcceptsReturn = True
        Me.PfadundDatei.BackColor = System.Drawing.SystemColors.Window
        Me.PfadundDatei.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PfadundDatei.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PfadundDatei.Location = New System.Drawing.Point(122, 40)
        Me.PfadundDatei.MaxLength = 0
        Me.PfadundDatei.Name = "PfadundDatei"
        Me.PfadundDatei.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PfadundDatei.Size = New System.Drawing.Size(310, 20)
        Me.PfadundDatei.TabIndex = 0
        Me.PfadundDatei.Visible = False
        '
        'DateiformatListe
        '
        Me.DateiformatListe.BackColor = System.Drawing.SystemColors.Window
        Me.DateiformatListe.Cursor = System.Windows.Forms.Cursors.Default
        Me.DateiformatListe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DateiformatListe.Location = New System.Drawing.Point(122, 207)
        Me.DateiformatListe.Name = "DateiformatListe"
        Me.DateiformatListe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DateiformatListe.Size = New System.Drawing.Size(310, 43)
        Me.DateiformatListe.TabIndex = 1
        Me.DateiformatListe.Visible = False
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.BackColor = System.Drawing.SystemColors.Control
        Me.AbbrechenButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AbbrechenButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbbrechenButton.Location = New System.Drawing.Point(355, 344)
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbbrechenButton.Size = New System.Drawing.Size(81, 25)
        Me.AbbrechenButton.TabIndex = 5
        Me.AbbrechenButton.Text = "Abbrechen"
        Me.AbbrechenButton.UseVisualStyleBackColor = False
        '
        'WeiterButton
        '
        Me.WeiterButton.BackColor = System.Drawing.SystemColors.Control
        Me.WeiterButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.WeiterButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WeiterButton.Location = New System.Drawing.Point(264, 344)
        Me.WeiterButton.Name = "WeiterButton"
        Me.WeiterButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WeiterButton.Size = New System.Drawing.Size(81, 25)
        Me.WeiterButton.TabIndex = 4
        Me.WeiterButton.Text = "Weiter >"
        Me.WeiterButton.UseVisualStyleBackColor = False
        '
        'ZurückButton
        '
        Me.ZurückButton.BackColor = System.Drawing.SystemColors.Control
        Me.ZurückButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ZurückButton.Enabled = False
        Me.ZurückButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ZurückButton.Location = New System.Drawing.Point(182, 344)
        Me.ZurückButton.Name = "ZurückButton"
        Me.ZurückButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ZurückButton.Size = New System.Drawing.Size(81, 25)
        Me.ZurückButton.TabIndex = 3
        Me.ZurückButton.Text = "< Zurück"
        Me.ZurückButton.UseVisualStyleBackColor = False
        '
        'RadioButton1
        '
        Me.RadioButton1.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton1.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton1.Location = New System.Drawing.Point(127, 66)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton1.Size = New System.Drawing.Size(297, 25)
        Me.RadioButton1.TabIndex = 7
        Me.RadioButton1.Text = "nur das markierte Kapitel oder Dokument"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(119, 188)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(313, 93)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Bitte wählen Sie den Pfad des Help-Compilers (hhc.exe):"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(124, 292)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(305, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Klicken Sie auf 'Weiter' um den Vorgang fortzusetzen."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(119, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(313, 19)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Bitte wählen Sie, welche Einträge Sie exportieren möchten:"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.InfoText
        Me.Picture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(15, 14)
        Me.Picture1.Margin = New System.Windows.Forms.Padding(0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(88, 299)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 0
        Me.Picture1.TabStop = False
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Line1.Location = New System.Drawing.Point(16, 328)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(420, 1)
        Me.Line1.TabIndex = 15
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.Color.White
        Me.Line2.Location = New System.Drawing.Point(16, 329)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(420, 1)
        Me.Line2.TabIndex = 12
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(15, 408)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(417, 65)
        Me.WebBrowser1.TabIndex = 16
        '
        'frmExportieren
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.AbbrechenButton
        Me.ClientSize = New System.Drawing.Size(450, 485)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.DurchsuchenButton)
        Me.Controls.Add(Me.PfadundDatei)
        Me.Controls.Add(Me.DateiformatListe)
        Me.Controls.Add(Me.AbbrechenButton)
        Me.Controls.Add(Me.WeiterButton)
        Me.Controls.Add(Me.ZurückButton)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportieren"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exportieren - Schritt 1 von 4"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents Line2 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser

    Private Sub AbbrechenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AbbrechenButton.Click
        Me.Close()
        ' When the form was shown modally, Close only hides it, so Dispose releases it in that
        ' case too.
        Me.Dispose()
    End Sub

    Private Sub DateiformatListe_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DateiformatListe.SelectedIndexChanged
        ' Only list items ending in "(CHM)" need the help compiler path. With no selection, CStr
        ' gives an empty string, so the else branch runs and Weiter is enabled.
        If Microsoft.VisualBasic.Right(CStr(Me.DateiformatListe.SelectedItem), 5) = "(CHM)" Then
            ' These three controls are enabled together so that the user can enter the compiler
            ' path that the CHM format needs.
            Me.Label3.Enabled = True
            Me.PfadundDatei.Enabled = True
            Me.DurchsuchenButton.Enabled = True
            ' Without a stored compiler path, Weiter stays disabled until a valid path is typed.
            If PfadCHMCompiler = "" Then
                Me.WeiterButton.Enabled = False
            Else : Me.WeiterButton.Enabled = True
            End If
        Else
            ' No other format uses the compiler, so the path controls are greyed out and Weiter
            ' does not wait for a path.
            Me.Label3.Enabled = False
            Me.PfadundDatei.Enabled = False
            Me.DurchsuchenButton.Enabled = False
            Me.WeiterButton.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' This shares PfadCHMCompiler with DateiformatListe_SelectedIndexChanged. A path stored here
    ''' enables Weiter at once the next time a CHM item is chosen.
    ''' </summary>
    Private Sub PfadundDatei_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PfadundDatei.TextChanged
        ' Whitespace-only input counts as empty and disables Weiter in every mode.
        If Me.PfadundDatei.Text.Trim.Length = 0 Then
            ' Other values of Weiter keep the stored compiler path, even if the box is cleared.
            If Weiter = 2 Then PfadCHMCompiler = ""
            Me.WeiterButton.Enabled = False
        ElseIf Weiter = 2 And Microsoft.VisualBasic.Right(CStr(Me.DateiformatListe.SelectedItem), 5) = "(CHM)" Then
            ' The match is case-sensitive and finds "hhc.exe" anywhere in the text, not only at
            ' the end. The trimmed text is what gets stored.
            If Me.PfadundDatei.Text.Contains("hhc.exe") Then
                ' For example, " C:\Tools\hhc.exe " passes the check and is stored as
                ' "C:\Tools\hhc.exe". "C:\Tools\HHC.EXE" fails the check and is cleared instead.
                PfadCHMCompiler = Me.PfadundDatei.Text.Trim
                Me.WeiterButton.Enabled = True
            Else
                ' Clearing the path makes a later CHM selection disable Weiter again until a valid
                ' path is typed.
                PfadCHMCompiler = ""
                Me.WeiterButton.Enabled = False
            End If
        Else
            ' Any other non-empty text enables Weiter, even for a CHM item when Weiter is not 2.
            Me.WeiterButton.Enabled = True
        End If
    End Sub

End Class
