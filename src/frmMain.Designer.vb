Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form Designer generierter Code"

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Leerbild As System.Drawing.Bitmap = New System.Drawing.Bitmap(16, 16)
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OeffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeichernUnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.PasswortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BerechtigungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EigenschaftenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.SeiteEinrichtenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DruckvorschauToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RückgängigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WiederholenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AusschneidenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InternenHyperlinkKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinfügenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurTextEinfügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllesMarkierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.SuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuchenUndErsetzenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.KapitelOderDokumentLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KapitelOderDokumentUmbenennenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.SchriftformatierungEntfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HyperlinkEntfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinfügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BildToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HyperlinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InternerHyperlinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnkerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabelleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizontaleLinieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.KapitelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DokumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnsichtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllesErweiternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllesReduzierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.InhaltsverzeichnisUndTextfensterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurTextfensterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.KapitelSortierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InhaltToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TippDesTagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BookMEImWebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.LizenzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonCut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonUndo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonTwo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOne = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonFlipFlop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonBack = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonForward = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonNewCap = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonNewDoc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonUp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonIntLinkCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSort = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonErweitern = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonReduzieren = New System.Windows.Forms.ToolStripButton()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NeuesKapitel1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuesDokument1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.Kopieren1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Einfügen1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Umbenennen1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.InternenHyperlinkKopieren1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.Löschen1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxSuchen = New System.Windows.Forms.TextBox()
        Me.ButtonSuchen = New System.Windows.Forms.Button()
        Me.CheckBox1Suchen = New System.Windows.Forms.CheckBox()
        Me.CheckBox2Suchen = New System.Windows.Forms.CheckBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonBold = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonItalic = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonUnderline = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonFontColor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBackground = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonMiddle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonIndent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonUndent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonNumber = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPoint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonPic = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonHyperlink = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonInternalLink = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAnchor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonTable = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLine = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ausschneiden2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Kopieren2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Einfügen2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurTextEinfügen2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InternenHyperlinkEinfügen2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllesMarkieren2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.Schrift2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Hyperlink2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bild2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HGFToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerToolbar = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.BearbeitenToolStripMenuItem, Me.EinfügenToolStripMenuItem, Me.AnsichtToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuToolStripMenuItem, Me.OeffnenToolStripMenuItem, Me.SpeichernToolStripMenuItem, Me.SpeichernUnterToolStripMenuItem, Me.ToolStripSeparator17, Me.ImportierenToolStripMenuItem, Me.ExportierenToolStripMenuItem, Me.ToolStripSeparator18, Me.PasswortToolStripMenuItem, Me.BerechtigungToolStripMenuItem, Me.EigenschaftenToolStripMenuItem, Me.ToolStripSeparator19, Me.SeiteEinrichtenToolStripMenuItem, Me.DruckvorschauToolStripMenuItem, Me.DruckenToolStripMenuItem, Me.ToolStripSeparator20, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "&Datei"
        '
        'NeuToolStripMenuItem
        '
        Me.NeuToolStripMenuItem.Name = "NeuToolStripMenuItem"
        Me.NeuToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NeuToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.NeuToolStripMenuItem.Text = "&Neu..."
        '
        'OeffnenToolStripMenuItem
        '
        Me.OeffnenToolStripMenuItem.Name = "OeffnenToolStripMenuItem"
        Me.OeffnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OeffnenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.OeffnenToolStripMenuItem.Text = "Ö&ffnen..."
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SpeichernToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SpeichernToolStripMenuItem.Text = "&Speichern"
        '
        'SpeichernUnterToolStripMenuItem
        '
        Me.SpeichernUnterToolStripMenuItem.Name = "SpeichernUnterToolStripMenuItem"
        Me.SpeichernUnterToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SpeichernUnterToolStripMenuItem.Text = "Speichern &unter..."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(257, 6)
        '
        'ImportierenToolStripMenuItem
        '
        Me.ImportierenToolStripMenuItem.Name = "ImportierenToolStripMenuItem"
        Me.ImportierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.ImportierenToolStripMenuItem.Text = "&Importieren..."
        '
        'ExportierenToolStripMenuItem
        '
        Me.ExportierenToolStripMenuItem.Name = "ExportierenToolStripMenuItem"
        Me.ExportierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.ExportierenToolStripMenuItem.Text = "&Exportieren..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(257, 6)
        '
        'PasswortToolStripMenuItem
        '
        Me.PasswortToolStripMenuItem.Name = "PasswortToolStripMenuItem"
        Me.PasswortToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.PasswortToolStripMenuItem.Text = "&Passwort..."
        '
        'BerechtigungToolStripMenuItem
        '
        Me.BerechtigungToolStripMenuItem.Name = "BerechtigungToolStripMenuItem"
        Me.BerechtigungToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.BerechtigungToolStripMenuItem.Text = "Berech&tigung 'Nur Lesen'..."
        '
        'EigenschaftenToolStripMenuItem
        '
        Me.EigenschaftenToolStripMenuItem.Name = "EigenschaftenToolStripMenuItem"
        Me.EigenschaftenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.EigenschaftenToolStripMenuItem.Text = "Ei&genschaften"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(257, 6)
        '
        'SeiteEinrichtenToolStripMenuItem
        '
        Me.SeiteEinrichtenToolStripMenuItem.Name = "SeiteEinrichtenToolStripMenuItem"
        Me.SeiteEinrichtenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SeiteEinrichtenToolStripMenuItem.Text = "Seite ein&richten..."
        '
        'DruckvorschauToolStripMenuItem
        '
        Me.DruckvorschauToolStripMenuItem.Name = "DruckvorschauToolStripMenuItem"
        Me.DruckvorschauToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.DruckvorschauToolStripMenuItem.Text = "Druck&vorschau..."
        '
        'DruckenToolStripMenuItem
        '
        Me.DruckenToolStripMenuItem.Name = "DruckenToolStripMenuItem"
        Me.DruckenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.DruckenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.DruckenToolStripMenuItem.Text = "&Drucken..."
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(257, 6)
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.BeendenToolStripMenuItem.Text = "&Beenden"
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RückgängigToolStripMenuItem, Me.WiederholenToolStripMenuItem, Me.ToolStripSeparator1, Me.AusschneidenToolStripMenuItem, Me.KopierenToolStripMenuItem, Me.InternenHyperlinkKopierenToolStripMenuItem, Me.EinfügenToolStripMenuItem1, Me.NurTextEinfügenToolStripMenuItem, Me.ToolStripSeparator21, Me.AllesMarkierenToolStripMenuItem, Me.ToolStripSeparator22, Me.SuchenToolStripMenuItem, Me.SuchenUndErsetzenToolStripMenuItem, Me.ToolStripSeparator23, Me.KapitelOderDokumentLöschenToolStripMenuItem, Me.KapitelOderDokumentUmbenennenToolStripMenuItem, Me.ToolStripSeparator24, Me.SchriftformatierungEntfernenToolStripMenuItem, Me.HyperlinkEntfernenToolStripMenuItem})
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        Me.BearbeitenToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.BearbeitenToolStripMenuItem.Text = "&Bearbeiten"
        '
        'RückgängigToolStripMenuItem
        '
        Me.RückgängigToolStripMenuItem.Name = "RückgängigToolStripMenuItem"
        Me.RückgängigToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.RückgängigToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.RückgängigToolStripMenuItem.Text = "&Rückgängig"
        '
        'WiederholenToolStripMenuItem
        '
        Me.WiederholenToolStripMenuItem.Name = "WiederholenToolStripMenuItem"
        Me.WiederholenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.WiederholenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.WiederholenToolStripMenuItem.Text = "&Wiederholen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(257, 6)
        '
        'AusschneidenToolStripMenuItem
        '
        Me.AusschneidenToolStripMenuItem.Name = "AusschneidenToolStripMenuItem"
        Me.AusschneidenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AusschneidenToolStripMenuItem.Text = "&Ausschneiden"
        '
        'KopierenToolStripMenuItem
        '
        Me.KopierenToolStripMenuItem.Name = "KopierenToolStripMenuItem"
        Me.KopierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KopierenToolStripMenuItem.Text = "&Kopieren"
        '
        'InternenHyperlinkKopierenToolStripMenuItem
        '
        Me.InternenHyperlinkKopierenToolStripMenuItem.Name = "InternenHyperlinkKopierenToolStripMenuItem"
        Me.InternenHyperlinkKopierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.InternenHyperlinkKopierenToolStripMenuItem.Text = "&Internen Hyperlink kopieren"
        '
        'EinfügenToolStripMenuItem1
        '
        Me.EinfügenToolStripMenuItem1.Name = "EinfügenToolStripMenuItem1"
        Me.EinfügenToolStripMenuItem1.Size = New System.Drawing.Size(260, 22)
        Me.EinfügenToolStripMenuItem1.Text = "&Einfügen"
        '
        'NurTextEinfügenToolStripMenuItem
        '
        Me.NurTextEinfügenToolStripMenuItem.Name = "NurTextEinfügenToolStripMenuItem"
        Me.NurTextEinfügenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.NurTextEinfügenToolStripMenuItem.Text = "Nur &Text einfügen"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(257, 6)
        '
        'AllesMarkierenToolStripMenuItem
        '
        Me.AllesMarkierenToolStripMenuItem.Name = "AllesMarkierenToolStripMenuItem"
        Me.AllesMarkierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AllesMarkierenToolStripMenuItem.Text = "Alles &markieren"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(257, 6)
        '
        'SuchenToolStripMenuItem
        '
        Me.SuchenToolStripMenuItem.Name = "SuchenToolStripMenuItem"
        Me.SuchenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SuchenToolStripMenuItem.Text = "&Suchen..."
        '
        'SuchenUndErsetzenToolStripMenuItem
        '
        Me.SuchenUndErsetzenToolStripMenuItem.Name = "SuchenUndErsetzenToolStripMenuItem"
        Me.SuchenUndErsetzenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SuchenUndErsetzenToolStripMenuItem.Text = "Suchen und erset&zen..."
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(257, 6)
        '
        'KapitelOderDokumentLöschenToolStripMenuItem
        '
        Me.KapitelOderDokumentLöschenToolStripMenuItem.Name = "KapitelOderDokumentLöschenToolStripMenuItem"
        Me.KapitelOderDokumentLöschenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KapitelOderDokumentLöschenToolStripMenuItem.Text = "Kapitel oder Dokument &löschen"
        '
        'KapitelOderDokumentUmbenennenToolStripMenuItem
        '
        Me.KapitelOderDokumentUmbenennenToolStripMenuItem.Name = "KapitelOderDokumentUmbenennenToolStripMenuItem"
        Me.KapitelOderDokumentUmbenennenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KapitelOderDokumentUmbenennenToolStripMenuItem.Text = "Kapitel oder Dokument &umbenennen"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(257, 6)
        '
        'SchriftformatierungEntfernenToolStripMenuItem
        '
        Me.SchriftformatierungEntfernenToolStripMenuItem.Name = "SchriftformatierungEntfernenToolStripMenuItem"
        Me.SchriftformatierungEntfernenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SchriftformatierungEntfernenToolStripMenuItem.Text = "Schrift&formatierung entfernen"
        '
        'HyperlinkEntfernenToolStripMenuItem
        '
        Me.HyperlinkEntfernenToolStripMenuItem.Name = "HyperlinkEntfernenToolStripMenuItem"
        Me.HyperlinkEntfernenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.HyperlinkEntfernenToolStripMenuItem.Text = "&Hyperlink entfernen"
        '
        'EinfügenToolStripMenuItem
        '
        Me.EinfügenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BildToolStripMenuItem, Me.HyperlinkToolStripMenuItem, Me.InternerHyperlinkToolStripMenuItem, Me.AnkerToolStripMenuItem, Me.TabelleToolStripMenuItem, Me.HorizontaleLinieToolStripMenuItem, Me.ToolStripSeparator27, Me.KapitelToolStripMenuItem, Me.DokumentToolStripMenuItem})
        Me.EinfügenToolStripMenuItem.Name = "EinfügenToolStripMenuItem"
        Me.EinfügenToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.EinfügenToolStripMenuItem.Text = "&Einfügen"
        '
        'BildToolStripMenuItem
        '
        Me.BildToolStripMenuItem.Name = "BildToolStripMenuItem"
        Me.BildToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.BildToolStripMenuItem.Text = "&Bild..."
        '
        'HyperlinkToolStripMenuItem
        '
        Me.HyperlinkToolStripMenuItem.Name = "HyperlinkToolStripMenuItem"
        Me.HyperlinkToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.HyperlinkToolStripMenuItem.Text = "&Hyperlink..."
        '
        'InternerHyperlinkToolStripMenuItem
        '
        Me.InternerHyperlinkToolStripMenuItem.Name = "InternerHyperlinkToolStripMenuItem"
        Me.InternerHyperlinkToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.InternerHyperlinkToolStripMenuItem.Text = "&Interner Hyperlink"
        '
        'AnkerToolStripMenuItem
        '
        Me.AnkerToolStripMenuItem.Name = "AnkerToolStripMenuItem"
        Me.AnkerToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AnkerToolStripMenuItem.Text = "&Anker"
        '
        'TabelleToolStripMenuItem
        '
        Me.TabelleToolStripMenuItem.Name = "TabelleToolStripMenuItem"
        Me.TabelleToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.TabelleToolStripMenuItem.Text = "&Tabelle..."
        '
        'HorizontaleLinieToolStripMenuItem
        '
        Me.HorizontaleLinieToolStripMenuItem.Name = "HorizontaleLinieToolStripMenuItem"
        Me.HorizontaleLinieToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.HorizontaleLinieToolStripMenuItem.Text = "Horizontale &Linie"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(257, 6)
        '
        'KapitelToolStripMenuItem
        '
        Me.KapitelToolStripMenuItem.Name = "KapitelToolStripMenuItem"
        Me.KapitelToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KapitelToolStripMenuItem.Text = "&Kapitel"
        '
        'DokumentToolStripMenuItem
        '
        Me.DokumentToolStripMenuItem.Name = "DokumentToolStripMenuItem"
        Me.DokumentToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.DokumentToolStripMenuItem.Text = "&Dokument"
        '
        'AnsichtToolStripMenuItem
        '
        Me.AnsichtToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllesErweiternToolStripMenuItem, Me.AllesReduzierenToolStripMenuItem, Me.ToolStripSeparator29, Me.InhaltsverzeichnisUndTextfensterToolStripMenuItem, Me.NurTextfensterToolStripMenuItem, Me.ToolStripSeparator30, Me.KapitelSortierenToolStripMenuItem, Me.ToolStripSeparator31, Me.OptionenToolStripMenuItem})
        Me.AnsichtToolStripMenuItem.Name = "AnsichtToolStripMenuItem"
        Me.AnsichtToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.AnsichtToolStripMenuItem.Text = "&Ansicht"
        '
        'AllesErweiternToolStripMenuItem
        '
        Me.AllesErweiternToolStripMenuItem.Name = "AllesErweiternToolStripMenuItem"
        Me.AllesErweiternToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AllesErweiternToolStripMenuItem.Text = "Alles &erweitern"
        '
        'AllesReduzierenToolStripMenuItem
        '
        Me.AllesReduzierenToolStripMenuItem.Name = "AllesReduzierenToolStripMenuItem"
        Me.AllesReduzierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AllesReduzierenToolStripMenuItem.Text = "Alles &reduzieren"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(257, 6)
        '
        'InhaltsverzeichnisUndTextfensterToolStripMenuItem
        '
        Me.InhaltsverzeichnisUndTextfensterToolStripMenuItem.Name = "InhaltsverzeichnisUndTextfensterToolStripMenuItem"
        Me.InhaltsverzeichnisUndTextfensterToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.InhaltsverzeichnisUndTextfensterToolStripMenuItem.Text = "&Inhaltsverzeichnis und Textfenster"
        '
        'NurTextfensterToolStripMenuItem
        '
        Me.NurTextfensterToolStripMenuItem.Name = "NurTextfensterToolStripMenuItem"
        Me.NurTextfensterToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.NurTextfensterToolStripMenuItem.Text = "Nur &Textfenster"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(257, 6)
        '
        'KapitelSortierenToolStripMenuItem
        '
        Me.KapitelSortierenToolStripMenuItem.Name = "KapitelSortierenToolStripMenuItem"
        Me.KapitelSortierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KapitelSortierenToolStripMenuItem.Text = "Kapitel &sortieren"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(257, 6)
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.OptionenToolStripMenuItem.Text = "&Optionen..."
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InhaltToolStripMenuItem, Me.TippDesTagesToolStripMenuItem, Me.BookMEImWebToolStripMenuItem, Me.ToolStripSeparator32, Me.LizenzToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HilfeToolStripMenuItem.Text = "&Hilfe"
        '
        'InhaltToolStripMenuItem
        '
        Me.InhaltToolStripMenuItem.Name = "InhaltToolStripMenuItem"
        Me.InhaltToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.InhaltToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.InhaltToolStripMenuItem.Text = "&Inhalt"
        '
        'TippDesTagesToolStripMenuItem
        '
        Me.TippDesTagesToolStripMenuItem.Name = "TippDesTagesToolStripMenuItem"
        Me.TippDesTagesToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.TippDesTagesToolStripMenuItem.Text = "&Tipp des Tages"
        '
        'BookMEImWebToolStripMenuItem
        '
        Me.BookMEImWebToolStripMenuItem.Name = "BookMEImWebToolStripMenuItem"
        Me.BookMEImWebToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.BookMEImWebToolStripMenuItem.Text = "BookME im &Web"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(257, 6)
        '
        'LizenzToolStripMenuItem
        '
        Me.LizenzToolStripMenuItem.Name = "LizenzToolStripMenuItem"
        Me.LizenzToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.LizenzToolStripMenuItem.Text = "&Lizenz importieren..."
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.InfoToolStripMenuItem.Text = "I&nfo über BookME..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNew, Me.ToolStripButtonOpen, Me.ToolStripButtonSave, Me.ToolStripSeparator10, Me.ToolStripButtonPrint, Me.ToolStripSeparator11, Me.ToolStripButtonFind, Me.ToolStripSeparator12, Me.ToolStripButtonCut, Me.ToolStripButtonCopy, Me.ToolStripButtonPaste, Me.ToolStripSeparator13, Me.ToolStripButtonUndo, Me.ToolStripButtonRedo, Me.ToolStripSeparator14, Me.ToolStripButtonTwo, Me.ToolStripButtonOne, Me.ToolStripSeparator15, Me.ToolStripButtonHelp, Me.ToolStripSeparator16})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonNew
        '
        Me.ToolStripButtonNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNew.Image = Leerbild
        Me.ToolStripButtonNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNew.Name = "ToolStripButtonNew"
        Me.ToolStripButtonNew.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNew.Text = "Neu"
        Me.ToolStripButtonNew.ToolTipText = "Neue Datei erstellen"
        '
        'ToolStripButtonOpen
        '
        Me.ToolStripButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpen.Image = Leerbild
        Me.ToolStripButtonOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOpen.Name = "ToolStripButtonOpen"
        Me.ToolStripButtonOpen.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonOpen.Text = "Öffnen"
        Me.ToolStripButtonOpen.ToolTipText = "Datei öffnen"
        '
        'ToolStripButtonSave
        '
        Me.ToolStripButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSave.Image = Leerbild
        Me.ToolStripButtonSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSave.Name = "ToolStripButtonSave"
        Me.ToolStripButtonSave.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSave.Text = "Speichern"
        Me.ToolStripButtonSave.ToolTipText = "BookME-Datei speichern"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonPrint
        '
        Me.ToolStripButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPrint.Image = Leerbild
        Me.ToolStripButtonPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPrint.Name = "ToolStripButtonPrint"
        Me.ToolStripButtonPrint.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPrint.Text = "Drucken"
        Me.ToolStripButtonPrint.ToolTipText = "Inhalt des Textfensters drucken"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonFind
        '
        Me.ToolStripButtonFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFind.Image = Leerbild
        Me.ToolStripButtonFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFind.Name = "ToolStripButtonFind"
        Me.ToolStripButtonFind.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFind.Text = "Suchen"
        Me.ToolStripButtonFind.ToolTipText = "Im Textfenster suchen"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonCut
        '
        Me.ToolStripButtonCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCut.Image = Leerbild
        Me.ToolStripButtonCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCut.Name = "ToolStripButtonCut"
        Me.ToolStripButtonCut.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonCut.Text = "Ausschneiden"
        Me.ToolStripButtonCut.ToolTipText = "Ausschneiden"
        '
        'ToolStripButtonCopy
        '
        Me.ToolStripButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCopy.Image = Leerbild
        Me.ToolStripButtonCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCopy.Name = "ToolStripButtonCopy"
        Me.ToolStripButtonCopy.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonCopy.Text = "Kopieren"
        Me.ToolStripButtonCopy.ToolTipText = "Kopieren"
        '
        'ToolStripButtonPaste
        '
        Me.ToolStripButtonPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPaste.Image = Leerbild
        Me.ToolStripButtonPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPaste.Name = "ToolStripButtonPaste"
        Me.ToolStripButtonPaste.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPaste.Text = "Einfügen"
        Me.ToolStripButtonPaste.ToolTipText = "Einfügen"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonUndo
        '
        Me.ToolStripButtonUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonUndo.Image = Leerbild
        Me.ToolStripButtonUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonUndo.Name = "ToolStripButtonUndo"
        Me.ToolStripButtonUndo.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonUndo.Text = "Rückgängig"
        Me.ToolStripButtonUndo.ToolTipText = "Rückgängig"
        '
        'ToolStripButtonRedo
        '
        Me.ToolStripButtonRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRedo.Image = Leerbild
        Me.ToolStripButtonRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRedo.Name = "ToolStripButtonRedo"
        Me.ToolStripButtonRedo.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonRedo.Text = "Wiederholen"
        Me.ToolStripButtonRedo.ToolTipText = "Wiederholen"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonTwo
        '
        Me.ToolStripButtonTwo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonTwo.Image = Leerbild
        Me.ToolStripButtonTwo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonTwo.Name = "ToolStripButtonTwo"
        Me.ToolStripButtonTwo.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonTwo.Text = "Inhaltsverzeichnis und Textfenster"
        Me.ToolStripButtonTwo.ToolTipText = "Inhaltsverzeichnis und Textfenster anzeigen"
        '
        'ToolStripButtonOne
        '
        Me.ToolStripButtonOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOne.Image = Leerbild
        Me.ToolStripButtonOne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOne.Name = "ToolStripButtonOne"
        Me.ToolStripButtonOne.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonOne.Text = "Nur Textfenster"
        Me.ToolStripButtonOne.ToolTipText = "Nur das Textfenster anzeigen"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonHelp
        '
        Me.ToolStripButtonHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonHelp.Image = Leerbild
        Me.ToolStripButtonHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonHelp.Name = "ToolStripButtonHelp"
        Me.ToolStripButtonHelp.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonHelp.Text = "Hilfe"
        Me.ToolStripButtonHelp.ToolTipText = "Hilfe anzeigen"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 639)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(874, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "Drücken Sie F1 um Hilfe zu erhalten oder F5 um den Text zu bearbeiten."
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(79, 17)
        Me.ToolStripStatusLabel2.Text = "Browser aktiv"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(0, 71)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 568)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(0, 49)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(40, 22)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(944, 49)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(944, 22)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Einleitung"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(40, 71)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckBox2Suchen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckBox1Suchen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonSuchen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBoxSuchen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer1.Size = New System.Drawing.Size(944, 568)
        Me.SplitContainer1.SplitterDistance = 290
        Me.SplitContainer1.TabIndex = 6
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonFlipFlop, Me.ToolStripSeparator7, Me.ToolStripButtonBack, Me.ToolStripButtonForward, Me.ToolStripSeparator8, Me.ToolStripButtonNewCap, Me.ToolStripButtonNewDoc, Me.ToolStripSeparator9, Me.ToolStripButtonUp, Me.ToolStripButtonDown, Me.ToolStripSeparator33, Me.ToolStripButtonIntLinkCopy, Me.ToolStripButtonSort, Me.ToolStripSeparator34, Me.ToolStripButtonErweitern, Me.ToolStripButtonReduzieren})
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(290, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButtonFlipFlop
        '
        Me.ToolStripButtonFlipFlop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFlipFlop.Image = Leerbild
        Me.ToolStripButtonFlipFlop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFlipFlop.Name = "ToolStripButtonFlipFlop"
        Me.ToolStripButtonFlipFlop.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFlipFlop.Text = "Suchen"
        Me.ToolStripButtonFlipFlop.ToolTipText = "Alles durchsuchen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonBack
        '
        Me.ToolStripButtonBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBack.Image = Leerbild
        Me.ToolStripButtonBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBack.Name = "ToolStripButtonBack"
        Me.ToolStripButtonBack.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonBack.Text = "Zurück"
        Me.ToolStripButtonBack.ToolTipText = "Zurück im Verlauf"
        '
        'ToolStripButtonForward
        '
        Me.ToolStripButtonForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonForward.Image = Leerbild
        Me.ToolStripButtonForward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonForward.Name = "ToolStripButtonForward"
        Me.ToolStripButtonForward.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonForward.Text = "Vorwärts"
        Me.ToolStripButtonForward.ToolTipText = "Vorwärts im Verlauf"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonNewCap
        '
        Me.ToolStripButtonNewCap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewCap.Image = Leerbild
        Me.ToolStripButtonNewCap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewCap.Name = "ToolStripButtonNewCap"
        Me.ToolStripButtonNewCap.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNewCap.Text = "Neues Kapitel"
        Me.ToolStripButtonNewCap.ToolTipText = "Neues Kapitel anlegen"
        '
        'ToolStripButtonNewDoc
        '
        Me.ToolStripButtonNewDoc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewDoc.Image = Leerbild
        Me.ToolStripButtonNewDoc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewDoc.Name = "ToolStripButtonNewDoc"
        Me.ToolStripButtonNewDoc.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNewDoc.Text = "Neues Dokument"
        Me.ToolStripButtonNewDoc.ToolTipText = "Neues Dokument anlegen"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonUp
        '
        Me.ToolStripButtonUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonUp.Image = Leerbild
        Me.ToolStripButtonUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonUp.Name = "ToolStripButtonUp"
        Me.ToolStripButtonUp.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonUp.Text = "Nach oben"
        Me.ToolStripButtonUp.ToolTipText = "Kapitel oder Dokument nach oben verschieben"
        '
        'ToolStripButtonDown
        '
        Me.ToolStripButtonDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDown.Image = Leerbild
        Me.ToolStripButtonDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDown.Name = "ToolStripButtonDown"
        Me.ToolStripButtonDown.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDown.Text = "Nach unten"
        Me.ToolStripButtonDown.ToolTipText = "Kapitel oder Dokument nach unten verschieben"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonIntLinkCopy
        '
        Me.ToolStripButtonIntLinkCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonIntLinkCopy.Image = Leerbild
        Me.ToolStripButtonIntLinkCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonIntLinkCopy.Name = "ToolStripButtonIntLinkCopy"
        Me.ToolStripButtonIntLinkCopy.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonIntLinkCopy.Text = "Internen Hyperlink kopieren"
        Me.ToolStripButtonIntLinkCopy.ToolTipText = "Internen Hyperlink kopieren"
        '
        'ToolStripButtonSort
        '
        Me.ToolStripButtonSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSort.Image = Leerbild
        Me.ToolStripButtonSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSort.Name = "ToolStripButtonSort"
        Me.ToolStripButtonSort.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSort.Text = "Sortieren"
        Me.ToolStripButtonSort.ToolTipText = "Kapitel und Dokumente des Zweiges sortieren"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonErweitern
        '
        Me.ToolStripButtonErweitern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonErweitern.Image = Leerbild
        Me.ToolStripButtonErweitern.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonErweitern.Name = "ToolStripButtonErweitern"
        Me.ToolStripButtonErweitern.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonErweitern.Text = "Alles erweitern"
        Me.ToolStripButtonErweitern.ToolTipText = "Alle Kapitel und Dokumente anzeigen"
        '
        'ToolStripButtonReduzieren
        '
        Me.ToolStripButtonReduzieren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonReduzieren.Image = Leerbild
        Me.ToolStripButtonReduzieren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonReduzieren.Name = "ToolStripButtonReduzieren"
        Me.ToolStripButtonReduzieren.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonReduzieren.Text = "Alles reduzieren"
        Me.ToolStripButtonReduzieren.ToolTipText = "Nur die oberste Ebene anzeigen"
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.ContextMenuStrip = Me.ContextMenuStrip2
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 28)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(290, 540)
        Me.TreeView1.TabIndex = 1
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuesKapitel1ToolStripMenuItem1, Me.NeuesDokument1ToolStripMenuItem1, Me.ToolStripSeparator40, Me.Kopieren1ToolStripMenuItem1, Me.Einfügen1ToolStripMenuItem1, Me.Umbenennen1ToolStripMenuItem1, Me.ToolStripSeparator41, Me.InternenHyperlinkKopieren1ToolStripMenuItem1, Me.ToolStripSeparator42, Me.Löschen1ToolStripMenuItem1})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(230, 176)
        '
        'NeuesKapitel1ToolStripMenuItem1
        '
        Me.NeuesKapitel1ToolStripMenuItem1.Name = "NeuesKapitel1ToolStripMenuItem1"
        Me.NeuesKapitel1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.NeuesKapitel1ToolStripMenuItem1.Text = "Neues Kapitel"
        '
        'NeuesDokument1ToolStripMenuItem1
        '
        Me.NeuesDokument1ToolStripMenuItem1.Name = "NeuesDokument1ToolStripMenuItem1"
        Me.NeuesDokument1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.NeuesDokument1ToolStripMenuItem1.Text = "Neues Dokument"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(227, 6)
        '
        'Kopieren1ToolStripMenuItem1
        '
        Me.Kopieren1ToolStripMenuItem1.Name = "Kopieren1ToolStripMenuItem1"
        Me.Kopieren1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Kopieren1ToolStripMenuItem1.Text = "Kopieren"
        '
        'Einfügen1ToolStripMenuItem1
        '
        Me.Einfügen1ToolStripMenuItem1.Name = "Einfügen1ToolStripMenuItem1"
        Me.Einfügen1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Einfügen1ToolStripMenuItem1.Text = "Einfügen"
        '
        'Umbenennen1ToolStripMenuItem1
        '
        Me.Umbenennen1ToolStripMenuItem1.Name = "Umbenennen1ToolStripMenuItem1"
        Me.Umbenennen1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Umbenennen1ToolStripMenuItem1.Text = "Umbenennen"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(227, 6)
        '
        'InternenHyperlinkKopieren1ToolStripMenuItem1
        '
        Me.InternenHyperlinkKopieren1ToolStripMenuItem1.Name = "InternenHyperlinkKopieren1ToolStripMenuItem1"
        Me.InternenHyperlinkKopieren1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.InternenHyperlinkKopieren1ToolStripMenuItem1.Text = "Internen Hyperlink kopieren"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(227, 6)
        '
        'Löschen1ToolStripMenuItem1
        '
        Me.Löschen1ToolStripMenuItem1.Name = "Löschen1ToolStripMenuItem1"
        Me.Löschen1ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Löschen1ToolStripMenuItem1.Text = "Löschen"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        ' Platzhalter: 0 Wurzel, 1 Kapitel, 2 Dokument, 3 bis 5 dieselben ausgewählt, 4 und 6 ToolStripButtonFlipFlop
        Me.ImageList1.Images.AddRange(New System.Drawing.Image() {Leerbild, Leerbild, Leerbild, Leerbild, Leerbild, Leerbild, Leerbild})
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(3, 120)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(284, 423)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Kapitel oder Dokument"
        Me.ColumnHeader1.Width = 260
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 550)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Keine Einträge gefunden"
        Me.Label2.Visible = False
        '
        'TextBoxSuchen
        '
        Me.TextBoxSuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSuchen.Location = New System.Drawing.Point(3, 35)
        Me.TextBoxSuchen.Name = "TextBoxSuchen"
        Me.TextBoxSuchen.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxSuchen.TabIndex = 2
        Me.TextBoxSuchen.Visible = False
        '
        'ButtonSuchen
        '
        Me.ButtonSuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSuchen.Enabled = False
        Me.ButtonSuchen.Location = New System.Drawing.Point(266, 35)
        Me.ButtonSuchen.Name = "ButtonSuchen"
        Me.ButtonSuchen.Size = New System.Drawing.Size(20, 20)
        Me.ButtonSuchen.TabIndex = 3
        Me.ButtonSuchen.Text = ">"
        Me.ButtonSuchen.UseVisualStyleBackColor = True
        Me.ButtonSuchen.Visible = False
        '
        'CheckBox1Suchen
        '
        Me.CheckBox1Suchen.AutoSize = True
        Me.CheckBox1Suchen.Location = New System.Drawing.Point(3, 65)
        Me.CheckBox1Suchen.Name = "CheckBox1Suchen"
        Me.CheckBox1Suchen.Size = New System.Drawing.Size(102, 17)
        Me.CheckBox1Suchen.TabIndex = 4
        Me.CheckBox1Suchen.Text = "Nur ganze Wörter"
        Me.CheckBox1Suchen.UseVisualStyleBackColor = True
        Me.CheckBox1Suchen.Visible = False
        '
        'CheckBox2Suchen
        '
        Me.CheckBox2Suchen.AutoSize = True
        Me.CheckBox2Suchen.Location = New System.Drawing.Point(3, 86)
        Me.CheckBox2Suchen.Name = "CheckBox2Suchen"
        Me.CheckBox2Suchen.Size = New System.Drawing.Size(177, 17)
        Me.CheckBox2Suchen.TabIndex = 5
        Me.CheckBox2Suchen.Text = "Groß-/Kleinschreibung beachten"
        Me.CheckBox2Suchen.UseVisualStyleBackColor = True
        Me.CheckBox2Suchen.Visible = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonBold, Me.ToolStripButtonItalic, Me.ToolStripButtonUnderline, Me.ToolStripSeparator2, Me.ToolStripButtonFontColor, Me.ToolStripButtonBackground, Me.ToolStripSeparator3, Me.ToolStripButtonLeft, Me.ToolStripButtonMiddle, Me.ToolStripButtonRight, Me.ToolStripSeparator4, Me.ToolStripButtonIndent, Me.ToolStripButtonUndent, Me.ToolStripSeparator5, Me.ToolStripButtonNumber, Me.ToolStripButtonPoint, Me.ToolStripSeparator6, Me.ToolStripButtonPic, Me.ToolStripButtonHyperlink, Me.ToolStripButtonInternalLink, Me.ToolStripButtonAnchor, Me.ToolStripButtonTable, Me.ToolStripButtonLine, Me.ToolStripComboBox1, Me.ToolStripComboBox2})
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(650, 25)
        Me.ToolStrip3.TabIndex = 0
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButtonBold
        '
        Me.ToolStripButtonBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBold.Image = Leerbild
        Me.ToolStripButtonBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBold.Name = "ToolStripButtonBold"
        Me.ToolStripButtonBold.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonBold.Text = "Fett"
        Me.ToolStripButtonBold.ToolTipText = "Fett"
        '
        'ToolStripButtonItalic
        '
        Me.ToolStripButtonItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonItalic.Image = Leerbild
        Me.ToolStripButtonItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonItalic.Name = "ToolStripButtonItalic"
        Me.ToolStripButtonItalic.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonItalic.Text = "Kursiv"
        Me.ToolStripButtonItalic.ToolTipText = "Kursiv"
        '
        'ToolStripButtonUnderline
        '
        Me.ToolStripButtonUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonUnderline.Image = Leerbild
        Me.ToolStripButtonUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonUnderline.Name = "ToolStripButtonUnderline"
        Me.ToolStripButtonUnderline.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonUnderline.Text = "Unterstrichen"
        Me.ToolStripButtonUnderline.ToolTipText = "Unterstrichen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonFontColor
        '
        Me.ToolStripButtonFontColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFontColor.Image = Leerbild
        Me.ToolStripButtonFontColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFontColor.Name = "ToolStripButtonFontColor"
        Me.ToolStripButtonFontColor.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFontColor.Text = "Textfarbe"
        Me.ToolStripButtonFontColor.ToolTipText = "Textfarbe"
        '
        'ToolStripButtonBackground
        '
        Me.ToolStripButtonBackground.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBackground.Image = Leerbild
        Me.ToolStripButtonBackground.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBackground.Name = "ToolStripButtonBackground"
        Me.ToolStripButtonBackground.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonBackground.Text = "Hintergrundfarbe"
        Me.ToolStripButtonBackground.ToolTipText = "Hintergrundfarbe"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonLeft
        '
        Me.ToolStripButtonLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLeft.Image = Leerbild
        Me.ToolStripButtonLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonLeft.Name = "ToolStripButtonLeft"
        Me.ToolStripButtonLeft.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonLeft.Text = "Linksbündig"
        Me.ToolStripButtonLeft.ToolTipText = "Linksbündig"
        '
        'ToolStripButtonMiddle
        '
        Me.ToolStripButtonMiddle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMiddle.Image = Leerbild
        Me.ToolStripButtonMiddle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMiddle.Name = "ToolStripButtonMiddle"
        Me.ToolStripButtonMiddle.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMiddle.Text = "Zentriert"
        Me.ToolStripButtonMiddle.ToolTipText = "Zentriert"
        '
        'ToolStripButtonRight
        '
        Me.ToolStripButtonRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRight.Image = Leerbild
        Me.ToolStripButtonRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRight.Name = "ToolStripButtonRight"
        Me.ToolStripButtonRight.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonRight.Text = "Rechtsbündig"
        Me.ToolStripButtonRight.ToolTipText = "Rechtsbündig"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonIndent
        '
        Me.ToolStripButtonIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonIndent.Image = Leerbild
        Me.ToolStripButtonIndent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonIndent.Name = "ToolStripButtonIndent"
        Me.ToolStripButtonIndent.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonIndent.Text = "Einzug vergrößern"
        Me.ToolStripButtonIndent.ToolTipText = "Einzug vergrößern"
        '
        'ToolStripButtonUndent
        '
        Me.ToolStripButtonUndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonUndent.Image = Leerbild
        Me.ToolStripButtonUndent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonUndent.Name = "ToolStripButtonUndent"
        Me.ToolStripButtonUndent.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonUndent.Text = "Einzug verkleinern"
        Me.ToolStripButtonUndent.ToolTipText = "Einzug verkleinern"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonNumber
        '
        Me.ToolStripButtonNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNumber.Image = Leerbild
        Me.ToolStripButtonNumber.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNumber.Name = "ToolStripButtonNumber"
        Me.ToolStripButtonNumber.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNumber.Text = "Nummerierung"
        Me.ToolStripButtonNumber.ToolTipText = "Nummerierung"
        '
        'ToolStripButtonPoint
        '
        Me.ToolStripButtonPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPoint.Image = Leerbild
        Me.ToolStripButtonPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPoint.Name = "ToolStripButtonPoint"
        Me.ToolStripButtonPoint.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPoint.Text = "Aufzählungszeichen"
        Me.ToolStripButtonPoint.ToolTipText = "Aufzählungszeichen"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonPic
        '
        Me.ToolStripButtonPic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPic.Image = Leerbild
        Me.ToolStripButtonPic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPic.Name = "ToolStripButtonPic"
        Me.ToolStripButtonPic.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPic.Text = "Bild"
        Me.ToolStripButtonPic.ToolTipText = "Bild einfügen"
        '
        'ToolStripButtonHyperlink
        '
        Me.ToolStripButtonHyperlink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonHyperlink.Image = Leerbild
        Me.ToolStripButtonHyperlink.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonHyperlink.Name = "ToolStripButtonHyperlink"
        Me.ToolStripButtonHyperlink.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonHyperlink.Text = "Hyperlink"
        Me.ToolStripButtonHyperlink.ToolTipText = "Hyperlink"
        '
        'ToolStripButtonInternalLink
        '
        Me.ToolStripButtonInternalLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonInternalLink.Image = Leerbild
        Me.ToolStripButtonInternalLink.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonInternalLink.Name = "ToolStripButtonInternalLink"
        Me.ToolStripButtonInternalLink.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonInternalLink.Text = "Interner Hyperlink"
        Me.ToolStripButtonInternalLink.ToolTipText = "Interner Hyperlink"
        '
        'ToolStripButtonAnchor
        '
        Me.ToolStripButtonAnchor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAnchor.Image = Leerbild
        Me.ToolStripButtonAnchor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAnchor.Name = "ToolStripButtonAnchor"
        Me.ToolStripButtonAnchor.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonAnchor.Text = "Anker"
        Me.ToolStripButtonAnchor.ToolTipText = "Anker"
        '
        'ToolStripButtonTable
        '
        Me.ToolStripButtonTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonTable.Image = Leerbild
        Me.ToolStripButtonTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonTable.Name = "ToolStripButtonTable"
        Me.ToolStripButtonTable.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonTable.Text = "Tabelle"
        Me.ToolStripButtonTable.ToolTipText = "Tabelle einfügen"
        '
        'ToolStripButtonLine
        '
        Me.ToolStripButtonLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLine.Image = Leerbild
        Me.ToolStripButtonLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonLine.Name = "ToolStripButtonLine"
        Me.ToolStripButtonLine.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonLine.Text = "Horizontale Linie"
        Me.ToolStripButtonLine.ToolTipText = "Horizontale Linie"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.DropDownWidth = 160
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"Arial", "Courier New", "Georgia", "Tahoma", "Times New Roman", "Trebuchet MS", "Verdana"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(150, 25)
        Me.ToolStripComboBox1.ToolTipText = "Schriftart"
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox2.Items.AddRange(New Object() {"8", "10", "12", "14", "18", "24", "36"})
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(45, 25)
        Me.ToolStripComboBox2.ToolTipText = "Schriftgröße"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        Me.WebBrowser1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 28)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(650, 540)
        Me.WebBrowser1.TabIndex = 1
        Me.WebBrowser1.WebBrowserShortcutsEnabled = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditierenToolStripMenuItem, Me.ToolStripSeparator25, Me.Ausschneiden2ToolStripMenuItem1, Me.Kopieren2ToolStripMenuItem1, Me.Einfügen2ToolStripMenuItem1, Me.NurTextEinfügen2ToolStripMenuItem1, Me.InternenHyperlinkEinfügen2ToolStripMenuItem1, Me.ToolStripSeparator35, Me.AllesMarkieren2ToolStripMenuItem1, Me.ToolStripSeparator36, Me.Schrift2ToolStripMenuItem1, Me.Hyperlink2ToolStripMenuItem1, Me.Bild2ToolStripMenuItem1, Me.HGFToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(230, 264)
        '
        'EditierenToolStripMenuItem
        '
        Me.EditierenToolStripMenuItem.Name = "EditierenToolStripMenuItem"
        Me.EditierenToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.EditierenToolStripMenuItem.Text = "Editieren"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(227, 6)
        '
        'Ausschneiden2ToolStripMenuItem1
        '
        Me.Ausschneiden2ToolStripMenuItem1.Name = "Ausschneiden2ToolStripMenuItem1"
        Me.Ausschneiden2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Ausschneiden2ToolStripMenuItem1.Text = "Ausschneiden"
        '
        'Kopieren2ToolStripMenuItem1
        '
        Me.Kopieren2ToolStripMenuItem1.Name = "Kopieren2ToolStripMenuItem1"
        Me.Kopieren2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Kopieren2ToolStripMenuItem1.Text = "Kopieren"
        '
        'Einfügen2ToolStripMenuItem1
        '
        Me.Einfügen2ToolStripMenuItem1.Name = "Einfügen2ToolStripMenuItem1"
        Me.Einfügen2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Einfügen2ToolStripMenuItem1.Text = "Einfügen"
        '
        'NurTextEinfügen2ToolStripMenuItem1
        '
        Me.NurTextEinfügen2ToolStripMenuItem1.Name = "NurTextEinfügen2ToolStripMenuItem1"
        Me.NurTextEinfügen2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.NurTextEinfügen2ToolStripMenuItem1.Text = "Nur Text einfügen"
        '
        'InternenHyperlinkEinfügen2ToolStripMenuItem1
        '
        Me.InternenHyperlinkEinfügen2ToolStripMenuItem1.Name = "InternenHyperlinkEinfügen2ToolStripMenuItem1"
        Me.InternenHyperlinkEinfügen2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.InternenHyperlinkEinfügen2ToolStripMenuItem1.Text = "Internen Hyperlink einfügen"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(227, 6)
        '
        'AllesMarkieren2ToolStripMenuItem1
        '
        Me.AllesMarkieren2ToolStripMenuItem1.Name = "AllesMarkieren2ToolStripMenuItem1"
        Me.AllesMarkieren2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.AllesMarkieren2ToolStripMenuItem1.Text = "Alles markieren"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(227, 6)
        '
        'Schrift2ToolStripMenuItem1
        '
        Me.Schrift2ToolStripMenuItem1.Name = "Schrift2ToolStripMenuItem1"
        Me.Schrift2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Schrift2ToolStripMenuItem1.Text = "Schrift..."
        '
        'Hyperlink2ToolStripMenuItem1
        '
        Me.Hyperlink2ToolStripMenuItem1.Name = "Hyperlink2ToolStripMenuItem1"
        Me.Hyperlink2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Hyperlink2ToolStripMenuItem1.Text = "Hyperlink..."
        '
        'Bild2ToolStripMenuItem1
        '
        Me.Bild2ToolStripMenuItem1.Name = "Bild2ToolStripMenuItem1"
        Me.Bild2ToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Bild2ToolStripMenuItem1.Text = "Bild..."
        '
        'HGFToolStripMenuItem1
        '
        Me.HGFToolStripMenuItem1.Name = "HGFToolStripMenuItem1"
        Me.HGFToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.HGFToolStripMenuItem1.Text = "Hintergrundfarbe..."
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(964, 49)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(16, 16)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.TabStop = False
        Me.TextBox1.Visible = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'TimerToolbar
        '
        Me.TimerToolbar.Interval = 250
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "BookME Portable"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

