' Shows a clock form that refreshes the date and time on a timer and reports the battery level
' when it loads. On load it rejects a device clock earlier than a fixed reference date by
' disabling OK, then logs the load through clsSchreiben. OK sets UhrzeitOK, copies an update
' executable into place, derives the screen scale factors AufloesungHoehe and AufloesungBreite,
' logs the start and closes. Button1 clears UhrzeitOK, logs an abort and closes. DeaktIstAktiv is
' raised around message boxes and the network copy.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Globalization

Public Class frmUhrzeit

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Both boxes are rewritten on every tick from the current clock, with HH giving 24-hour
        ' time.
        txtDatum.Text = Format(Now(), "dd.MM.yyyy")
        txtUhrzeit.Text = Format(Now(), "HH:mm:ss")

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim frmS As frmStart = New frmStart

        ' UhrzeitOK is set before the copy and scaling steps, so it stays True whatever they do.
        UhrzeitOK = True


        Dim doubleAufHoehe As Double = 1.0
        Dim doubleHoehe As Double = 1.0
        Dim doubleAufBreite As Double = 1.0
        Dim doubleBreite As Double = 1.0
        Dim stringInputH As String
        Dim stringInputB As String
        Dim rectScreen As System.Drawing.Rectangle

        Try
            ' Copying with overwrite True replaces an older executable, and a missing source or a
            ' failed copy only shows a message before the OK steps continue.
            If System.IO.File.Exists(".\DRAVATRO_ERG\Updates\Scan_Komm.exe") Then
                System.IO.File.Copy("DRAVATRO_ERG\Updates\Scan_Komm.exe", "DRAVATRO_ERG\DRAVATRO\Scan_Komm.exe", True)

            Else
                MsgBox("Datei nucht gefunden")

            End If
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try

        rectScreen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        stringInputH = CStr(rectScreen.Height)
        ' Both factors come from the screen: the height from its height, the width from its width.
        ScreenHoehe = CInt(stringInputH)
        stringInputB = CStr(rectScreen.Width)

        If IsNumeric(stringInputH) Then
            doubleHoehe = CDbl(stringInputH)
            ' Height relative to 320, for example 640 gives 2.0 and 320 gives 1.0.
            doubleAufHoehe = doubleHoehe / 320
        Else
            doubleAufHoehe = 0
        End If

        ' A ratio of 0 falls back to fixed values. Since the height string always comes from an
        ' integer, that happens only for a zero height, which yields 1.
        If doubleAufHoehe = 0 Then

            If stringInputH = "640" Then
                AufloesungHoehe = 2
            Else
                AufloesungHoehe = 1
            End If

        Else
            AufloesungHoehe = doubleAufHoehe

        End If

        If IsNumeric(stringInputB) Then
            doubleBreite = CDbl(stringInputB)
            ' Width relative to 240, for example 480 gives 2.0 and 240 gives 1.0.
            doubleAufBreite = doubleBreite / 240
        Else
            doubleAufBreite = 0
        End If

        If doubleAufBreite = 0 Then
            If stringInputB = "480" Then
                AufloesungBreite = 2
            Else
                AufloesungBreite = 1
            End If

        Else
            ' Non-integer ratios are kept as they are, for example a width of 360 gives 1.5.
            AufloesungBreite = doubleAufBreite

        End If

        ' Errors while logging are swallowed, so a logging failure never keeps the form from
        ' closing.
        Try
            Dim CSchreibenDat As New clsSchreiben
            CSchreibenDat.DS_SchreibenProtokoll("", "Datum")
            CSchreibenDat.DS_SchreibenProtokoll("Programm wurde gestartet", "Datum")
            CSchreibenDat.DS_SchreibenProtokoll("Datum: " + Format(Now(), "dd.MM.yyyy"), "Datum")
            CSchreibenDat.DS_SchreibenProtokoll("Uhrzeit: " + Format(Now(), "HH:mm:ss"), "Datum")
            CSchreibenDat.DS_SchreibenProtokoll("Batterie: " + txtBatterie.Text, "Datum")
            CSchreibenDat = Nothing
        Catch exc As Exception
        End Try

        frmS = Nothing

        Me.Close()

    End Sub

    Private Sub Kopiertest()

        Dim CSchreibenDat As New clsSchreiben
        Dim DateiPfad As String

        ' The file path is taken from clsSchreiben, and copying without overwrite fails when the
        ' target already exists, which the catch reports.
        DateiPfad = CSchreibenDat.HeutigeDAteiSuchen()

        DeaktIstAktiv = True
        Try
            System.IO.File.Copy(DateiPfad, "\\fileserver.example\VCN\test.txt")

        Catch exc As Exception
            MsgBox(exc.Message)
        End Try
        ' The catch does not rethrow, so the flag is reset even after a failed copy.
        DeaktIstAktiv = False

        CSchreibenDat = Nothing

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim CScheib As clsSchreiben

        ' Clearing the flag first marks the run as aborted, even if the logging below fails.
        UhrzeitOK = False
        Try
            CScheib = New clsSchreiben

            CScheib.DS_SchreibenProtokoll("", "Datum")
            CScheib.DS_SchreibenProtokoll("Programm wurde abgebrochen", "Datum")
            CScheib.DS_SchreibenProtokoll("Datum: " + Format(Now(), "dd.MM.yyyy"), "Datum")
            CScheib.DS_SchreibenProtokoll("Uhrzeit: " + Format(Now(), "HH:mm:ss"), "Datum")
            CScheib.DS_SchreibenProtokoll("Batterie: " + txtBatterie.Text, "Datum")

            CScheib = Nothing

        Catch exc As Exception
        End Try

        ' DeaktIstAktiv is left True when the form closes here, unlike on load, where it is reset.
        DeaktIstAktiv = True
        Me.Close()

    End Sub


    Private Sub frmUhrzeit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cultureInfo_ATUK As CultureInfo = New CultureInfo("de-DE")
        ' Formatting the parsed date gives its dd.MM.yyyy text, which the check below parses back
        ' with the same de-DE culture.
        Dim strTestdatum As Object = Format(DateTime.Parse("01.01.2015", cultureInfo_ATUK), "dd.MM.yyyy")
        lbVersion.Text = "Version: " & "1.95".ToString() & " (Build: 104)"

        DeaktIstAktiv = True
        ' A negative day difference means the clock is earlier than the reference date. OK is then
        ' disabled, which leaves Button1 as the way out.
        If DateDiff(DateInterval.Day, DateTime.Parse(CStr(strTestdatum), cultureInfo_ATUK), Now()) < 0 Then
            MsgBox("Das Datum stimmt nicht. Bitte stellen Sie das Datum ein.", MsgBoxStyle.Critical)
            cmdOK.Enabled = False

        End If
        DeaktIstAktiv = False

        Try
            ' Battery errors are ignored, leaving txtBatterie with its previous text for the log
            ' lines below.
            Call Battery()
        Catch exc As Exception
        End Try

        Try
            Dim CScheibDat As New clsSchreiben

            CScheibDat.DS_SchreibenProtokoll("", "Datum")
            CScheibDat.DS_SchreibenProtokoll("Laden beendet.", "Datum")
            CScheibDat.DS_SchreibenProtokoll("Datum: " + Format(Now(), "dd.MM.yyyy"), "Datum")
            CScheibDat.DS_SchreibenProtokoll("Uhrzeit: " + Format(Now(), "HH:mm:ss"), "Datum")
            CScheibDat.DS_SchreibenProtokoll("Batterie: " + txtBatterie.Text, "Datum")

            CScheibDat = Nothing
        Catch exc As Exception
        End Try

        cultureInfo_ATUK = Nothing

    End Sub

    ''' <summary>
    ''' The power-status class is passed by value as a reference type, so the native call fills its
    ''' fields. fUpdate False allows cached values.
    ''' </summary>
    Private Declare Function GetSystemPowerStatusEx Lib "coredll" _
        Alias "GetSystemPowerStatusEx" (ByVal lpSystemPowerStatus _
    As SYSTEM_POWER_STATUS_EX, ByVal fUpdate As Boolean) As UInteger

    Private Declare Function GetSystemPowerStatusEx2 Lib "coredll" _
        Alias "GetSystemPowerStatusEx2" (ByVal lpSystemPowerStatus _
    As SYSTEM_POWER_STATUS_EX2, ByVal dwLen As UInt32, ByVal fUpdate _
    As Boolean) As UInt32

    ''' <summary>
    ''' Field order and sizes follow the native structure, with Reserved bytes as padding, so
    ''' reordering or retyping a field shifts every later value.
    ''' </summary>
    Public Class SYSTEM_POWER_STATUS_EX2
        Public ACLineStatus As Byte
        Public BatteryFlag As Byte
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As Int32
        Public BatteryFullLifeTime As Int32
        Public Reserved2 As Byte
        Public BackupBatteryFlag As Byte
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        Public BackupBatteryLifeTime As Int32
        Public BackupBatteryFullLifeTime As Int32
        Public BatteryVoltage As Int32
        Public BatteryCurrent As Int32
        Public BatteryAverageCurrent As Int32
        Public BatteryAverageInterval As Int32
        Public BatterymAHourConsumed As Int32
        Public BatteryTemperature As Int32
        Public BackupBatteryVoltage As Int32
        Public BatteryChemistry As Byte
    End Class

    Public Class SYSTEM_POWER_STATUS_EX
        Public ACLineStatus As Byte
        Public BatteryFlag As Byte
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As Int32
        Public BatteryFullLifeTime As Int32
        Public Reserved2 As Byte
        Public BackupBatteryFlag As Byte
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        Public BackupBatteryLifeTime As Int32
        Public BackupBatteryFullLifeTime As Int32
    End Class

    Private Sub Battery()

        Dim PowerStatus As New SYSTEM_POWER_STATUS_EX
        Dim PowerStatus2 As New SYSTEM_POWER_STATUS_EX2

        ' Only a return value of 1 counts as success. On any other value the battery box is not
        ' changed.
        If System.Convert.ToInt32(GetSystemPowerStatusEx(PowerStatus, _
        False)) = 1 Then

            ' Shows the percentage byte with a percent sign, for example 85 becomes "85%".
            txtBatterie.Text = String.Format("{0}%", _
            PowerStatus.BatteryLifePercent)

        End If

        PowerStatus = Nothing
        PowerStatus2 = Nothing

    End Sub

    Private Sub lbVersion_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVersion.ParentChanged

    End Sub
End Class
