' Manages a settings form whose first tab holds eleven checkboxes (ch1 to ch11) stacked in rows at
' istart + n * iAbstand, and whose other tabs hold option checkboxes, radio buttons and two
' directory pickers. The up and down buttons reorder the rows by swapping Top values with a
' neighbour, and txtCont records which row is selected. On closing, the row order is read back by
' scanning Top positions into the shared mdVariable arrays, the other controls go into
' STEinstellungen, and clsEinstellungen persists both. On load, EinstellungenEinlesen does the
' reverse and uses the WirdGEladen flag to silence side effects in handlers such as chBarTest's.
' Toggling chAufst_Kontr switches between two stored row orders and re-lays out the rows.
Imports System.ComponentModel
Public Class frmEinstKontrolle

    ''' <summary>
    ''' True only while EinstellungenEinlesen does a full load (False argument).
    ''' chBarTest_CheckStateChanged reads it so that restoring saved states does not trigger its
    ''' message and its change to ch9.
    ''' </summary>
    Dim WirdGEladen As Boolean
    ''' <summary>
    ''' Top of the first row. EinstellungenEinlesen overwrites this default from the screen height.
    ''' cmdAuf_Click compares against it to stop at the top row, and the closing scan starts from
    ''' it.
    ''' </summary>
    Dim istart As Integer = 28
    ''' <summary>
    ''' Vertical step between adjacent rows. Row n sits at istart + n * iAbstand, so every move and
    ''' every scan works in multiples of this value.
    ''' </summary>
    Dim iAbstand As Integer = 20
    ''' <summary>
    ''' Moves the checkbox named in txtCont up one row by swapping its Top with whatever control
    ''' sits exactly one step above. For example, with istart 25 and iAbstand 20, a box at Top 65
    ''' looks for a control at 45; that control moves to 65 and the selected box moves to 45. If no
    ''' control's Name matches txtCont, iTop stays 0 and the search looks for Top = -iAbstand, which
    ''' normally finds nothing.
    ''' </summary>
    Private Sub cmdAuf_Click(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles cmdAuf.Click
        Dim ctlActiv As Control
        Dim conCTL As System.Windows.Forms.Control.ControlCollection
        Dim iTop As Integer
        Dim iNeu, iAkt As Integer

        ' Only controls placed directly on the first tab page take part in the swap; the neighbour
        ' search does not check that the control is a checkbox.
        conCTL = TabControl1.TabPages.Item(0).Controls

        ' Fallback so ctlActiv is never Nothing; it has an effect only if the search below finds
        ' no match, and then iTop is still 0.
        ctlActiv = Me.ch1
        For Each ctl As Control In conCTL
            If ctl.Name = txtCont.Text Then
                ctlActiv = ctl
                iTop = ctlActiv.Top
                Exit For
            End If
        Next
        ' A box already on the first row cannot move up. Any other Top value starts a search for a
        ' control exactly one step higher.
        If iTop <> (istart) Then
            iAkt = iTop - iAbstand
            For Each ctl As Control In conCTL
                If ctl.Top = iAkt Then
                    ctlActiv.Top = iAkt
                    ctlActiv.Focus()
                    ' The neighbour takes the old position, so both rows stay occupied and no two
                    ' controls share a Top. Exit For stops after one swap even if several controls
                    ' share that Top.
                    ctl.Top = iTop
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirror of cmdAuf_Click: swaps the selected box with the control one step below. The literal
    ''' 225 is the only bottom limit in this method, but nothing moves anyway when no control sits
    ''' exactly at iTop + iAbstand.
    ''' </summary>
    Private Sub cmdAb_Click(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles cmdAb.Click
        Dim ctlActiv As Control
        Dim conCTL As System.Windows.Forms.Control.ControlCollection
        Dim iTop As Integer
        Dim iNeu, iAkt As Integer

        conCTL = TabControl1.TabPages.Item(0).Controls
        ctlActiv = Me.ch1
        For Each ctl As Control In conCTL
            If ctl.Name = txtCont.Text Then
                ctlActiv = ctl
                iTop = ctlActiv.Top
                Exit For
            End If
        Next
        If iTop <> 225 Then
            iAkt = iTop + iAbstand
            For Each ctl As Control In conCTL
                If ctl.Top = iAkt Then
                    ctlActiv.Top = iAkt
                    ctlActiv.Focus()
                    ctl.Top = iTop
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each CheckStateChanged and GotFocus handler writes its box's name into txtCont, so clicking
    ''' or tabbing onto a row selects it for the up and down buttons. For ch1, when
    ''' ReihenfolgeKontrolle is False, the box is forced back to checked. That raises this event
    ''' once more, but it then ends because the box is checked.
    ''' </summary>
    Private Sub ch1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch1.CheckStateChanged
        txtCont.Text = "ch1"
        If mdVariable.ReihenfolgeKontrolle = False Then
            If ch1.Checked = False Then
                ch1.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus alone also selects the row, so keyboard navigation works with the up and down buttons
    ''' without changing the check state.
    ''' </summary>
    Private Sub ch1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch1.GotFocus
        txtCont.Text = "ch1"
    End Sub

    Private Sub ch2_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch2.CheckStateChanged
        txtCont.Text = "ch2"
    End Sub

    Private Sub ch2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch2.GotFocus
        txtCont.Text = "ch2"
    End Sub

    Private Sub ch3_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch3.CheckStateChanged
        txtCont.Text = "ch3"
    End Sub

    Private Sub ch3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch3.GotFocus
        txtCont.Text = "ch3"
    End Sub

    Private Sub ch4_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch4.CheckStateChanged
        txtCont.Text = "ch4"
    End Sub

    Private Sub ch4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch4.GotFocus
        txtCont.Text = "ch4"
    End Sub

    ''' <summary>
    ''' ch5 is pinned by mode: always checked while ReihenfolgeKontrolle is True, always unchecked
    ''' while it is False. Each forced change re-enters this handler once and then stops, because
    ''' the state already matches.
    ''' </summary>
    Private Sub ch5_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch5.CheckStateChanged
        txtCont.Text = "ch5"
        If mdVariable.ReihenfolgeKontrolle Then
            If ch5.CheckState = CheckState.Unchecked Then
                ch5.CheckState = CheckState.Checked
            End If
        Else
            If ch5.CheckState = CheckState.Checked Then
                ch5.CheckState = CheckState.Unchecked
            End If
        End If
    End Sub

    Private Sub ch5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch5.GotFocus

        txtCont.Text = "ch5"
    End Sub

    ''' <summary>
    ''' ch6 can never stay unchecked in either mode. Unchecking it immediately re-checks it, which
    ''' re-enters this handler once.
    ''' </summary>
    Private Sub ch6_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch6.CheckStateChanged
        txtCont.Text = "ch6"
        If ch6.CheckState = CheckState.Unchecked Then
            ch6.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub ch6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch6.GotFocus
        txtCont.Text = "ch6"
    End Sub

    Private Sub ch7_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch7.CheckStateChanged
        txtCont.Text = "ch7"
    End Sub

    Private Sub ch7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch7.GotFocus
        txtCont.Text = "ch7"
    End Sub

    Private Sub ch8_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch8.CheckStateChanged
        txtCont.Text = "ch8"
    End Sub

    Private Sub ch8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch8.GotFocus
        txtCont.Text = "ch8"
    End Sub

    ''' <summary>
    ''' Same rule as ch1: when ReihenfolgeKontrolle is False, ch9 is forced to stay checked.
    ''' </summary>
    Private Sub ch9_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch9.CheckStateChanged
        txtCont.Text = "ch9"
        If mdVariable.ReihenfolgeKontrolle = False Then
            If ch9.Checked = False Then
                ch9.Checked = True
            End If
        End If
    End Sub

    Private Sub ch9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch9.GotFocus
        txtCont.Text = "ch9"
    End Sub

    ''' <summary>
    ''' Saves everything when the form closes, in this order: row order, then option states, then
    ''' the path settings and a version write. The row order and STEinstellungen are stored before
    ''' the path check, so they are saved even when closing is cancelled because a directory is
    ''' missing. Any runtime error jumps to fehler, which shows the message and lets the form close
    ''' without the remaining steps.
    ''' </summary>
    Private Sub frmEinstKontrolle_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        On Error GoTo fehler

        Dim ctlActiv As Control
        Dim ctlTemp As Control
        Dim conCTL As System.Windows.Forms.Control.ControlCollection
        Dim iTop As Integer
        Dim iNeu, iAkt As Integer
        Dim ctl As CheckBox

        ' The scan walks the rows top-down: row iAkt is expected at istart + iAkt * iAbstand. For
        ' example, with istart 33 and iAbstand 26, row 3 is matched at Top 111.
        iTop = istart
        iAkt = 0
        conCTL = TabControl1.TabPages.Item(0).Controls
        ctlActiv = Me.ch1
        Dim myEinstellungen As New clsEinstellungen
        Dim mySchreiben As New clsSchreiben
        ' Unchecked chAufst_Kontr stores the order in KontrolleintraegeKontrolle and sets
        ' ReihenfolgeKontrolle True. Checked stores it in KontrolleintraegeAufstellen_Kontrolle
        ' and sets the flag False. In both cases Kontrolleintraege gets the same data as the
        ' current working copy.
        If chAufst_Kontr.Checked = False Then
            ' Eleven rows, indices 0 to 10. The array index equals the row number, so the saved
            ' order is implied by the index as well as by KontrReihenfolge.
            Do While Not iAkt = 11
                For Each ctlTemp In conCTL
                    If TypeOf (ctlTemp) Is CheckBox Then
                        ' Only an exact Top match counts. If no checkbox sits at a row's position,
                        ' that index keeps whatever the arrays held before, and the flag is not
                        ' touched for that row.
                        If ctlTemp.Top = iTop Then
                            ctl = ctlTemp
                            mdVariable.KontrolleintraegeKontrolle(iAkt).KontrReihenfolge = iAkt
                            ' CInt of CheckState gives 0, 1 or 2. CBool turns 0 into False, and
                            ' both Checked (1) and Indeterminate (2) into True.
                            mdVariable.KontrolleintraegeKontrolle(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.KontrolleintraegeKontrolle(iAkt).sBezeichnung = ctl.Text
                            mdVariable.KontrolleintraegeKontrolle(iAkt).sName = ctl.Name
                            mdVariable.Kontrolleintraege(iAkt).KontrReihenfolge = iAkt
                            mdVariable.Kontrolleintraege(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.Kontrolleintraege(iAkt).sBezeichnung = ctl.Text
                            mdVariable.Kontrolleintraege(iAkt).sName = ctl.Name
                            mdVariable.ReihenfolgeKontrolle = True
                            Exit For
                        End If
                    End If
                Next
                iAkt = iAkt + 1
                iTop = iTop + iAbstand
            Loop
        Else
            Do While Not iAkt = 11
                For Each ctlTemp In conCTL
                    If TypeOf (ctlTemp) Is CheckBox Then
                        If ctlTemp.Top = iTop Then
                            ctl = ctlTemp
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrReihenfolge = iAkt
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sBezeichnung = ctl.Text
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sName = ctl.Name

                            mdVariable.Kontrolleintraege(iAkt).KontrReihenfolge = iAkt
                            mdVariable.Kontrolleintraege(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.Kontrolleintraege(iAkt).sBezeichnung = ctl.Text
                            mdVariable.Kontrolleintraege(iAkt).sName = ctl.Name
                            mdVariable.ReihenfolgeKontrolle = False
                            Exit For
                        End If
                    End If
                Next
                iAkt = iAkt + 1
                iTop = iTop + iAbstand
            Loop
        End If
        ' Persists the order arrays just filled, before STEinstellungen is rebuilt below.
        myEinstellungen.KontrollreihenfolgeSchreiben()

        ' ReDim without Preserve discards the old contents and leaves 28 empty entries (0 to 27).
        ' Every index is then filled below, so any entry missed here would be saved empty.
        ReDim mdVariable.STEinstellungen(27)

        mdVariable.STEinstellungen(0).sNameSteuerelement = "chRaumKontrolle"
        ' Each entry pairs a control name with its tab page index. On load, SteuerelementSuchen
        ' uses exactly this pair to find the control again, so a name or page change must be made
        ' in both places.
        mdVariable.STEinstellungen(0).chStatus = chRaumKontrolle.CheckState
        mdVariable.STEinstellungen(0).iTabPageIndex = 2

        mdVariable.STEinstellungen(1).sNameSteuerelement = "chEbeneKontrolle"
        mdVariable.STEinstellungen(1).chStatus = chEbeneKontrolle.CheckState
        mdVariable.STEinstellungen(1).iTabPageIndex = 2

        mdVariable.STEinstellungen(2).sNameSteuerelement = "chGebaeudeKontrolle"
        mdVariable.STEinstellungen(2).chStatus = chGebaeudeKontrolle.CheckState
        mdVariable.STEinstellungen(2).iTabPageIndex = 2

        mdVariable.STEinstellungen(3).sNameSteuerelement = "chStandortKontrolle"
        mdVariable.STEinstellungen(3).chStatus = chStandortKontrolle.CheckState
        mdVariable.STEinstellungen(3).iTabPageIndex = 2

        mdVariable.STEinstellungen(4).sNameSteuerelement = "chKoeder"
        mdVariable.STEinstellungen(4).chStatus = chKoeder.CheckState
        mdVariable.STEinstellungen(4).iTabPageIndex = 1

        mdVariable.STEinstellungen(5).sNameSteuerelement = "chFalle"
        mdVariable.STEinstellungen(5).chStatus = chFalle.CheckState
        mdVariable.STEinstellungen(5).iTabPageIndex = 1

        mdVariable.STEinstellungen(6).sNameSteuerelement = "chKoederVerfall"
        mdVariable.STEinstellungen(6).chStatus = chKoederVerfall.CheckState
        mdVariable.STEinstellungen(6).iTabPageIndex = 2

        mdVariable.STEinstellungen(7).sNameSteuerelement = "chFalleVerfall"
        mdVariable.STEinstellungen(7).chStatus = chFalleVerfall.CheckState
        mdVariable.STEinstellungen(7).iTabPageIndex = 2

        mdVariable.STEinstellungen(8).sNameSteuerelement = "chBarTest"
        mdVariable.STEinstellungen(8).chStatus = chBarTest.CheckState
        mdVariable.STEinstellungen(8).iTabPageIndex = 2

        mdVariable.STEinstellungen(9).sNameSteuerelement = "chUVKW"
        mdVariable.STEinstellungen(9).chStatus = chUVKW.CheckState
        mdVariable.STEinstellungen(9).iTabPageIndex = 1

        mdVariable.STEinstellungen(10).sNameSteuerelement = "chUVFW"
        mdVariable.STEinstellungen(10).chStatus = chUVFW.CheckState
        mdVariable.STEinstellungen(10).iTabPageIndex = 1

        mdVariable.STEinstellungen(11).sNameSteuerelement = "chUVFS"
        mdVariable.STEinstellungen(11).chStatus = chUVFS.CheckState
        mdVariable.STEinstellungen(11).iTabPageIndex = 1

        mdVariable.STEinstellungen(12).sNameSteuerelement = "chBemerkung"
        mdVariable.STEinstellungen(12).chStatus = chBemerkung.CheckState
        mdVariable.STEinstellungen(12).iTabPageIndex = 1

        mdVariable.STEinstellungen(13).sNameSteuerelement = "chNummern"
        mdVariable.STEinstellungen(13).chStatus = chNummern.CheckState
        mdVariable.STEinstellungen(13).iTabPageIndex = 5

        mdVariable.STEinstellungen(14).sNameSteuerelement = "chNumSchaedling"
        mdVariable.STEinstellungen(14).chStatus = chNumSchaedling.CheckState
        mdVariable.STEinstellungen(14).iTabPageIndex = 5

        mdVariable.STEinstellungen(15).sNameSteuerelement = "opStandort"
        ' Encodes the radio group as a number: opStandort gives 0, opGebaeude gives 1, anything
        ' else gives 2. On load, 2 restores opEbene. Entries 15 and 18 use iStatus instead of
        ' chStatus.
        If opStandort.Checked = True Then
            mdVariable.STEinstellungen(15).iStatus = 0
        Else
            If opGebaeude.Checked = True Then
                mdVariable.STEinstellungen(15).iStatus = 1
            Else
                mdVariable.STEinstellungen(15).iStatus = 2
            End If
        End If
        mdVariable.STEinstellungen(15).iTabPageIndex = 5

        mdVariable.STEinstellungen(18).sNameSteuerelement = "opStandard"
        ' opStandardKWNein is stored as 1 and opStandardKWJa (any other case) as 0. On load, the
        ' same mapping is reversed at index 18.
        If opStandardKWNein.Checked = True Then
            mdVariable.STEinstellungen(18).iStatus = 1
        Else
            mdVariable.STEinstellungen(18).iStatus = 0
        End If
        mdVariable.STEinstellungen(18).iTabPageIndex = 6

        mdVariable.STEinstellungen(16).sNameSteuerelement = "chMaengel"
        mdVariable.STEinstellungen(16).chStatus = chMaengel.CheckState
        mdVariable.STEinstellungen(16).iTabPageIndex = 6

        mdVariable.STEinstellungen(17).sNameSteuerelement = "chKM"
        mdVariable.STEinstellungen(17).chStatus = chKM.CheckState
        mdVariable.STEinstellungen(17).iTabPageIndex = 6

        mdVariable.STEinstellungen(19).sNameSteuerelement = "chReihenfolgezwang"
        mdVariable.STEinstellungen(19).chStatus = chReihenfolgezwang.CheckState
        mdVariable.STEinstellungen(19).iTabPageIndex = 6

        mdVariable.STEinstellungen(20).sNameSteuerelement = "chBedarfKoeder"
        mdVariable.STEinstellungen(20).chStatus = chBedarfKoeder.CheckState
        mdVariable.STEinstellungen(20).iTabPageIndex = 6

        mdVariable.STEinstellungen(21).sNameSteuerelement = "chCharge"
        mdVariable.STEinstellungen(21).chStatus = chCharge.CheckState
        mdVariable.STEinstellungen(21).iTabPageIndex = 6

        mdVariable.STEinstellungen(22).sNameSteuerelement = "chAufst_Kontr"
        mdVariable.STEinstellungen(22).chStatus = chAufst_Kontr.CheckState
        mdVariable.STEinstellungen(22).iTabPageIndex = 2

        mdVariable.STEinstellungen(23).sNameSteuerelement = "chListeAusblenden"
        mdVariable.STEinstellungen(23).chStatus = chListeAusblenden.CheckState
        mdVariable.STEinstellungen(23).iTabPageIndex = 7

        mdVariable.STEinstellungen(24).sNameSteuerelement = "ckBefallKoederwechsel"
        mdVariable.STEinstellungen(24).chStatus = ckBefallKoederwechsel.CheckState
        mdVariable.STEinstellungen(24).iTabPageIndex = 7

        mdVariable.STEinstellungen(25).sNameSteuerelement = "chKeineDoppeltMeldung"
        mdVariable.STEinstellungen(25).chStatus = chKeineDoppeltMeldung.CheckState
        mdVariable.STEinstellungen(25).iTabPageIndex = 7

        ' For entries 26 and 27 the page index is set before the name; the order of the three
        ' assignments does not matter.
        mdVariable.STEinstellungen(26).iTabPageIndex = 2
        mdVariable.STEinstellungen(26).sNameSteuerelement = "chFertig"
        mdVariable.STEinstellungen(26).chStatus = chFertig.CheckState
        mdVariable.STEinstellungen(27).iTabPageIndex = 7
        mdVariable.STEinstellungen(27).sNameSteuerelement = "chFangAusblenden"
        mdVariable.STEinstellungen(27).chStatus = chFangAusblenden.CheckState
        ' Writes the STEinstellungen array just rebuilt.
        myEinstellungen.SonstigeEinstellungenSPeichern()
        ' An empty field becomes 30 so the CInt below receives a number. A digit string beyond
        ' Integer range still makes CInt raise, which lands in fehler.
        If txtLoeschen.Text = "" Then txtLoeschen.Text = "30"
        ' Setting e.Cancel keeps the form open so the user can correct the path. The settings file
        ' is written only when both directories exist.
        If Not IO.Directory.Exists(Me.txtSync.Text) Then
            MsgBox("Der Kamerapfad wurde nicht gefunden.")
            e.Cancel = True
        ElseIf Not IO.Directory.Exists(Me.txtDSPfad.Text) Then
            MsgBox("Der Datensicherungspfad wurde nicht gefunden.")
            e.Cancel = True
        Else
            myEinstellungen.iniDateiSchreiben(Me.txtName.Text, Me.txtSync.Text, Me.txtDSPfad.Text, CInt(Me.txtLoeschen.Text), Me.cboGeraetArt.SelectedItem)
        End If
        ' Runs in every branch above, including when closing was cancelled.
        mySchreiben.VersionSchreiben()
        myEinstellungen = Nothing
        mySchreiben = Nothing
        Exit Sub
' On error the message is shown and the form still closes, because e.Cancel is not set on this
' path. Steps after the failing line, such as the ini write, are skipped.
fehler:
        MsgBox(Err.Description)

        myEinstellungen = Nothing
        mySchreiben = Nothing

    End Sub
    ''' <summary>
    ''' Performs the same save sequence as the closing handler but has no event arguments to cancel,
    ''' so a missing directory only produces a message. It does not call VersionSchreiben. In the
    ''' shown code its only caller is cmdExit_Click.
    ''' </summary>
    Private Sub schliessen()
        On Error GoTo fehler

        Dim ctlActiv As Control
        Dim ctlTemp As Control
        Dim conCTL As System.Windows.Forms.Control.ControlCollection
        Dim iTop As Integer
        Dim iNeu, iAkt As Integer
        Dim ctl As CheckBox

        iTop = iAbstand
        iAkt = 0
        conCTL = TabControl1.TabPages.Item(0).Controls
        ctlActiv = Me.ch1
        Dim myEinstellungen As New clsEinstellungen
        ' Same mode split as in the closing handler: the checkbox chooses which per-mode array
        ' receives the order and what ReihenfolgeKontrolle becomes.
        If chAufst_Kontr.Checked = False Then
            Do While Not iAkt = 11
                For Each ctlTemp In conCTL
                    If TypeOf (ctlTemp) Is CheckBox Then
                        If ctlTemp.Top = iTop Then
                            ctl = ctlTemp
                            mdVariable.KontrolleintraegeKontrolle(iAkt).KontrReihenfolge = iAkt
                            mdVariable.KontrolleintraegeKontrolle(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.KontrolleintraegeKontrolle(iAkt).sBezeichnung = ctl.Text
                            mdVariable.KontrolleintraegeKontrolle(iAkt).sName = ctl.Name
                            mdVariable.Kontrolleintraege(iAkt).KontrReihenfolge = iAkt
                            mdVariable.Kontrolleintraege(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.Kontrolleintraege(iAkt).sBezeichnung = ctl.Text
                            mdVariable.Kontrolleintraege(iAkt).sName = ctl.Name
                            mdVariable.ReihenfolgeKontrolle = True
                            Exit For
                        End If
                    End If
                Next
                iAkt = iAkt + 1
                iTop = iTop + iAbstand
            Loop
        Else
            Do While Not iAkt = 11
                For Each ctlTemp In conCTL
                    If TypeOf (ctlTemp) Is CheckBox Then
                        If ctlTemp.Top = iTop Then
                            ctl = ctlTemp
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrReihenfolge = iAkt
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sBezeichnung = ctl.Text
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sName = ctl.Name
                            mdVariable.Kontrolleintraege(iAkt).KontrReihenfolge = iAkt
                            mdVariable.Kontrolleintraege(iAkt).KontrAktiviert = CBool(CInt(ctl.CheckState))
                            mdVariable.Kontrolleintraege(iAkt).sBezeichnung = ctl.Text
                            mdVariable.Kontrolleintraege(iAkt).sName = ctl.Name
                            mdVariable.ReihenfolgeKontrolle = False
                            Exit For
                        End If
                    End If
                Next
                iAkt = iAkt + 1
                iTop = iTop + iAbstand
            Loop
        End If
        myEinstellungen.KontrollreihenfolgeSchreiben()

        ' The array is recreated empty here too, so all 28 entries must be assigned below.
        ReDim mdVariable.STEinstellungen(27)
        mdVariable.STEinstellungen(0).sNameSteuerelement = "chRaumKontrolle"
        mdVariable.STEinstellungen(0).chStatus = chRaumKontrolle.CheckState
        mdVariable.STEinstellungen(0).iTabPageIndex = 2

        mdVariable.STEinstellungen(1).sNameSteuerelement = "chEbeneKontrolle"
        mdVariable.STEinstellungen(1).chStatus = chEbeneKontrolle.CheckState
        mdVariable.STEinstellungen(1).iTabPageIndex = 2

        mdVariable.STEinstellungen(2).sNameSteuerelement = "chGebaeudeKontrolle"
        mdVariable.STEinstellungen(2).chStatus = chGebaeudeKontrolle.CheckState
        mdVariable.STEinstellungen(2).iTabPageIndex = 2

        mdVariable.STEinstellungen(3).sNameSteuerelement = "chStandortKontrolle"
        mdVariable.STEinstellungen(3).chStatus = chStandortKontrolle.CheckState
        mdVariable.STEinstellungen(3).iTabPageIndex = 2

        mdVariable.STEinstellungen(4).sNameSteuerelement = "chKoeder"
        mdVariable.STEinstellungen(4).chStatus = chKoeder.CheckState
        mdVariable.STEinstellungen(4).iTabPageIndex = 1

        mdVariable.STEinstellungen(5).sNameSteuerelement = "chFalle"
        mdVariable.STEinstellungen(5).chStatus = chFalle.CheckState
        mdVariable.STEinstellungen(5).iTabPageIndex = 1

        mdVariable.STEinstellungen(6).sNameSteuerelement = "chKoederVerfall"
        mdVariable.STEinstellungen(6).chStatus = chKoederVerfall.CheckState
        mdVariable.STEinstellungen(6).iTabPageIndex = 2

        mdVariable.STEinstellungen(7).sNameSteuerelement = "chFalleVerfall"
        mdVariable.STEinstellungen(7).chStatus = chFalleVerfall.CheckState
        mdVariable.STEinstellungen(7).iTabPageIndex = 2

        mdVariable.STEinstellungen(8).sNameSteuerelement = "chBarTest"
        mdVariable.STEinstellungen(8).chStatus = chBarTest.CheckState
        mdVariable.STEinstellungen(8).iTabPageIndex = 2

        mdVariable.STEinstellungen(9).sNameSteuerelement = "chUVKW"
        ' chUVKW is always stored unchecked here, whatever the box shows. This matches the load
        ' path, which forces that box unchecked on every pass.
        mdVariable.STEinstellungen(9).chStatus = False
        mdVariable.STEinstellungen(9).iTabPageIndex = 1

        mdVariable.STEinstellungen(10).sNameSteuerelement = "chUVFW"
        mdVariable.STEinstellungen(10).chStatus = chUVFW.CheckState
        mdVariable.STEinstellungen(10).iTabPageIndex = 1

        mdVariable.STEinstellungen(11).sNameSteuerelement = "chUVFS"
        mdVariable.STEinstellungen(11).chStatus = chUVFS.CheckState
        mdVariable.STEinstellungen(11).iTabPageIndex = 1

        mdVariable.STEinstellungen(12).sNameSteuerelement = "chBemerkung"
        mdVariable.STEinstellungen(12).chStatus = chBemerkung.CheckState
        mdVariable.STEinstellungen(12).iTabPageIndex = 1

        mdVariable.STEinstellungen(13).sNameSteuerelement = "chNummern"
        mdVariable.STEinstellungen(13).chStatus = chNummern.CheckState
        mdVariable.STEinstellungen(13).iTabPageIndex = 5

        mdVariable.STEinstellungen(14).sNameSteuerelement = "chNumSchaedling"
        mdVariable.STEinstellungen(14).chStatus = chNumSchaedling.CheckState
        mdVariable.STEinstellungen(14).iTabPageIndex = 5

        mdVariable.STEinstellungen(15).sNameSteuerelement = "opStandort"
        If opStandort.Checked = True Then
            mdVariable.STEinstellungen(15).iStatus = 0
        Else
            If opGebaeude.Checked = True Then
                mdVariable.STEinstellungen(15).iStatus = 1
            Else
                mdVariable.STEinstellungen(15).iStatus = 2
            End If
        End If
        mdVariable.STEinstellungen(15).iTabPageIndex = 5

        mdVariable.STEinstellungen(18).sNameSteuerelement = "opStandard"
        If opStandardKWNein.Checked = True Then
            mdVariable.STEinstellungen(18).iStatus = 1
        Else
            mdVariable.STEinstellungen(18).iStatus = 0
        End If
        mdVariable.STEinstellungen(18).iTabPageIndex = 6

        mdVariable.STEinstellungen(16).iTabPageIndex = 6
        mdVariable.STEinstellungen(16).sNameSteuerelement = "chMaengel"
        mdVariable.STEinstellungen(16).chStatus = chMaengel.CheckState

        mdVariable.STEinstellungen(17).iTabPageIndex = 6
        mdVariable.STEinstellungen(17).sNameSteuerelement = "chKM"
        mdVariable.STEinstellungen(17).chStatus = chKM.CheckState

        mdVariable.STEinstellungen(19).iTabPageIndex = 6
        mdVariable.STEinstellungen(19).sNameSteuerelement = "chReihenfolgezwang"
        mdVariable.STEinstellungen(19).chStatus = chReihenfolgezwang.CheckState

        mdVariable.STEinstellungen(20).iTabPageIndex = 6
        mdVariable.STEinstellungen(20).sNameSteuerelement = "chBedarfKoeder"
        mdVariable.STEinstellungen(20).chStatus = chBedarfKoeder.CheckState

        mdVariable.STEinstellungen(21).iTabPageIndex = 6
        mdVariable.STEinstellungen(21).sNameSteuerelement = "chCharge"
        mdVariable.STEinstellungen(21).chStatus = chCharge.CheckState

        mdVariable.STEinstellungen(22).iTabPageIndex = 2
        mdVariable.STEinstellungen(22).sNameSteuerelement = "chAufst_Kontr"
        mdVariable.STEinstellungen(22).chStatus = chAufst_Kontr.CheckState

        mdVariable.STEinstellungen(23).iTabPageIndex = 7
        mdVariable.STEinstellungen(23).sNameSteuerelement = "chListeAusblenden"
        mdVariable.STEinstellungen(23).chStatus = chListeAusblenden.CheckState

        mdVariable.STEinstellungen(24).iTabPageIndex = 7
        mdVariable.STEinstellungen(24).sNameSteuerelement = "ckBefallKoederwechsel"
        mdVariable.STEinstellungen(24).chStatus = ckBefallKoederwechsel.CheckState

        mdVariable.STEinstellungen(25).iTabPageIndex = 7
        mdVariable.STEinstellungen(25).sNameSteuerelement = "chKeineDoppeltMeldung"
        mdVariable.STEinstellungen(25).chStatus = chKeineDoppeltMeldung.CheckState

        mdVariable.STEinstellungen(26).iTabPageIndex = 2
        mdVariable.STEinstellungen(26).sNameSteuerelement = "chFertig"
        mdVariable.STEinstellungen(26).chStatus = chFertig.CheckState

        mdVariable.STEinstellungen(27).iTabPageIndex = 7
        mdVariable.STEinstellungen(27).sNameSteuerelement = "chFangAusblenden"
        mdVariable.STEinstellungen(27).chStatus = chFangAusblenden.CheckState
        ' Saves the rebuilt option array before the path checks, so it is stored even if a
        ' directory is missing.
        myEinstellungen.SonstigeEinstellungenSPeichern()
        If txtLoeschen.Text = "" Then txtLoeschen.Text = "30"
        ' Unlike the closing handler, a missing directory does not stop anything except the ini
        ' write; the caller continues normally.
        If Not IO.Directory.Exists(Me.txtSync.Text) Then
            MsgBox("Der Synchronisationspfad wurde nicht gefunden.")
        ElseIf Not IO.Directory.Exists(Me.txtDSPfad.Text) Then
            MsgBox("Der Datensicherungspfad wurde nicht gefunden.")
        Else
            myEinstellungen.iniDateiSchreiben(Me.txtName.Text, Me.txtSync.Text, Me.txtDSPfad.Text, CInt(Me.txtLoeschen.Text), Me.cboGeraetArt.SelectedItem)
        End If
        myEinstellungen = Nothing
        Exit Sub
fehler:
        MsgBox(Err.Description)

        myEinstellungen = Nothing

    End Sub
    ''' <summary>
    ''' A full load: row layout, option states, directory lists and the signature button state.
    ''' </summary>
    Private Sub frmEinstKontrolle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        EinstellungenEinlesen(False)
    End Sub

    ''' <summary>
    ''' Restores the form from mdVariable. With bNurKontrollreihenfolge True, only the row layout
    ''' and the row check states are redone; chAufst_Kontr_CheckStateChanged uses this after
    ''' swapping the active order. With False, everything is restored and WirdGEladen is held True
    ''' during the work.
    ''' </summary>
    Private Sub EinstellungenEinlesen(ByVal bNurKontrollreihenfolge As Boolean)
        Dim ctlActiv As Control
        Dim ctlTemp As Control
        Dim conCTL As System.Windows.Forms.Control.ControlCollection
        Dim ctl As CheckBox
        Dim iIndex As Integer = 0
        Dim ctlT As Object

        conCTL = TabControl1.TabPages.Item(0).Controls
        ctlActiv = Me.ch1
        ctl = Me.ch1
        If bNurKontrollreihenfolge = False Then
            WirdGEladen = True
        End If
        ' Row geometry follows screen height: up to 480 gives 25 and 20; up to 640 gives 33 and
        ' 26; up to 800 gives 60 and 33. Above 800 the previous values stay, which are the field
        ' defaults of 28 and 20 on the first call. For example, at height 640, row 4 is placed at
        ' 33 + 4 * 26 = 137.
        If mdVariable.ScreenHoehe <= 480 Then
            istart = 25
            iAbstand = 20
        ElseIf mdVariable.ScreenHoehe <= 640 Then
            istart = 33
            iAbstand = 26
        ElseIf mdVariable.ScreenHoehe <= 800 Then
            istart = 60
            iAbstand = 33
        End If
        ' An empty name in the first entry is treated as "no saved order", and the checkboxes keep
        ' the positions set in the designer.
        If Len(mdVariable.Kontrolleintraege(0).sName) > 0 Then
            Do While Not iIndex = 11
                For Each ctlTemp In conCTL
                    ctlActiv = ctlTemp
                    If TypeOf (ctlTemp) Is CheckBox Then
                        ctl = ctlTemp
                        If ctl.Name = mdVariable.Kontrolleintraege(iIndex).sName Then
                            ' Each saved entry is matched by Name and placed on row iIndex, so the
                            ' saved array order becomes the visual order. The up, down and save
                            ' code then rely on these exact Top values.
                            ctl.Top = istart + iIndex * iAbstand
                            ' Setting CheckState raises the ch handlers. Those overwrite txtCont,
                            ' so after the loop txtCont holds the last matched name. The mode
                            ' rules for ch1, ch5, ch6 and ch9 may also override the saved value
                            ' immediately.
                            ctl.CheckState = If(mdVariable.Kontrolleintraege(iIndex).KontrAktiviert, CheckState.Checked, CheckState.Unchecked)
                            Exit For
                        End If
                    End If
                Next
                iIndex = iIndex + 1
            Loop
        End If
        If bNurKontrollreihenfolge = False Then
            iIndex = 0
            ' Walks every entry from 0 to UBound, so an array loaded with fewer entries is handled
            ' by the default filling below.
            Do While Not iIndex = UBound(mdVariable.STEinstellungen) + 1
                ' Index 15 stores a radio choice: 0 selects opStandort, 1 selects opGebaeude, any
                ' other value selects opEbene.
                If iIndex = 15 Then
                    ctlT = SteuerelementSuchen(Me, mdVariable.STEinstellungen(iIndex).sNameSteuerelement, _
                                mdVariable.STEinstellungen(iIndex).iTabPageIndex)
                    If IsNothing(ctlT) = False Then
                        ctl = CType(ctlT, CheckBox)
                        If mdVariable.STEinstellungen(iIndex).iStatus = 0 Then
                            opStandort.Checked = True
                        ElseIf mdVariable.STEinstellungen(iIndex).iStatus = 1 Then
                            opGebaeude.Checked = True
                        Else
                            opEbene.Checked = True
                        End If
                    End If
                ElseIf iIndex = 18 Then
                    ' Index 18 stores the second radio choice: 1 selects opStandardKWNein, any
                    ' other value selects opStandardKWJa.
                    ctlT = SteuerelementSuchen(Me, mdVariable.STEinstellungen(iIndex).sNameSteuerelement, _
                                mdVariable.STEinstellungen(iIndex).iTabPageIndex)
                    If IsNothing(ctlT) = False Then
                        ctl = CType(ctlT, CheckBox)
                        If mdVariable.STEinstellungen(iIndex).iStatus = 1 Then
                            opStandardKWNein.Checked = True
                        Else
                            opStandardKWJa.Checked = True
                        End If
                    Else
                        mdVariable.STEinstellungen(iIndex).iStatus = 1
                    End If
                Else
                    ' All other entries are checkboxes. A True chStatus checks the box and
                    ' anything else unchecks it.
                    ctlT = SteuerelementSuchen(Me, mdVariable.STEinstellungen(iIndex).sNameSteuerelement, _
                                   mdVariable.STEinstellungen(iIndex).iTabPageIndex)
                    If IsNothing(ctlT) = False Then
                        ctl = CType(ctlT, CheckBox)
                        ctl.CheckState = If(mdVariable.STEinstellungen(iIndex).chStatus, CheckState.Checked, CheckState.Unchecked)
                    End If
                End If
                ' Runs on every pass, so chUVKW ends unchecked whatever entry 9 holds. This
                ' matches the save in schliessen.
                chUVKW.CheckState = CheckState.Unchecked
                ' An entry that holds no setting gets its default, and so do the entries after it.
                If mdVariable.STEinstellungen(iIndex).sNameSteuerelement = "" Then
                    ' The nesting makes each index fall through to the defaults of every higher
                    ' index. For example, an empty entry at 20 resets entries 20 through 27, and
                    ' an empty entry at 12 or below resets 12 through 27. Entries below 12 never
                    ' get defaults. Because the reset happens after this pass's control step, the
                    ' empty entry's own control is not set from its default during this load, but
                    ' later indices are, since the loop has not reached them yet.
                    If iIndex <> 27 Then
                        If iIndex <> 26 Then
                            If iIndex <> 25 Then
                                If iIndex <> 24 Then
                                    If iIndex <> 23 Then
                                        If iIndex <> 22 Then
                                            If iIndex <> 21 Then
                                                If iIndex <> 20 Then
                                                    If iIndex <> 19 Then
                                                        If iIndex <> 18 Then
                                                            If iIndex <> 17 Then
                                                                If iIndex <> 16 Then
                                                                    If iIndex <> 15 Then
                                                                        If iIndex <> 14 Then
                                                                            If iIndex <> 13 Then
                                                                                ' Defaults: entries 12, 13, 14 and 26 start checked;
                                                                                ' 15 gets radio value 0; 18 gets radio value 1; all
                                                                                ' other defaulted checkboxes start unchecked.
                                                                                mdVariable.STEinstellungen(12).chStatus = True
                                                                                mdVariable.STEinstellungen(12).iTabPageIndex = 1
                                                                                mdVariable.STEinstellungen(12).sNameSteuerelement = "chBemerkung"
                                                                            End If
                                                                            mdVariable.STEinstellungen(13).chStatus = True
                                                                            mdVariable.STEinstellungen(13).iTabPageIndex = 5
                                                                            mdVariable.STEinstellungen(13).sNameSteuerelement = "chNummern"
                                                                        End If
                                                                        mdVariable.STEinstellungen(14).chStatus = True
                                                                        mdVariable.STEinstellungen(14).iTabPageIndex = 5
                                                                        mdVariable.STEinstellungen(14).sNameSteuerelement = "chNumSchaedling"
                                                                    End If
                                                                    mdVariable.STEinstellungen(15).iStatus = 0
                                                                    mdVariable.STEinstellungen(15).iTabPageIndex = 5
                                                                    mdVariable.STEinstellungen(15).sNameSteuerelement = "opStandort"
                                                                End If
                                                                mdVariable.STEinstellungen(16).chStatus = False
                                                                mdVariable.STEinstellungen(16).iTabPageIndex = 6
                                                                mdVariable.STEinstellungen(16).sNameSteuerelement = "chMaengel"
                                                            End If
                                                            mdVariable.STEinstellungen(17).chStatus = False
                                                            mdVariable.STEinstellungen(17).iTabPageIndex = 6
                                                            mdVariable.STEinstellungen(17).sNameSteuerelement = "chKM"
                                                        End If
                                                        mdVariable.STEinstellungen(18).iStatus = 1
                                                        mdVariable.STEinstellungen(18).iTabPageIndex = 6
                                                        mdVariable.STEinstellungen(18).sNameSteuerelement = "opStandard"
                                                    End If
                                                    mdVariable.STEinstellungen(19).chStatus = False
                                                    mdVariable.STEinstellungen(19).iTabPageIndex = 6
                                                    mdVariable.STEinstellungen(19).sNameSteuerelement = "chReihenfolgezwang"
                                                End If
                                                mdVariable.STEinstellungen(20).chStatus = False
                                                mdVariable.STEinstellungen(20).iTabPageIndex = 6
                                                mdVariable.STEinstellungen(20).sNameSteuerelement = "chBedarfKoeder"
                                            End If
                                            mdVariable.STEinstellungen(21).chStatus = False
                                            mdVariable.STEinstellungen(21).iTabPageIndex = 6
                                            mdVariable.STEinstellungen(21).sNameSteuerelement = "chCharge"
                                        End If
                                        mdVariable.STEinstellungen(22).chStatus = False
                                        mdVariable.STEinstellungen(22).iTabPageIndex = 2
                                        mdVariable.STEinstellungen(22).sNameSteuerelement = "chAufst_Kontr"
                                    End If
                                    mdVariable.STEinstellungen(23).chStatus = False
                                    mdVariable.STEinstellungen(23).iTabPageIndex = 7
                                    mdVariable.STEinstellungen(23).sNameSteuerelement = "chListeAusblenden"
                                End If
                                mdVariable.STEinstellungen(24).chStatus = False
                                mdVariable.STEinstellungen(24).iTabPageIndex = 7
                                mdVariable.STEinstellungen(24).sNameSteuerelement = "ckBefallKoederwechsel"
                            End If
                            mdVariable.STEinstellungen(25).chStatus = False
                            mdVariable.STEinstellungen(25).iTabPageIndex = 7
                            mdVariable.STEinstellungen(25).sNameSteuerelement = "chKeineDoppeltMeldung"
                        End If
                        mdVariable.STEinstellungen(26).chStatus = True
                        mdVariable.STEinstellungen(26).iTabPageIndex = 2
                        mdVariable.STEinstellungen(26).sNameSteuerelement = "chFertig"
                    End If
                    mdVariable.STEinstellungen(27).chStatus = False
                    mdVariable.STEinstellungen(27).iTabPageIndex = 7
                    mdVariable.STEinstellungen(27).sNameSteuerelement = "chFangAusblenden"
                End If

                iIndex = iIndex + 1
            Loop
            ' Fills the path boxes from mdVariable and lists the subdirectories of both paths.
            VerzEinlesen(False, "")
            ' A stored count of 0 is shown as 30, the same value the save code uses for an empty
            ' field.
            If mdVariable.pAnzDS = 0 Then
                txtLoeschen.Text = CStr(30)
            Else
                txtLoeschen.Text = CStr(mdVariable.pAnzDS)
            End If
            ' Start_sIDFuerBild is taken from Kontrollerg only while it is still Nothing, so a
            ' value already set is never replaced on a later load.
            If IsNothing(mdVariable.Start_sIDFuerBild) Then
                If Not mdVariable.Kontrollerg.sIDFuerBild = "" Then
                    mdVariable.Start_sIDFuerBild = mdVariable.Kontrollerg.sIDFuerBild
                End If
            End If
            ' In VB a Nothing string compares equal to "", so an ID that is still unset also
            ' disables the button.
            If mdVariable.Start_sIDFuerBild = "" Then
                Me.cmdSignAktivieren.Enabled = False
            Else
                Me.cmdSignAktivieren.Enabled = True
            End If
        End If
        ' Cleared in both modes, so the chBarTest handler reacts normally again once loading ends.
        WirdGEladen = False
        ' Gives initial focus to the up button rather than to a checkbox, so no row is selected
        ' through GotFocus at this point.
        cmdAuf.Focus()
    End Sub
    ''' <summary>
    ''' Refreshes the two directory lists. With bUp False it first loads the name, both paths and
    ''' the device type from mdVariable, then refreshes both lists. With bUp True, only the list
    ''' named by swelches ("DS" or "Sync") is refreshed. Note that "Sync" also clears lstDirDaten,
    ''' while "DS" leaves lstDirs as it is. Any exception is reported in a message box and otherwise
    ''' ignored.
    ''' </summary>
    Private Sub VerzEinlesen(ByVal bUp As Boolean, ByVal swelches As String)
        Try
            Dim sSubDirs() As String
            If bUp = False Then
                txtName.Text = mdVariable.GeraeteName
                txtSync.Text = mdVariable.SKameraPfad
                txtDSPfad.Text = mdVariable.sDSPfad
                cboGeraetArt.SelectedItem = mdVariable.WelchesGeraet
            End If
            ' An empty path becomes "\", the root of the current drive, so Directory.Exists and
            ' GetDirectories always get a non-empty string.
            If txtDSPfad.Text = "" Then txtDSPfad.Text = "\"
            If txtSync.Text = "" Then txtSync.Text = "\"

            If bUp = False Or swelches = "DS" Then
                ' The data list is cleared only when the directory exists; for a missing path its
                ' old entries stay visible.
                If IO.Directory.Exists(txtDSPfad.Text) Then
                    Dim sVerz As String
                    sSubDirs = System.IO.Directory.GetDirectories(Me.txtDSPfad.Text)
                    Me.lstDirDaten.Items.Clear()
                    For Each sVerz In sSubDirs
                        Me.lstDirDaten.Items.Add(sVerz)
                    Next
                End If
            Else
                Me.lstDirDaten.Items.Clear()
            End If
            If bUp = False Or swelches = "Sync" Then
                ' The sync list is cleared before the existence check, so a missing path leaves it
                ' empty.
                Me.lstDirs.Items.Clear()
                If IO.Directory.Exists(Me.txtSync.Text) Then
                    Dim sVerz As String
                    sSubDirs = System.IO.Directory.GetDirectories(Me.txtSync.Text)
                    For Each sVerz In sSubDirs
                        Me.lstDirs.Items.Add(sVerz)
                    Next
                    Try
                        ' Assigning SelectedItem can raise lstDirs_SelectedIndexChanged, which
                        ' sets txtSync and calls back into this method. Any error from the
                        ' assignment is swallowed here.
                        Me.lstDirs.SelectedItem = Me.txtSync.Text
                    Catch ex2 As Exception
                    End Try
                End If
            End If
            If bUp = False Or swelches = "DS" Then
                ' Same pattern for the data list: a selection change can call back through
                ' lstDirDaten_SelectedIndexChanged.
                Me.lstDirDaten.SelectedItem = Me.txtDSPfad.Text
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a control by Name among the direct children of one tab page; controls nested inside
    ''' containers on that page are not found. When nothing matches, it returns chRaumKontrolle
    ''' instead of Nothing. An IndexTabPage outside the page range raises an error from
    ''' TabPages.Item.
    ''' </summary>
    Public Function SteuerelementSuchen(ByVal frm As Form, ByVal sName As String, ByVal IndexTabPage As Integer) As Control
        Dim ctl As Control
        Dim ctlTemp As Control
        Dim cont As System.Windows.Forms.Control.ControlCollection

        cont = TabControl1.TabPages.Item(IndexTabPage).Controls
        ctlTemp = Me.chRaumKontrolle
        For Each ctl In cont
            If ctl.Name = sName Then
                ctlTemp = ctl
                Exit For
            End If
        Next
        Return ctlTemp
    End Function
    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Selecting a subdirectory makes it the new sync path and lists its children, which drills one
    ''' level down per selection. A cleared selection (Nothing) is ignored.
    ''' </summary>
    Private Sub lstDirs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDirs.SelectedIndexChanged
        If lstDirs.SelectedItem Is Nothing Then Exit Sub
        txtSync.Text = lstDirs.SelectedItem.ToString
        VerzEinlesen(True, "Sync")
    End Sub

    ''' <summary>
    ''' Same drill-down for the data backup path list.
    ''' </summary>
    Private Sub lstDirDaten_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDirDaten.SelectedIndexChanged
        If lstDirDaten.SelectedItem Is Nothing Then Exit Sub
        txtDSPfad.Text = lstDirDaten.SelectedItem.ToString
        VerzEinlesen(True, "DS")
    End Sub

    ''' <summary>
    ''' Moves the path of the current tab one level up: tab 4 edits the data path and tab 3 edits
    ''' the sync path. The last segment after the final backslash is cut off, followed by the
    ''' trailing backslash. For example, "\A\B" splits into "", "A" and "B"; removing "B" leaves
    ''' "\A\", and stripping the backslash gives "\A". For "\" the result is empty, and VerzEinlesen
    ''' then resets it to "\".
    ''' </summary>
    Private Sub mnuUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUp.Click
        Dim sPfad() As Object, sPfadKomplett, sPfadLetzter As String
        sPfadKomplett = ""
        sPfadLetzter = ""
        If Me.TabControl1.SelectedIndex = 4 Then
            sPfadKomplett = txtDSPfad.Text
        ElseIf Me.TabControl1.SelectedIndex = 3 Then
            sPfadKomplett = txtSync.Text
        End If

        ' On any other tab sPfadKomplett stays empty, the split yields one empty element, and no
        ' text box is changed below.
        sPfad = Split(sPfadKomplett, "\")
        sPfadLetzter = CStr(sPfad(UBound(sPfad)))
        sPfadKomplett = Microsoft.VisualBasic.Left(sPfadKomplett, Len(sPfadKomplett) - Len(sPfadLetzter))
        If Microsoft.VisualBasic.Right(sPfadKomplett, 1) = "\" Then
            sPfadKomplett = Microsoft.VisualBasic.Left(sPfadKomplett, Len(sPfadKomplett) - 1)

        End If
        If Me.TabControl1.SelectedIndex = 4 Then
            txtDSPfad.Text = sPfadKomplett
            VerzEinlesen(True, "DS")
        ElseIf Me.TabControl1.SelectedIndex = 3 Then
            txtSync.Text = sPfadKomplett
            VerzEinlesen(True, "Sync")
        End If
    End Sub

    ''' <summary>
    ''' Outside loading, checking chBarTest also checks ch9 and tells the user about it; during
    ''' load, WirdGEladen suppresses this.
    ''' </summary>
    Private Sub chBarTest_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chBarTest.CheckStateChanged
        If WirdGEladen = False Then
            If Me.chBarTest.Checked = True Then
                If Me.ch9.Checked = False Then
                    MsgBox("Der Punkt Schädling in der Eingabekette Kontrolle wurde aktiviert")
                    ch9.Checked = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets only digits and backspace (character code 8) through, so the field normally holds a
    ''' number for the CInt in the save code.
    ''' </summary>
    Private Sub txtLoeschen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLoeschen.KeyPress
        If Asc(e.KeyChar.ToString) <> 8 Then
            If InStr("1234567890", e.KeyChar.ToString) = 0 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables mnuUp on tabs 3, 4 and 6 and higher; it stays disabled on tabs 0 to 2 and on tab 5.
    ''' mnuUp_Click acts only on tabs 3 and 4.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If Me.TabControl1.SelectedIndex < 3 Then
            mnuUp.Enabled = False
        Else

            If Me.TabControl1.SelectedIndex = 5 Then
                mnuUp.Enabled = False
            Else
                mnuUp.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves settings through schliessen; the form itself is not closed here.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        schliessen()
    End Sub

    ''' <summary>
    ''' Enables the button on the start form's default instance.
    ''' </summary>
    Private Sub cmdSignAktivieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSignAktivieren.Click
        frmStart.cmdKomm.Enabled = True
    End Sub

    Private Sub ch10_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch10.CheckStateChanged
        txtCont.Text = "ch10"
    End Sub

    Private Sub ch11_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch11.CheckStateChanged
        txtCont.Text = "ch11"
    End Sub

    Private Sub ch10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch10.GotFocus
        txtCont.Text = "ch10"
    End Sub

    Private Sub ch11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ch11.GotFocus
        txtCont.Text = "ch11"
    End Sub


    ''' <summary>
    ''' Switching the mode sets ReihenfolgeKontrolle, copies the matching saved order into
    ''' Kontrolleintraege, and re-lays out only the rows. It also runs during a full load when entry
    ''' 22 changes this box's state.
    ''' </summary>
    Private Sub chAufst_Kontr_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chAufst_Kontr.CheckStateChanged
        If chAufst_Kontr.Checked = True Then
            mdVariable.ReihenfolgeKontrolle = False
        Else
            mdVariable.ReihenfolgeKontrolle = True
        End If
        ReihenfolgeNeuZuweisen()
        EinstellungenEinlesen(True)
    End Sub
    ''' <summary>
    ''' Copies all eleven entries of the order chosen by ReihenfolgeKontrolle into
    ''' Kontrolleintraege: True copies KontrolleintraegeKontrolle, False copies
    ''' KontrolleintraegeAufstellen_Kontrolle. EinstellungenEinlesen(True) then positions the rows
    ''' from the result. iAkt starts at the Integer default 0.
    ''' </summary>
    Private Function ReihenfolgeNeuZuweisen()
        Dim iAkt As Integer

        Do While Not iAkt = 11
            If mdVariable.ReihenfolgeKontrolle = True Then
                mdVariable.Kontrolleintraege(iAkt).KontrReihenfolge = mdVariable.KontrolleintraegeKontrolle(iAkt).KontrReihenfolge
                mdVariable.Kontrolleintraege(iAkt).KontrAktiviert = mdVariable.KontrolleintraegeKontrolle(iAkt).KontrAktiviert
                mdVariable.Kontrolleintraege(iAkt).sBezeichnung = mdVariable.KontrolleintraegeKontrolle(iAkt).sBezeichnung
                mdVariable.Kontrolleintraege(iAkt).sName = mdVariable.KontrolleintraegeKontrolle(iAkt).sName
                ' Writes one debug line per entry as order/enabled/label/name; this has no effect
                ' on the copied data.
                Dim sDebug As String() = {mdVariable.KontrolleintraegeKontrolle(iAkt).KontrReihenfolge, "/", _
                            mdVariable.KontrolleintraegeKontrolle(iAkt).KontrAktiviert, "/", _
                            mdVariable.KontrolleintraegeKontrolle(iAkt).sBezeichnung, _
                            "/", mdVariable.KontrolleintraegeKontrolle(iAkt).sName, vbNewLine}
                Diagnostics.Debug.Write(String.Concat(sDebug))
            Else
                mdVariable.Kontrolleintraege(iAkt).KontrReihenfolge = mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrReihenfolge
                mdVariable.Kontrolleintraege(iAkt).KontrAktiviert = mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrAktiviert
                mdVariable.Kontrolleintraege(iAkt).sBezeichnung = mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sBezeichnung
                mdVariable.Kontrolleintraege(iAkt).sName = mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sName
                Dim sDebug As String() = {mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrReihenfolge, "/", _
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).KontrAktiviert, "/", _
                            mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sBezeichnung, _
                            "/", mdVariable.KontrolleintraegeAufstellen_Kontrolle(iAkt).sName, vbNewLine}
                Diagnostics.Debug.Write(String.Concat(sDebug))
            End If
            iAkt = iAkt + 1
        Loop
    End Function

    Private Sub Label1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub

    Private Sub Label6_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.ParentChanged

    End Sub

    Private Sub chStandortKontrolle_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chStandortKontrolle.CheckStateChanged

    End Sub

    Private Sub Label20_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label20.ParentChanged

    End Sub

    ''' <summary>
    ''' chFangAusblenden can be used only while chListeAusblenden is checked. Unchecking
    ''' chListeAusblenden also clears chFangAusblenden, so the saved entry 27 cannot stay True
    ''' without entry 23.
    ''' </summary>
    Private Sub chListeAusblenden_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chListeAusblenden.CheckStateChanged
        If chListeAusblenden.Checked = True Then
            chFangAusblenden.Enabled = True
        Else
            chFangAusblenden.Checked = False
            chFangAusblenden.Enabled = False
        End If
    End Sub

    Private Sub TabPage8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage8.Click

    End Sub
End Class
