Partial Public Class mw
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mw))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerschlüsselnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NavigatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AktionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HalbJahreszeugnisseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrüfenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchülerdatenEinlesenaktualisierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KlasseGruppeHinzufügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchülerAnzeigenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlinehilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.SLLehrer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SLschuljahr = New System.Windows.Forms.ToolStripStatusLabel()
        Me.changed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.datname = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.I_Schueler = New System.Windows.Forms.ToolStripStatusLabel()
        Me.I_Spalte = New System.Windows.Forms.ToolStripStatusLabel()
        Me.I_Eintrag = New System.Windows.Forms.ToolStripStatusLabel()
        Me.I_Datum = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DebugText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.MWprint = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog2 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.TCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LehrernamenÄndernToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DatenÜberprüfenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotenbuchToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.KopfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SchülerAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GruppeUmbenennenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GruppenmitgliederBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GruppeEntfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KlasseUnsichtbarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GruppenlisteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FachAnlegenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacheigenschaftenÄndernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FachEntfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FachUnsichtbarToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FachItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FachItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MantelbogenDruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RespizienzformularDruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ISLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErgebnisÜbertragenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.FastPrint = New System.Drawing.Printing.PrintDocument()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.HorizontalSplit = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListenPanel = New System.Windows.Forms.Panel()
        Me.ListenLabel = New System.Windows.Forms.Label()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.AnzeigenPanel = New System.Windows.Forms.Panel()
        Me.AnzeigenLabel = New System.Windows.Forms.Label()
        Me.TabAnsichten = New System.Windows.Forms.TabControl()
        Me.OpenXLS = New System.Windows.Forms.OpenFileDialog()
        Me.SchuelerEinlesenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ExportZielDLG = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.TCM.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.HorizontalSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HorizontalSplit.Panel1.SuspendLayout()
        Me.HorizontalSplit.Panel2.SuspendLayout()
        Me.HorizontalSplit.SuspendLayout()
        Me.ListenPanel.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.AnzeigenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ViewMenu, Me.AktionenToolStripMenuItem, Me.DatenToolStripMenuItem, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ImportierenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.VerschlüsselnToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(46, 20)
        Me.FileMenu.Text = "&Datei"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.NewToolStripMenuItem.Text = "&Neu"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OpenToolStripMenuItem.Text = "&Öffnen"
        '
        'ImportierenToolStripMenuItem
        '
        Me.ImportierenToolStripMenuItem.Name = "ImportierenToolStripMenuItem"
        Me.ImportierenToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ImportierenToolStripMenuItem.Text = "Importieren"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(165, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SaveToolStripMenuItem.Text = "&Speichern"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SaveAsToolStripMenuItem.Text = "Speichern &unter"
        '
        'VerschlüsselnToolStripMenuItem
        '
        Me.VerschlüsselnToolStripMenuItem.Checked = True
        Me.VerschlüsselnToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VerschlüsselnToolStripMenuItem.Name = "VerschlüsselnToolStripMenuItem"
        Me.VerschlüsselnToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.VerschlüsselnToolStripMenuItem.Text = "Verschlüsseln"
        Me.VerschlüsselnToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(165, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ExitToolStripMenuItem.Text = "&Beenden"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.NavigatorToolStripMenuItem})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(59, 20)
        Me.ViewMenu.Text = "&Ansicht"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ToolBarToolStripMenuItem.Text = "&Symbolleiste"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.StatusBarToolStripMenuItem.Text = "Status&leiste"
        '
        'NavigatorToolStripMenuItem
        '
        Me.NavigatorToolStripMenuItem.Checked = True
        Me.NavigatorToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NavigatorToolStripMenuItem.Name = "NavigatorToolStripMenuItem"
        Me.NavigatorToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.NavigatorToolStripMenuItem.Text = "Navigator"
        '
        'AktionenToolStripMenuItem
        '
        Me.AktionenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HalbJahreszeugnisseToolStripMenuItem, Me.PrüfenToolStripMenuItem})
        Me.AktionenToolStripMenuItem.Name = "AktionenToolStripMenuItem"
        Me.AktionenToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.AktionenToolStripMenuItem.Text = "Aktionen"
        '
        'HalbJahreszeugnisseToolStripMenuItem
        '
        Me.HalbJahreszeugnisseToolStripMenuItem.Name = "HalbJahreszeugnisseToolStripMenuItem"
        Me.HalbJahreszeugnisseToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.HalbJahreszeugnisseToolStripMenuItem.Text = "Export f. (Halb-)Jahreszeugnisse"
        '
        'PrüfenToolStripMenuItem
        '
        Me.PrüfenToolStripMenuItem.Name = "PrüfenToolStripMenuItem"
        Me.PrüfenToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.PrüfenToolStripMenuItem.Text = "Prüfen"
        '
        'DatenToolStripMenuItem
        '
        Me.DatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchülerdatenEinlesenaktualisierenToolStripMenuItem, Me.KlasseGruppeHinzufügenToolStripMenuItem, Me.SchülerAnzeigenToolStripMenuItem1})
        Me.DatenToolStripMenuItem.Name = "DatenToolStripMenuItem"
        Me.DatenToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.DatenToolStripMenuItem.Text = "Daten"
        '
        'SchülerdatenEinlesenaktualisierenToolStripMenuItem
        '
        Me.SchülerdatenEinlesenaktualisierenToolStripMenuItem.Name = "SchülerdatenEinlesenaktualisierenToolStripMenuItem"
        Me.SchülerdatenEinlesenaktualisierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SchülerdatenEinlesenaktualisierenToolStripMenuItem.Text = "Schülerdaten einlesen/aktualisieren"
        '
        'KlasseGruppeHinzufügenToolStripMenuItem
        '
        Me.KlasseGruppeHinzufügenToolStripMenuItem.Name = "KlasseGruppeHinzufügenToolStripMenuItem"
        Me.KlasseGruppeHinzufügenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KlasseGruppeHinzufügenToolStripMenuItem.Text = "Klasse/Gruppe hinzufügen"
        '
        'SchülerAnzeigenToolStripMenuItem1
        '
        Me.SchülerAnzeigenToolStripMenuItem1.Name = "SchülerAnzeigenToolStripMenuItem1"
        Me.SchülerAnzeigenToolStripMenuItem1.Size = New System.Drawing.Size(260, 22)
        Me.SchülerAnzeigenToolStripMenuItem1.Text = "Schüler anzeigen"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlinehilfeToolStripMenuItem, Me.ToolStripSeparator7, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(44, 20)
        Me.HelpMenu.Text = "&Hilfe"
        '
        'OnlinehilfeToolStripMenuItem
        '
        Me.OnlinehilfeToolStripMenuItem.Name = "OnlinehilfeToolStripMenuItem"
        Me.OnlinehilfeToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.OnlinehilfeToolStripMenuItem.Text = "Onlinehilfe"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(129, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.AboutToolStripMenuItem.Text = "&Info..."
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLLehrer, Me.SLschuljahr, Me.changed, Me.datname, Me.ToolStripProgressBar1, Me.I_Schueler, Me.I_Spalte, Me.I_Eintrag, Me.I_Datum, Me.DebugText})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 761)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1024, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'SLLehrer
        '
        Me.SLLehrer.Name = "SLLehrer"
        Me.SLLehrer.Size = New System.Drawing.Size(0, 17)
        '
        'SLschuljahr
        '
        Me.SLschuljahr.Name = "SLschuljahr"
        Me.SLschuljahr.Size = New System.Drawing.Size(0, 17)
        '
        'changed
        '
        Me.changed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.changed.Image = My.Resources.sav
        Me.changed.Name = "changed"
        Me.changed.Size = New System.Drawing.Size(16, 17)
        Me.changed.Text = "ToolStripStatusLabel1"
        '
        'datname
        '
        Me.datname.AutoSize = False
        Me.datname.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.datname.Name = "datname"
        Me.datname.Size = New System.Drawing.Size(320, 17)
        Me.datname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.RightToLeftLayout = True
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'I_Schueler
        '
        Me.I_Schueler.AutoSize = False
        Me.I_Schueler.Name = "I_Schueler"
        Me.I_Schueler.Size = New System.Drawing.Size(120, 17)
        Me.I_Schueler.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'I_Spalte
        '
        Me.I_Spalte.AutoSize = False
        Me.I_Spalte.Name = "I_Spalte"
        Me.I_Spalte.Size = New System.Drawing.Size(111, 17)
        Me.I_Spalte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'I_Eintrag
        '
        Me.I_Eintrag.AutoSize = False
        Me.I_Eintrag.Name = "I_Eintrag"
        Me.I_Eintrag.Size = New System.Drawing.Size(60, 17)
        Me.I_Eintrag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'I_Datum
        '
        Me.I_Datum.AutoSize = False
        Me.I_Datum.Name = "I_Datum"
        Me.I_Datum.Size = New System.Drawing.Size(120, 17)
        Me.I_Datum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DebugText
        '
        Me.DebugText.Name = "DebugText"
        Me.DebugText.Size = New System.Drawing.Size(0, 17)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Punktedaten|*pdmx"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Punktedaten|*.pdmx"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog2
        '
        Me.PrintPreviewDialog2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog2.Enabled = True
        Me.PrintPreviewDialog2.Icon = CType(resources.GetObject("PrintPreviewDialog2.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog2.Name = "PrintPreviewDialog2"
        Me.PrintPreviewDialog2.Visible = False
        '
        'TCM
        '
        Me.TCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.LehrernamenÄndernToolStripMenuItem1, Me.ToolStripSeparator2, Me.DatenÜberprüfenToolStripMenuItem, Me.NotenbuchToolStripMenuItem1, Me.ToolStripSeparator6, Me.KopfToolStripMenuItem, Me.ToolStripSeparator4, Me.SchülerAnzeigenToolStripMenuItem, Me.GruppeUmbenennenToolStripMenuItem, Me.GruppenmitgliederBearbeitenToolStripMenuItem, Me.GruppeEntfernenToolStripMenuItem, Me.KlasseUnsichtbarToolStripMenuItem, Me.GruppenlisteMenuItem, Me.FachAnlegenToolStripMenuItem, Me.FacheigenschaftenÄndernToolStripMenuItem, Me.FachEntfernenToolStripMenuItem, Me.FachUnsichtbarToolStripMenuItem1, Me.FachItem4, Me.FachItem3, Me.ExportierenToolStripMenuItem, Me.ListeItem1, Me.ListeItem7, Me.ListeItem8, Me.MantelbogenDruckenToolStripMenuItem, Me.RespizienzformularDruckenToolStripMenuItem, Me.ListeItem4, Me.ListeItem5, Me.ListeItem3, Me.ListeItem2, Me.ISLToolStripMenuItem, Me.ErgebnisÜbertragenToolStripMenuItem})
        Me.TCM.Name = "TCM"
        Me.TCM.Size = New System.Drawing.Size(239, 660)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = My.Resources.Klassen
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem3.Text = "Klasse/Gruppe hinzufügen"
        '
        'LehrernamenÄndernToolStripMenuItem1
        '
        Me.LehrernamenÄndernToolStripMenuItem1.Name = "LehrernamenÄndernToolStripMenuItem1"
        Me.LehrernamenÄndernToolStripMenuItem1.Size = New System.Drawing.Size(238, 22)
        Me.LehrernamenÄndernToolStripMenuItem1.Text = "Lehrernamen ändern"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(235, 6)
        '
        'DatenÜberprüfenToolStripMenuItem
        '
        Me.DatenÜberprüfenToolStripMenuItem.Name = "DatenÜberprüfenToolStripMenuItem"
        Me.DatenÜberprüfenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.DatenÜberprüfenToolStripMenuItem.Text = "Daten überprüfen"
        '
        'NotenbuchToolStripMenuItem1
        '
        Me.NotenbuchToolStripMenuItem1.Image = My.Resources.Buch
        Me.NotenbuchToolStripMenuItem1.Name = "NotenbuchToolStripMenuItem1"
        Me.NotenbuchToolStripMenuItem1.Size = New System.Drawing.Size(238, 22)
        Me.NotenbuchToolStripMenuItem1.Text = "Notenbuch"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(235, 6)
        '
        'KopfToolStripMenuItem
        '
        Me.KopfToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KopfToolStripMenuItem.Name = "KopfToolStripMenuItem"
        Me.KopfToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.KopfToolStripMenuItem.Text = "Kopf"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(235, 6)
        '
        'SchülerAnzeigenToolStripMenuItem
        '
        Me.SchülerAnzeigenToolStripMenuItem.Name = "SchülerAnzeigenToolStripMenuItem"
        Me.SchülerAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SchülerAnzeigenToolStripMenuItem.Text = "Schüler anzeigen"
        '
        'GruppeUmbenennenToolStripMenuItem
        '
        Me.GruppeUmbenennenToolStripMenuItem.Name = "GruppeUmbenennenToolStripMenuItem"
        Me.GruppeUmbenennenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.GruppeUmbenennenToolStripMenuItem.Text = "Gruppe umbenennen"
        '
        'GruppenmitgliederBearbeitenToolStripMenuItem
        '
        Me.GruppenmitgliederBearbeitenToolStripMenuItem.Name = "GruppenmitgliederBearbeitenToolStripMenuItem"
        Me.GruppenmitgliederBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.GruppenmitgliederBearbeitenToolStripMenuItem.Text = "Gruppenmitglieder bearbeiten"
        '
        'GruppeEntfernenToolStripMenuItem
        '
        Me.GruppeEntfernenToolStripMenuItem.Name = "GruppeEntfernenToolStripMenuItem"
        Me.GruppeEntfernenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.GruppeEntfernenToolStripMenuItem.Text = "Gruppe entfernen"
        '
        'KlasseUnsichtbarToolStripMenuItem
        '
        Me.KlasseUnsichtbarToolStripMenuItem.Name = "KlasseUnsichtbarToolStripMenuItem"
        Me.KlasseUnsichtbarToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.KlasseUnsichtbarToolStripMenuItem.Text = "Gruppe unsichtbar"
        '
        'GruppenlisteMenuItem
        '
        Me.GruppenlisteMenuItem.Image = My.Resources.Liste
        Me.GruppenlisteMenuItem.Name = "GruppenlisteMenuItem"
        Me.GruppenlisteMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.GruppenlisteMenuItem.Text = "Gruppenliste"
        '
        'FachAnlegenToolStripMenuItem
        '
        Me.FachAnlegenToolStripMenuItem.Name = "FachAnlegenToolStripMenuItem"
        Me.FachAnlegenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.FachAnlegenToolStripMenuItem.Text = "Fach anlegen"
        '
        'FacheigenschaftenÄndernToolStripMenuItem
        '
        Me.FacheigenschaftenÄndernToolStripMenuItem.Name = "FacheigenschaftenÄndernToolStripMenuItem"
        Me.FacheigenschaftenÄndernToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.FacheigenschaftenÄndernToolStripMenuItem.Text = "Facheigenschaften ändern"
        '
        'FachEntfernenToolStripMenuItem
        '
        Me.FachEntfernenToolStripMenuItem.Name = "FachEntfernenToolStripMenuItem"
        Me.FachEntfernenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.FachEntfernenToolStripMenuItem.Text = "Fach entfernen"
        '
        'FachUnsichtbarToolStripMenuItem1
        '
        Me.FachUnsichtbarToolStripMenuItem1.Name = "FachUnsichtbarToolStripMenuItem1"
        Me.FachUnsichtbarToolStripMenuItem1.Size = New System.Drawing.Size(238, 22)
        Me.FachUnsichtbarToolStripMenuItem1.Text = "Fach unsichtbar"
        '
        'FachItem4
        '
        Me.FachItem4.Name = "FachItem4"
        Me.FachItem4.Size = New System.Drawing.Size(238, 22)
        Me.FachItem4.Text = "Listeninfo importieren"
        '
        'FachItem3
        '
        Me.FachItem3.Name = "FachItem3"
        Me.FachItem3.Size = New System.Drawing.Size(238, 22)
        Me.FachItem3.Text = "Neue Liste anlegen"
        '
        'ExportierenToolStripMenuItem
        '
        Me.ExportierenToolStripMenuItem.Name = "ExportierenToolStripMenuItem"
        Me.ExportierenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ExportierenToolStripMenuItem.Text = "Exportieren"
        '
        'ListeItem1
        '
        Me.ListeItem1.Name = "ListeItem1"
        Me.ListeItem1.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem1.Text = "Liste öffnen"
        '
        'ListeItem7
        '
        Me.ListeItem7.Image = My.Resources.Drucken
        Me.ListeItem7.Name = "ListeItem7"
        Me.ListeItem7.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem7.Text = "Liste drucken"
        '
        'ListeItem8
        '
        Me.ListeItem8.Image = My.Resources.Druckvorschau
        Me.ListeItem8.Name = "ListeItem8"
        Me.ListeItem8.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem8.Text = "Druckvorschau"
        '
        'MantelbogenDruckenToolStripMenuItem
        '
        Me.MantelbogenDruckenToolStripMenuItem.Name = "MantelbogenDruckenToolStripMenuItem"
        Me.MantelbogenDruckenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.MantelbogenDruckenToolStripMenuItem.Text = "Mantelbogen drucken"
        '
        'RespizienzformularDruckenToolStripMenuItem
        '
        Me.RespizienzformularDruckenToolStripMenuItem.Name = "RespizienzformularDruckenToolStripMenuItem"
        Me.RespizienzformularDruckenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.RespizienzformularDruckenToolStripMenuItem.Text = "Respizienzformular drucken"
        '
        'ListeItem4
        '
        Me.ListeItem4.Name = "ListeItem4"
        Me.ListeItem4.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem4.Text = "Liste klonen"
        '
        'ListeItem5
        '
        Me.ListeItem5.Name = "ListeItem5"
        Me.ListeItem5.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem5.Text = "Listeninfo exportieren"
        '
        'ListeItem3
        '
        Me.ListeItem3.Image = My.Resources.Loeschen
        Me.ListeItem3.Name = "ListeItem3"
        Me.ListeItem3.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem3.Text = "Liste löschen"
        '
        'ListeItem2
        '
        Me.ListeItem2.Name = "ListeItem2"
        Me.ListeItem2.Size = New System.Drawing.Size(238, 22)
        Me.ListeItem2.Text = "Listeneigenschaften bearbeiten"
        '
        'ISLToolStripMenuItem
        '
        Me.ISLToolStripMenuItem.Name = "ISLToolStripMenuItem"
        Me.ISLToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ISLToolStripMenuItem.Text = "In Sammelliste übertragen"
        '
        'ErgebnisÜbertragenToolStripMenuItem
        '
        Me.ErgebnisÜbertragenToolStripMenuItem.Name = "ErgebnisÜbertragenToolStripMenuItem"
        Me.ErgebnisÜbertragenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ErgebnisÜbertragenToolStripMenuItem.Text = "Ergebnis übertragen"
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.Filter = "Listeninfo|*.pli"
        Me.SaveFileDialog2.Title = "Listenifo speichern"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.HorizontalSplit)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabAnsichten)
        Me.SplitContainer1.Size = New System.Drawing.Size(1024, 737)
        Me.SplitContainer1.SplitterDistance = 164
        Me.SplitContainer1.TabIndex = 13
        '
        'HorizontalSplit
        '
        Me.HorizontalSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HorizontalSplit.Location = New System.Drawing.Point(0, 0)
        Me.HorizontalSplit.Name = "HorizontalSplit"
        Me.HorizontalSplit.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'HorizontalSplit.Panel1
        '
        Me.HorizontalSplit.Panel1.Controls.Add(Me.TreeView1)
        Me.HorizontalSplit.Panel1.Controls.Add(Me.ListenPanel)
        Me.HorizontalSplit.Panel1.Controls.Add(Me.ToolStrip)
        '
        'HorizontalSplit.Panel2
        '
        Me.HorizontalSplit.Panel2.Controls.Add(Me.TreeView2)
        Me.HorizontalSplit.Panel2.Controls.Add(Me.AnzeigenPanel)
        Me.HorizontalSplit.Panel2Collapsed = True
        Me.HorizontalSplit.Size = New System.Drawing.Size(164, 737)
        Me.HorizontalSplit.SplitterDistance = 400
        Me.HorizontalSplit.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 47)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(164, 690)
        Me.TreeView1.TabIndex = 16
        '
        'ListenPanel
        '
        Me.ListenPanel.Controls.Add(Me.ListenLabel)
        Me.ListenPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ListenPanel.Location = New System.Drawing.Point(0, 25)
        Me.ListenPanel.Name = "ListenPanel"
        Me.ListenPanel.Size = New System.Drawing.Size(164, 22)
        Me.ListenPanel.TabIndex = 15
        '
        'ListenLabel
        '
        Me.ListenLabel.AutoSize = True
        Me.ListenLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListenLabel.Location = New System.Drawing.Point(4, 4)
        Me.ListenLabel.Name = "ListenLabel"
        Me.ListenLabel.Size = New System.Drawing.Size(41, 13)
        Me.ListenLabel.TabIndex = 0
        Me.ListenLabel.Text = "Listen"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(164, 25)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "Neu"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Öffnen"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Speichern"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TreeView2
        '
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView2.Location = New System.Drawing.Point(0, 22)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.Size = New System.Drawing.Size(150, 24)
        Me.TreeView2.TabIndex = 1
        '
        'AnzeigenPanel
        '
        Me.AnzeigenPanel.Controls.Add(Me.AnzeigenLabel)
        Me.AnzeigenPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.AnzeigenPanel.Location = New System.Drawing.Point(0, 0)
        Me.AnzeigenPanel.Name = "AnzeigenPanel"
        Me.AnzeigenPanel.Size = New System.Drawing.Size(150, 22)
        Me.AnzeigenPanel.TabIndex = 0
        '
        'AnzeigenLabel
        '
        Me.AnzeigenLabel.AutoSize = True
        Me.AnzeigenLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnzeigenLabel.Location = New System.Drawing.Point(7, 5)
        Me.AnzeigenLabel.Name = "AnzeigenLabel"
        Me.AnzeigenLabel.Size = New System.Drawing.Size(59, 13)
        Me.AnzeigenLabel.TabIndex = 0
        Me.AnzeigenLabel.Text = "Anzeigen"
        '
        'TabAnsichten
        '
        Me.TabAnsichten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabAnsichten.Location = New System.Drawing.Point(0, 0)
        Me.TabAnsichten.Name = "TabAnsichten"
        Me.TabAnsichten.SelectedIndex = 0
        Me.TabAnsichten.Size = New System.Drawing.Size(856, 737)
        Me.TabAnsichten.TabIndex = 0
        '
        'OpenXLS
        '
        Me.OpenXLS.Filter = "Excel 97|*.xls|Excel 2010|*.xlsx"
        Me.OpenXLS.FilterIndex = 2
        Me.OpenXLS.InitialDirectory = "\"
        '
        'SchuelerEinlesenDlg
        '
        Me.SchuelerEinlesenDlg.FileName = "schueler"
        Me.SchuelerEinlesenDlg.Filter = "WinSD-Export|*.prn|CSV|*.csv|Textdatei|*.txt"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.Filter = "Punktedaten Auszug|*pge"
        '
        'mw
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1024, 783)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "mw"
        Me.Text = "Punkteprogramm 6.1"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.TCM.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.HorizontalSplit.Panel1.ResumeLayout(False)
        Me.HorizontalSplit.Panel1.PerformLayout()
        Me.HorizontalSplit.Panel2.ResumeLayout(False)
        CType(Me.HorizontalSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HorizontalSplit.ResumeLayout(False)
        Me.ListenPanel.ResumeLayout(False)
        Me.ListenPanel.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.AnzeigenPanel.ResumeLayout(False)
        Me.AnzeigenPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
