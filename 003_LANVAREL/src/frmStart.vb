' Declares the state of a Windows CE start form: barcode code-type and scan-status constants, the
' form's controls and menus, entry points into KScanBar.dll and Coredll, and plain fields. Because
' frmStart is Partial, every declaration here is a member of the same class as any other frmStart
' declaration and shares its instance state. Dispose releases the designer's component container
' before the base form cleans up. A custom window message number is derived from WM_USER. With
' Option Strict Off, late binding and implicit narrowing conversions are allowed throughout the
' class, including on the Object returned by SetReturn.
Option Strict Off
Option Explicit On
Imports System
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Security.Cryptography
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStart
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' VB has no leading-zero octal syntax, so 000 through 020 are plain decimal values, and 008 is
	''' simply 8.
	''' </summary>
	Private Const KSCAN_RET_TYPE_EAN_13 As Integer = 000
	Private Const KSCAN_RET_TYPE_EAN_8 As Integer = 001
	Private Const KSCAN_RET_TYPE_UPCA As Integer = 002
	Private Const KSCAN_RET_TYPE_UPCE As Integer = 003
	Private Const KSCAN_RET_TYPE_CODE_39 As Integer = 004
	Private Const KSCAN_RET_TYPE_ITF_14 As Integer = 005
	Private Const KSCAN_RET_TYPE_CODE_128 As Integer = 006
	Private Const KSCAN_RET_TYPE_CODE_I25 As Integer = 007
	Private Const KSCAN_RET_TYPE_CODA_BAR As Integer = 008
	Private Const KSCAN_RET_TYPE_UCCEAN_128 As Integer = 009
	Private Const KSCAN_RET_TYPE_CODE_93 As Integer = 010
	Private Const KSCAN_RET_TYPE_CODE_35 As Integer = 011
	Private Const KSCAN_RET_TYPE_PDF417 As Integer = 012
	Private Const KSCAN_RET_TYPE_MACRO_PDF417 As Integer = 013
	Private Const KSCAN_RET_TYPE_BOOKLAND As Integer = 014
	''' <summary>
	''' The numbering jumps from 14 to 18, so codes 15 to 17 have no named constant here.
	''' </summary>
	Private Const KSCAN_RET_TYPE_MACRO_PDF417_INC As Integer = 018
	Private Const KSCAN_RET_TYPE_MACRO_PDF417_ERROR As Integer = 019
	Private Const KSCAN_RET_TYPE_UNKNOWN As Integer = 020
	''' <summary>
	''' These status codes form a separate set from the type codes above, and 0 appears in both
	''' (NORMAL and EAN_13), so a caller must know which set a value belongs to. No status constant
	''' is defined for 1.
	''' </summary>
	Private Const KSCAN_RET_NORMAL As Integer = 0
	Private Const KSCAN_RET_USER_CANCEL As Integer = 2
	Private Const KSCAN_RET_TIMEOUT As Integer = 3
	Private Const KSCAN_RET_BAR_NOTFOUND As Integer = 4
	Private Const KSCAN_RET_NORMAL_SWEEP As Integer = 5
