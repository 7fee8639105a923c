Partial Class mw
    Inherits System.Windows.Forms.Form

    Friend WithEvents MantelbogenDruckenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ErgebnisÜbertragenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ISLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents HorizontalSplit As SplitContainer
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents ListenPanel As Panel
    Friend WithEvents ListenLabel As Label
    Friend WithEvents TreeView2 As TreeView
    Friend WithEvents AnzeigenPanel As Panel
    Friend WithEvents AnzeigenLabel As Label
    Friend WithEvents TabAnsichten As TabControl
    Friend WithEvents GruppenlisteMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStrip As ToolStrip
    Friend WithEvents NewToolStripButton As ToolStripButton
    Friend WithEvents OpenToolStripButton As ToolStripButton
    Friend WithEvents SaveToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents RespizienzformularDruckenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenXLS As OpenFileDialog
    Friend WithEvents AktionenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrüfenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KlasseUnsichtbarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HalbJahreszeugnisseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KlasseGruppeHinzufügenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SchülerdatenEinlesenaktualisierenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SchuelerEinlesenDlg As OpenFileDialog
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents SchülerAnzeigenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SchülerAnzeigenToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents GruppeEntfernenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GruppenmitgliederBearbeitenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FachAnlegenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FacheigenschaftenÄndernToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FachEntfernenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FachUnsichtbarToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ExportierenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportZielDLG As FolderBrowserDialog
    Friend WithEvents OpenFileDialog2 As OpenFileDialog
    Friend WithEvents GruppeUmbenennenToolStripMenuItem As ToolStripMenuItem
End Class
