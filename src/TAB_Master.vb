Public Class TAB_Master
    Inherits TabPage

    Public TAB_key As String

    Public TAB_isfree As Boolean
    Public TAB_Form As PForm
    Dim TAB_eb As TabControl
    Public TAB_tools As ToolStrip
    Public TAB_layer As Panel
    Public TAB_Menu As ContextMenuStrip

    Public TAB_Klasse As KGData
    Public TAB_Fach As FData

    Public Sub New()

        InitializeComponent()

        'Wert zuweisen
        My.Forms.PForm = Nothing
        TAB_Klasse = Nothing
        TAB_Fach = Nothing

        ' The key is the creation time converted to text.
        TAB_key = Date.Now

        TAB_isfree = False
        'Focus behandeln
        AddHandler Enter, AddressOf focusEnter

        ' Toolbar erzeugen
        TAB_tools = New ToolStrip With {.RightToLeft = RightToLeft.Yes, .Dock = DockStyle.Top}
        Me.Controls.Add(TAB_tools)
        'Füllen
        addTool()

        'Neue Ansicht im Tab-Hauptsteurelemt
        mw.TabAnsichten.TabPages.Add(Me)

        'Layer vorbereiten
        TAB_layer = New Panel With {.Location = New Point(0, 0)}
        Me.Controls.Add(TAB_layer)

        TAB_layer.Dock = DockStyle.Fill
        TAB_layer.AutoScroll = True
        TAB_layer.BorderStyle = BorderStyle.None
        TAB_layer.BackColor = Color.LightGray
        'Iniiziert das Designelement des Tabs im Tabmaster
        mw.AddTab(Me)

        mw.TabAnsichten.SelectTab(Me)
    End Sub

    'Textbuttons des Tools
    Private Sub addTool()
        Dim tempmitem As ToolStripButton
        tempmitem = New ToolStripButton With {.Image = My.Resources.hammen, .ToolTipText = "Menü Funktionen"}
        AddHandler tempmitem.Click, AddressOf MenuAnzeigen
        TAB_tools.Items.Add(tempmitem)


        'Menüelemente
        TAB_Menu = New ContextMenuStrip
        TAB_Menu.Items.Add("Ansicht schließen", Nothing, Sub() schließen())
        TAB_Menu.Items.Add("Alle schließen", Nothing, Sub() AlleSchliessen())
        TAB_Menu.Items.Add("Tab lösen/binden", My.Resources.Fenster, Sub() toggleScreen())
        TAB_Menu.Items.Add(New ToolStripSeparator)

    End Sub

    'Menüfunktionen
    Private Sub MenuAnzeigen()
        Dim x, y As Integer
        ' The menu is anchored to the top right of whichever window currently holds the tab.
        ' Example: a main window at X=100, width 1000, with a 200-wide menu gives x = 100 + 1000 -
        ' 212 = 888.
        If TAB_isfree = False Then
            x = mw.Location.X + mw.Size.Width - (TAB_Menu.Width + 12)
            y = mw.Location.Y + 100
        Else
            x = TAB_Form.Location.X + TAB_Form.Size.Width - (TAB_Menu.Width + 12)
            y = TAB_Form.Location.Y + 75
        End If
        TAB_Menu.Show(x, y)
    End Sub

    Public Sub toggleScreen()
        If TAB_isfree = True Then
            CatchMe()
        Else
            FreeMe()
        End If
    End Sub

    Public Overridable Sub FreeMe()
        ' Only one detached window exists at a time, so repeated calls do nothing while it is
        ' open.
        If TAB_Form Is Nothing Then
            'Form vorbereiten
            TAB_Form = New PForm
            TAB_Form.Width = 800
            TAB_Form.Height = 600
            TAB_Form.Icon = mw.Icon

            'Neue Controllerinstanz anlegen
            TAB_eb = New TabControl With {.Name = "Tabs", .Dock = DockStyle.Fill}
            TAB_Form.Controls.Add(TAB_eb)
            ' Focus leaves the page first, and the page leaves mw before it joins the window: Mono
            ' takes a page out of its new parent when the old tab control removes it, and leaves a
            ' removed page hidden.
            mw.TabAnsichten.Focus()
            mw.TabAnsichten.TabPages.Remove(Me)
            TAB_eb.TabPages.Add(Me)
            Show()
            'Catchme-Action zum schließen
            AddHandler TAB_Form.FormClosing, AddressOf CloseinWin
            ' Focus setzen
            AddHandler TAB_Form.Activated, AddressOf focusEnter
            ' Set before Show so that the menu is positioned from the detached window.
            TAB_isfree = True
            TAB_Form.Show()
        End If
    End Sub

    ' Change Screen
    Public Sub CloseinWin()
        If TAB_isfree = True Then
            CatchMe()
        End If
    End Sub

    Public Overridable Sub CatchMe()
        If TAB_Form IsNot Nothing Then
            'zurückholen
            TAB_eb.Focus()
            TAB_eb.TabPages.Remove(Me)
            mw.TabAnsichten.TabPages.Add(Me)
            TAB_isfree = False
            'Form zerstörren
            TAB_Form.Dispose()
            ' Cleared so that FreeMe can open a fresh window later.
            TAB_Form = Nothing
            mw.TabAnsichten.SelectTab(Me)
        End If
    End Sub

    ' Tab schließen
    Public Overridable Sub schließen()
        ' Deregister from the main window before the page is disposed.
        mw.Tab_entfernen(Me)
        If TAB_isfree Then
            TAB_Form.Dispose()
            Me.Dispose()
        Else
            ' Another page is selected first: Mono leaves the page that moves into a removed
            ' selected page's place hidden. The focus leaves the page before it is removed, as in
            ' FreeMe, or Mono moves it into a tab control that may have no page left.
            If mw.TabAnsichten.SelectedTab Is Me Then mw.TabAnsichten.DeselectTab(Me)
            mw.TabAnsichten.Focus()
            mw.TabAnsichten.TabPages.Remove(Me)
            Me.Dispose()
        End If
    End Sub

    Public Overridable Sub AlleSchliessen()
        mw.TabsSchliessen(True, True)
    End Sub

    Public Overridable Sub ActivateTab()

    End Sub

    Protected Overridable Sub focusEnter()

    End Sub

    ''' <summary>
    ''' The base page reports type 0; derived views override this and the list properties.
    ''' </summary>
    Public Overridable ReadOnly Property Type As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property Liste As NG_Unterliste
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable ReadOnly Property NGListe As NG_Unterliste
        Get
            Return Nothing
        End Get
    End Property
End Class
