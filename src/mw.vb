Imports System.Runtime
Imports System.Drawing.Printing
Imports System.String
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class mw
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form always runs its own Dispose, even if disposing
        ' the component list throws first.
        Try
            ' When disposing is False the call comes from finalization, so other managed objects
            ' are not touched. Components is Nothing when the designer placed no components that
            ' need the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


    Friend WithEvents OnlinehilfeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents DebugText As ToolStripStatusLabel

    Public config As confdata 'Struktur, beinhaltet Programmeinstellungen

    Dim codeword As String
    Public force_crypt As Boolean = True
    Public showAll As Boolean = False

    Public hauptdaten As MData 'Der geladene Datenbestand
    Public iodata As MData

    Private ng_Filename As String 'Name der im vorigen Lauf benutzten Datendatei 
    Private ng_Verzeichnis As String
    Private ng_Username As String 'Name des letzten bearbeitenden Lehrers 
    Private ng_Passwort As String 'Dessen Passwort
    Private ng_Aenderungen As Boolean 'Zeigt on Änderungen vorliegen

    Public checker As Boolean = False
    Public drucken As Boolean 'Ist ein Drucker eingerichtet

    Dim aktivNode As TreeNode
    Public block1hj As Boolean = False
    ' Farbtheme(s):
    ' 1 = nacht
    ' 2 = Senat
    ' 3 = hell
    ' x = Logo anpassen
    Public farbTheme As Integer = 2

    ' Neuer Gruppen-ListenManager
    Private nggr As KGData
    Private ngfa As FData
    Private nghl As NG_Hauptliste
    Private ngal As NG_Arbeitliste
    Private ngul As NG_Unterliste
    Private ngel As NG_Data_EListe
    Private ngsl As NG_SListe

    Dim aldi As Integer
    ''' <summary>
    ''' Like the other fields here, these start values are set once per window instance, when it is
    ''' created, and not again for each new run of an operation.
    ''' </summary>
    Dim BackupDone As Boolean = False
    Dim DurchgangEins As Boolean = True
    Dim LetzteZeile As Integer = 0
    Dim dieSeite As Integer = 1
    Dim firstprint As Boolean = True

    ' neue Druckvariablen:
    Dim p_sx As Integer
    ''' <summary>
    ''' These are class fields rather than locals, so their values carry over from one call to the
    ''' next and from one print run to the next unless they are reset.
    ''' </summary>
    Dim p_sy As Integer
    Dim p_sz As Integer
    Dim p_sn As Integer
    Dim tab_end As Boolean
    Dim all_end As Boolean
    Dim p_is As Boolean
    Dim p_ls As Integer
    Dim p_la As Integer
    Dim p_lz As Integer 'Ist das die gefüllte Zeile, sodass ein break stattfinden wird.?
    Dim sb As Integer
    Dim sh As Integer
    Dim snr As Integer
    Dim ad As Integer
    Dim breite As Integer
    Dim hoehe As Integer
    Dim szah As Integer
    ' --------------------------------------------------

    ' Variablen für Backup
    Dim My_Tabs(0 To 50) As TAB_Master ' Arraygroese setzen
    ''' <summary>
    ''' My_Tabs is declared 0 To 50, so it has 51 slots. This count starts at 0 for an empty list
    ''' and cannot pass 51 without resizing the array.
    ''' </summary>
    Dim My_Tabs_count As Integer = 0

    ''' <summary>
    ''' exWin is declared without bounds, so it stays Nothing until it is sized with ReDim. numWin
    ''' starts at 0.
    ''' </summary>
    Dim exWin() As Form
    Dim numWin As Integer

    ''' <summary>
    ''' InitializeComponent creates every control declared here. Until it returns these fields are
    ''' Nothing, so any setup added to this constructor has to come after the call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
