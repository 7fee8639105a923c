<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_DLG_SchuelerUebersicht
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NG_DLG_SchuelerUebersicht))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SList_Gruppe = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SList_All = New System.Windows.Forms.ListBox()
        Me.SchuelerInfo = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.JS = New System.Windows.Forms.NumericUpDown()
        Me.AR = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.VName = New System.Windows.Forms.TextBox()
        Me.NName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Klassen = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SchuelerInfo.SuspendLayout()
        CType(Me.JS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(340, 440)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SList_Gruppe)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(332, 414)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Diese Gruppe (lala)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SList_Gruppe
        '
        Me.SList_Gruppe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SList_Gruppe.FormattingEnabled = True
        Me.SList_Gruppe.Location = New System.Drawing.Point(3, 3)
        Me.SList_Gruppe.Name = "SList_Gruppe"
        Me.SList_Gruppe.Size = New System.Drawing.Size(326, 408)
        Me.SList_Gruppe.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SList_All)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(332, 414)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Alle Schüler"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SList_All
        '
        Me.SList_All.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SList_All.FormattingEnabled = True
        Me.SList_All.Location = New System.Drawing.Point(3, 3)
        Me.SList_All.Name = "SList_All"
        Me.SList_All.Size = New System.Drawing.Size(326, 408)
        Me.SList_All.TabIndex = 0
        '
        'SchuelerInfo
        '
        Me.SchuelerInfo.Controls.Add(Me.Klassen)
        Me.SchuelerInfo.Controls.Add(Me.Button3)
        Me.SchuelerInfo.Controls.Add(Me.Button2)
        Me.SchuelerInfo.Controls.Add(Me.Button1)
        Me.SchuelerInfo.Controls.Add(Me.JS)
        Me.SchuelerInfo.Controls.Add(Me.AR)
        Me.SchuelerInfo.Controls.Add(Me.Label6)
        Me.SchuelerInfo.Controls.Add(Me.Label5)
        Me.SchuelerInfo.Controls.Add(Me.Label4)
        Me.SchuelerInfo.Controls.Add(Me.VName)
        Me.SchuelerInfo.Controls.Add(Me.NName)
        Me.SchuelerInfo.Controls.Add(Me.Label3)
        Me.SchuelerInfo.Controls.Add(Me.Label2)
        Me.SchuelerInfo.Controls.Add(Me.SID)
        Me.SchuelerInfo.Controls.Add(Me.Label1)
        Me.SchuelerInfo.Location = New System.Drawing.Point(358, 12)
        Me.SchuelerInfo.Name = "SchuelerInfo"
        Me.SchuelerInfo.Size = New System.Drawing.Size(314, 436)
        Me.SchuelerInfo.TabIndex = 1
        Me.SchuelerInfo.TabStop = False
        Me.SchuelerInfo.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(174, 242)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "Zur Gruppe"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(93, 242)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Entfernen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 242)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "übernehmen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'JS
        '
        Me.JS.Location = New System.Drawing.Point(12, 197)
        Me.JS.Maximum = New Decimal(New Integer() {14, 0, 0, 0})
        Me.JS.Minimum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.JS.Name = "JS"
        Me.JS.Size = New System.Drawing.Size(56, 20)
        Me.JS.TabIndex = 11
        Me.JS.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'AR
        '
        Me.AR.Location = New System.Drawing.Point(12, 147)
        Me.AR.Name = "AR"
        Me.AR.Size = New System.Drawing.Size(56, 20)
        Me.AR.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 182)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Jahrgangsstufe"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Ausbildungsrichtung"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Klasse"
        '
        'VName
        '
        Me.VName.Location = New System.Drawing.Point(142, 148)
        Me.VName.Name = "VName"
        Me.VName.Size = New System.Drawing.Size(148, 20)
        Me.VName.TabIndex = 5
        '
        'NName
        '
        Me.NName.Location = New System.Drawing.Point(142, 92)
        Me.NName.Name = "NName"
        Me.NName.Size = New System.Drawing.Size(146, 20)
        Me.NName.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(139, 131)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Vorname"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(139, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Nachname"
        '
        'SID
        '
        Me.SID.Enabled = False
        Me.SID.Location = New System.Drawing.Point(12, 41)
        Me.SID.MaxLength = 6
        Me.SID.Name = "SID"
        Me.SID.Size = New System.Drawing.Size(56, 20)
        Me.SID.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Schüler ID"
        '
        'Klassen
        '
        Me.Klassen.FormattingEnabled = True
        Me.Klassen.Location = New System.Drawing.Point(12, 92)
        Me.Klassen.Name = "Klassen"
        Me.Klassen.Size = New System.Drawing.Size(56, 21)
        Me.Klassen.TabIndex = 15
        '
        'NG_DLG_SchuelerUebersicht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.SchuelerInfo)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(700, 500)
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "NG_DLG_SchuelerUebersicht"
        Me.Text = "Schüleransicht"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SchuelerInfo.ResumeLayout(False)
        Me.SchuelerInfo.PerformLayout()
        CType(Me.JS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents SList_All As ListBox
    Friend WithEvents SList_Gruppe As ListBox
    Friend WithEvents SchuelerInfo As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents VName As TextBox
    Friend WithEvents NName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents SID As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents JS As NumericUpDown
    Friend WithEvents AR As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Klassen As ComboBox
End Class