#End Region

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RückgängigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WiederholenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EinfügenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButtonBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMiddle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonIndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonNumber As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonHyperlink As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonInternalLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPic As System.Windows.Forms.ToolStripButton
    Friend WithEvents DruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AnsichtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolStripButtonFontColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents AusschneidenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternenHyperlinkKopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinfügenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurTextEinfügenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AllesMarkierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SuchenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SuchenUndErsetzenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KapitelOderDokumentLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KapitelOderDokumentUmbenennenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SchriftformatierungEntfernenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HyperlinkEntfernenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BildToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HyperlinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternerHyperlinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabelleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontaleLinieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KapitelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DokumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllesErweiternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllesReduzierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InhaltsverzeichnisUndTextfensterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurTextfensterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KapitelSortierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InhaltToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TippDesTagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BookMEImWebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonIntLinkCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSort As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonSuchen As System.Windows.Forms.Button
    Friend WithEvents TextBoxSuchen As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2Suchen As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1Suchen As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonErweitern As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonReduzieren As System.Windows.Forms.ToolStripButton
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Ausschneiden2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Kopieren2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Einfügen2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurTextEinfügen2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternenHyperlinkEinfügen2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AllesMarkieren2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Schrift2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Hyperlink2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bild2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NeuesKapitel1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuesDokument1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Kopieren1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Einfügen1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Umbenennen1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InternenHyperlinkKopieren1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Löschen1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents HGFToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonBackground As ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TimerToolbar As Timer
    Friend WithEvents DruckvorschauToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButtonAnchor As ToolStripButton
    Friend WithEvents AnkerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BerechtigungToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LizenzToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButtonLine As ToolStripButton
End Class
