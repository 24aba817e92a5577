' Declares the window's controls and the state shared by the form's event code, as one part of a
' partial class whose other parts hold the logic. The constructor builds the controls, and Dispose
' releases them. Menu items, buttons, the list view, the assignment panel and the VB6-style
' control arrays are declared WithEvents so that Handles clauses can attach handlers to them. The
' private fields and public flags below carry values between those handlers.
Imports VB = Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frm_usercontrol
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent creates and lays out every control declared below, so no code that
    ''' touches a control may run before this call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The components container is released only on an explicit Dispose (Disposing = True).
        ' During finalization other managed objects may already be gone, so they are left alone.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must always be disposed, whether or not the container exists, so its
        ' window handle and child controls are freed.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Declared without WithEvents, so Handles clauses cannot attach handlers to this field.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents col_Unternehmen As System.Windows.Forms.ColumnHeader
    Public WithEvents col_Anmeldename As System.Windows.Forms.ColumnHeader
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents frm_regkd As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These compatibility arrays group same-kind controls by index, so one handler can serve every
    ''' member and tell them apart by the index of the sender.
    ''' </summary>
    Public WithEvents Shape1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents frm_data As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents frm_pass As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents lbl_benutzer As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_benutzer_neu As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_edit_pass As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_edit_pass_neu As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_edit_pass_repeat As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_edit_pass_repeat_neu As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_email As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_email_neu As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_header_data As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_header_user_neu As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_unternehmen As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lbl_unternehmen_neu As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents oeffnen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTeilung As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuBeenden As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents datei As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DatenbankUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DRAVATROInternetVerwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
    Friend WithEvents VerbindungZurDatenbankToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlleDoksLoeschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panZuordnung As System.Windows.Forms.Panel
    Friend WithEvents lstZuordnung As System.Windows.Forms.ListBox
    Friend WithEvents cmdZuordnung_Neu As System.Windows.Forms.Button
    Friend WithEvents cmdZuordnung_Speichern As System.Windows.Forms.Button
    Friend WithEvents cmdBenutzerZuordnungLoeschen As System.Windows.Forms.Button
    Friend WithEvents BearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FehlendeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Deklaration"
    Dim cs As String
    ''' <summary>
    ''' Declared As Object, so any member access on it is late-bound and resolved at run time.
    ''' </summary>
    Dim status As Object
    Dim sServer As String
    Dim sDBAnmeldename As String
    Dim sDBPasswort As String
    Dim sAnmeldename As String
    Dim sPasswort As String
    ''' <summary>
    ''' A Short holds values only from -32768 to 32767, so a larger index assigned here overflows.
    ''' </summary>
    Dim IndexListview1 As Short
    Public IstGeandert As Boolean
    Public IstGeandertZuordnung As Boolean
    Public PasswortGeaendert As Boolean
    Const sBuild As String = "28"
    Const SVersion As String = "4.02"
    Public sAnmeldenameMerken As String = ""

#End Region
#Region "Variablen"
    ''' <summary>
    ''' Holds one ListViewItem reference at form scope. It is Nothing until code assigns it.
    ''' </summary>
    Dim value As System.Windows.Forms.ListViewItem
    Dim ExpandGefunden As Boolean = False
    Dim ListindexChangesLauft As Boolean
    ''' <summary>
    ''' In VB.NET all three names in this declaration are typed String, not only the last one. A
    ''' Public field like these can be set from outside before the form is shown.
    ''' </summary>
    Public sNameVorgabe, sFirmaVorgabe, SnameVorgabeGeaendert As String
    ''' <summary>
    ''' Color is a structure, so this field starts as Color.Empty rather than Nothing.
    ''' </summary>
    Dim ColValue As System.Drawing.Color
    Dim bNeuZuordnung As Boolean
    Dim MitZuordnung As Boolean = False
#End Region

End Class