#Region "Windows Form-Designer generierter Code "
	''' <summary>
	''' This is the container that Dispose releases. It stays Nothing unless components are added to
	''' it.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	Private mnuMain As System.Windows.Forms.MainMenu
	Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
	Friend WithEvents txtHinweis As System.Windows.Forms.TextBox
	Friend WithEvents cmdInfo As System.Windows.Forms.Button
	Friend WithEvents mnuBack As System.Windows.Forms.MenuItem
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents txtEingKontrolle As System.Windows.Forms.TextBox
	Friend WithEvents cmdNachfolger As System.Windows.Forms.Button
	Friend WithEvents cmdKontrolle As System.Windows.Forms.Button
	Friend WithEvents cmdAlle As System.Windows.Forms.Button
	Friend WithEvents contMenu As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuauswaehlen As System.Windows.Forms.MenuItem
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents ContMenuExit As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
	Friend WithEvents cmdKomm As System.Windows.Forms.Button
	Friend WithEvents cmdCamera As System.Windows.Forms.Button
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
	Friend WithEvents txtTest As System.Windows.Forms.TextBox
	Friend WithEvents Timer2 As System.Windows.Forms.Timer
	Friend WithEvents prog_Einlesen As System.Windows.Forms.ProgressBar
	Friend WithEvents cmdErgebnis As System.Windows.Forms.Button
	Friend WithEvents chErledigt As System.Windows.Forms.CheckBox
	Friend WithEvents chGenehm As System.Windows.Forms.CheckBox
	Friend WithEvents lbKM As System.Windows.Forms.Label
	Friend WithEvents txtKM As System.Windows.Forms.TextBox
	Friend WithEvents txtBemerkung As System.Windows.Forms.TextBox
	Friend WithEvents lbZeit As System.Windows.Forms.Label
	Friend WithEvents txtZeit As System.Windows.Forms.TextBox
	Friend WithEvents panBezug As System.Windows.Forms.Panel
	Friend WithEvents opStandort As System.Windows.Forms.RadioButton
	Friend WithEvents opRaum As System.Windows.Forms.RadioButton
	Friend WithEvents opStation As System.Windows.Forms.RadioButton
	Friend WithEvents cboPausendauer As System.Windows.Forms.ComboBox
	Friend WithEvents lbPause As System.Windows.Forms.Label
	Friend WithEvents mnuBluetooth As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNeuEinlesen As System.Windows.Forms.MenuItem
	Friend WithEvents cboArbeitszeit As System.Windows.Forms.ComboBox
	''' <summary>
	''' The InputPanel comes from Microsoft.WindowsCE.Forms and represents the device's soft input
	''' panel.
	''' </summary>
	Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
	Friend WithEvents chEinschraenken As System.Windows.Forms.CheckBox
	Friend WithEvents lbVerfall As System.Windows.Forms.Label
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuWLAN As System.Windows.Forms.MenuItem
	Friend WithEvents btnArtikelText As System.Windows.Forms.Button
	Friend WithEvents chGesamtProjekt As System.Windows.Forms.CheckBox
	Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
	Friend WithEvents chDeaktivieren As System.Windows.Forms.CheckBox

	''' <summary>
	''' DebuggerNonUserCode makes the debugger step over this method by default.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The container is released only on an explicit dispose. On the finalizer path (disposing
		' False), managed objects may already be collected, so they are left alone.
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' The base call runs last, so the form's own resources are released after the contained
		' components.
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	''' Each Declare binds directly to the named export of KScanBar.dll, and the call fails at run
	''' time if the DLL or export cannot be found on the device.
	''' </summary>
	Private Declare Function KScanOpen Lib "KScanBar.dll" (ByVal CommNumber As Integer, ByVal CommDetect As Boolean, ByVal BaudRate As Integer, ByVal BaudDetect As Boolean, ByVal ExFlags As Integer) As Boolean
	Private Declare Function KScanClose Lib "KScanBar.dll" () As Boolean
	Private Declare Function KScanGetVersionInfo Lib "KScanBar.dll" () As String
	Private Declare Function KScanRead Lib "KScanBar.dll" () As Boolean
	Private Declare Function KScanReadCancel Lib "KScanBar.dll" () As Boolean
	Private Declare Function KScanGetLastErrorMsg Lib "KScanBar.dll" () As String
	''' <summary>
	''' The callback argument is passed as a raw IntPtr, so the marshaller does nothing to keep any
	''' delegate behind it alive.
	''' </summary>
	Private Declare Function SetReturn Lib "KScanBar.dll" (ByVal type As Integer, ByVal fnCallBack As IntPtr) As Object
	''' <summary>
	''' Both StringBuilder arguments are output buffers. Their capacity must be set before the call,
	''' because the native side writes into the existing buffer and cannot enlarge it.
	''' </summary>
	Private Declare Function KScanGetScanData Lib "KScanBar.dll" (ByVal szBarDate As System.Text.StringBuilder, ByVal szBarType As System.Text.StringBuilder) As Boolean
	Dim VerarbeitenIstAktiv As Boolean
	Dim MsgWnd As WinMsgWnd
	'-------------------------------------------------------------------------------
	'------------------------------------------------------------------------------
	'------------------------------------------------------------------------
	Dim start_IdRaum As String
	'-----------------------------------------------------------------------
	Dim ListeGEsperrt As Boolean
	Dim IDRaum As String
	Dim IdSchaedlingAufst_Kontr As String
	''' <summary>
	''' The Alias points the declaration at the PlaySoundW export of Coredll, the wide-character
	''' entry point.
	''' </summary>
	Declare Function PlaySound Lib "Coredll" Alias "PlaySoundW" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Long
	'------------------------------------------------------------------------
	Dim IDGebaeude As String
	Dim SWelcheKette As String
	Dim sTextNachkontrolle As String
	Dim AnzScan As Integer
	Dim KeinKeyUpN As Boolean
	''' <summary>
	''' hWND is passed as IntPtr so that a window handle keeps its native pointer width.
	''' </summary>
	Declare Function ShowWindow Lib "Coredll" (ByVal hWND As IntPtr, ByVal nCmdShow As Integer) As Boolean
	Dim Vorgaengermerken As String
	Dim GotFocusLaeuft As Boolean
	Public ISTEinzAuftrag As Boolean
	Dim sMengeMerken As String
	Dim MengeNichtMerken As Boolean
	''' <summary>
	''' The type is Double rather than a string like sMengeMerken, so this value can take part in
	''' arithmetic without parsing.
	''' </summary>
	Dim VorgMengeFuerKey As Double

	'*****Nautiz****
	Dim WithEvents timerScanpiep As System.Windows.Forms.Timer
	''' <summary>
	''' WM_USER (&amp;H400, decimal 1024) is the lowest message number that Windows reserves for
	''' private window messages.
	''' </summary>
	Private Const WM_USER As Integer = &H400
	''' <summary>
	''' The sum is 1024 + 1000 = 2024, a private message number that lies inside the WM_USER range.
	''' </summary>
	Private Const WM_BAR_DECODED_DATA As Integer = (WM_USER + 1000)

#End Region

End Class
