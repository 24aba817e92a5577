Option Strict Off
Option Explicit On 

Public Class Einschränkungen

    Dim IDateiEinschr As Long
    
    ''' <summary>
    ''' Clearing the stored IDs first means closing without Weiter, or with nothing ticked, leaves
    ''' an empty string.
    ''' </summary>
    Private Sub frmEinschraenken_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Einschraenk_IdZielort = ""
        ListeSchaedlingEinsch()
        CheckboxesFuellen()
        
    End Sub 'frmEinschraenken_Load
    Private Sub ListeSchaedlingEinsch()

        Dim Zeile As String
        Dim c As String
        Dim sWert(3) As Object

        ' Each line holds four tab-separated fields: ID, name, UVReihenfolge, Reihenfolge. A line
        ' with fewer fields, or a non-numeric order field, raises an error.
        c = SDatenpfad & "\WM_Schaedling.txt"
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim oRead As System.IO.StreamReader
        oRead = New System.IO.StreamReader(c, System.Text.Encoding.Default)
        IDateiEinschr = 0
        Do
            Zeile = oRead.ReadLine()
            If IsNothing(Zeile) = True Then
                Exit Do
            End If
            sWert = Split(Zeile, Chr(9))
            If IDateiEinschr = 0 Then
                ' The first line resets the array, so each load replaces the entries from the
                ' previous one.
                ReDim StSchaedlinge_Einschr(IDateiEinschr)
            Else
                ReDim Preserve StSchaedlinge_Einschr(IDateiEinschr)
            End If
            'zur Struktur
            With StSchaedlinge_Einschr(IDateiEinschr)
                .idZielorg = CStr(sWert(0)) 'Identifikationsnummer Zielorganismus
                .ZielorgBez = CStr(sWert(1)) 'Bezeichnung Zielorganismus
                .UVReihenfolge = CInt(sWert(2))
                .Reihenfolge = CInt(sWert(3))
            End With
            ' AktIndex keeps the entry's row position in the file.
            StSchaedlinge_Einschr(IDateiEinschr).AktIndex = IDateiEinschr
            IDateiEinschr = IDateiEinschr + 1
        Loop
        oRead.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Slot i shows the entry whose Reihenfolge is i + 1. Entries with order 10 or higher never
    ''' appear.
    ''' </summary>
    Private Sub CheckboxesFuellen()
        'hier checkboxen mit schaedlingen füllen (maximal 9)
        Dim i As Integer
        Dim id As String
        Dim sBez As String
        Dim Ctrl As CheckBox

        id = ""
        id = ""
        sBez = ""
        For i = 0 To 8
            ' The checkboxes are numbered from 1, the slots from 0.
            Ctrl = sSteuermelement(i + 1)
            id = "0"
            sBez = ""
            NaechstenEintragFinden(i, id, sBez)
            ' With no entry for this order value, the box is hidden and unchecked, so Weiter never
            ' adds it.
            If id = "0" Then
                Ctrl.CheckState = CheckState.Unchecked
                Ctrl.Visible = False
            Else
                Ctrl.Text = sBez
                Ctrl.Tag = id
                Ctrl.CheckState = CheckState.Unchecked
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only 1 to 9 map to a checkbox; any other index returns Nothing.
    ''' </summary>
    Private Function sSteuermelement(ByVal index As Integer) As CheckBox
        Dim Strg As CheckBox
        If index = 1 Then
            Strg = Me.chZielorg1
        ElseIf index = 2 Then
            Strg = Me.chZielorg2
        ElseIf index = 3 Then
            Strg = Me.chZielorg3
        ElseIf index = 4 Then
            Strg = Me.chZielorg4
        ElseIf index = 5 Then
            Strg = Me.chZielorg5
        ElseIf index = 6 Then
            Strg = Me.chZielorg6
        ElseIf index = 7 Then
            Strg = Me.chZielorg7
        ElseIf index = 8 Then
            Strg = Me.chZielorg8
        ElseIf index = 9 Then
            Strg = Me.chZielorg9
        End If
        sSteuermelement = Strg
    End Function

    ''' <summary>
    ''' The first entry with a matching Reihenfolge wins, and later duplicates are ignored. With no
    ''' match, the ID stays "0".
    ''' </summary>
    Private Sub NaechstenEintragFinden(ByVal ivorgaenger As Integer, ByRef idZielorg As String, ByRef sBez As String)
        Dim i As Integer

        i = 0
        idZielorg = "0"
        sBez = ""
        Do While i <> UBound(StSchaedlinge_Einschr) + 1
            ' Slot 0 looks for order 1, the same as ivorgaenger + 1.
            If ivorgaenger = 0 Then 'den ersten nehmen
                If StSchaedlinge_Einschr(i).Reihenfolge = 1 Then
                    idZielorg = StSchaedlinge_Einschr(i).idZielorg
                    sBez = StSchaedlinge_Einschr(i).ZielorgBez
                    Exit Do
                End If
            Else
                If (ivorgaenger + 1) = StSchaedlinge_Einschr(i).Reihenfolge Then
                    If i <> UBound(StSchaedlinge_Einschr) + 1 Then
                        idZielorg = StSchaedlinge_Einschr(i).idZielorg
                        sBez = StSchaedlinge_Einschr(i).ZielorgBez
                    End If
                    Exit Do
                End If
            End If
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Each ticked ID is wrapped in #, in slot order. For example, IDs 12 and 7 give "#12##7#".
    ''' </summary>
    Private Sub cmdweiter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdweiter.Click
        If Me.chZielorg1.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg1.Tag & "#"
        End If

        If Me.chZielorg2.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg2.Tag & "#"
        End If

        If Me.chZielorg3.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg3.Tag & "#"
        End If

        If Me.chZielorg4.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg4.Tag & "#"
        End If

        If Me.chZielorg5.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg5.Tag & "#"
        End If

        If Me.chZielorg6.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg6.Tag & "#"
        End If

        If Me.chZielorg7.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg7.Tag & "#"
        End If

        If Me.chZielorg8.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg8.Tag & "#"
        End If

        If Me.chZielorg9.CheckState = CheckState.Checked Then
            Einschraenk_IdZielort = Einschraenk_IdZielort & "#" & chZielorg9.Tag & "#"
        End If
        Me.Close()

    End Sub

    Private Sub btnAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbbrechen.Click
        Einschraenk_IdZielort = ""
        Me.Close()
    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus

    End Sub
End Class
