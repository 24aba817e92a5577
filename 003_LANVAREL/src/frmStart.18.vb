' Lays out the form's controls to fit a selection mode, chosen by the heading text, and whether
' the on-screen input panel is visible, and handles the back menu item. Option Compare Text makes
' the plain = tests on the heading case-insensitive, as the InStr calls already are through
' CompareMethod.Text. The back handler either opens a settings dialog modally or navigates back.
Option Compare Text

Partial Public Class frmStart
  Inherits System.Windows.Forms.Form

#Region " Code zur Auswahl einstellen "

  ''' <summary>
  ''' Every height is recomputed from the form height, so this must run again whenever the panel is
  ''' shown or hidden. Heading tests are tried in order, so a heading containing "Raum" never
  ''' reaches the "Köder" branch. A heading that matches none of the branches leaves the layout
  ''' unchanged.
  ''' </summary>
  Private Sub PanelEinstellen(ByVal PanelSichtbar As Boolean)
    Dim IPanelGroesse As System.Drawing.Rectangle = Me.InputPanel1.Bounds
    Dim IntInputPanelHoehe As Integer
    IntInputPanelHoehe = IPanelGroesse.Height


    If InStr(lbUeberschrift.Text, "Raum", CompareMethod.Text) > 0 Then
      'lbZeit ist mit dem Kommi-Button verstrickt
      If PanelSichtbar Then
        ' Example: form 320, panel 80, hint 20, list top 40 gives a list height of 320 - 80 - 20 -
        ' 40 - 3 = 177.
        lstauswahl.Height = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - lstauswahl.Top() - 3
      Else
        lstauswahl.Height = Me.Height() - cmdKomm.Height() - lstauswahl.Top() - 3
      End If
    ElseIf InStr(lbUeberschrift.Text, "Köder", CompareMethod.Text) > 0 Then
      If PanelSichtbar Then
        Me.txtHinweis.Top = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - 3
        lbPause.Top = txtHinweis.Top
        lbZeit.Top = txtHinweis.Top
        lstauswahl.Height = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - lstauswahl.Top() - 3
        ' Focusing the hint box and selecting all of its text lets typing replace the old text.
        txtHinweis.Focus()
        txtHinweis.SelectionStart = 0
        txtHinweis.SelectionLength = Len(txtHinweis.Text)
      Else
        Me.txtHinweis.Top = cmdKomm.Top - txtHinweis.Height - 3
        lbPause.Top = txtHinweis.Top
        lbZeit.Top = txtHinweis.Top
        lstauswahl.Height = Me.Height() - Me.cmdKomm.Height - Me.txtHinweis.Height() - lstauswahl.Top() - 3
      End If


    ElseIf lbUeberschrift.Text = "Maßnahme" And ISTEinzAuftrag = False Then
      If PanelSichtbar Then
        Me.txtHinweis.Top = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - 3
        lbPause.Top = txtHinweis.Top
        lbZeit.Top = txtHinweis.Top
        lstauswahl.Height = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - lstauswahl.Top() - 3
        txtHinweis.Focus()
        txtHinweis.SelectionStart = 0
        txtHinweis.SelectionLength = Len(txtHinweis.Text)
      Else
        ' Controls are stacked upward from cmdKomm with 2-pixel gaps, and the list takes whatever
        ' space remains above btnArtikelText.
        chGenehm.Top = cmdKomm.Top - (chGenehm.Height + 2)
        chErledigt.Top = chGenehm.Top
        panBezug.Top = chErledigt.Top - (panBezug.Height + 2)

        lbZeit.Top = panBezug.Top - (txtHinweis.Height + 2)
        txtHinweis.Top = lbZeit.Top
        lbPause.Top = lbZeit.Top

        btnArtikelText.Top = txtHinweis.Top - (btnArtikelText.Height + 2)

        lstauswahl.Height = btnArtikelText.Top - lstauswahl.Top - 2


      End If
    ElseIf lbUeberschrift.Text = "Maßnahme" And ISTEinzAuftrag = True Then
      If PanelSichtbar Then
        Me.txtHinweis.Top = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - 3
        lbPause.Top = txtHinweis.Top
        lbZeit.Top = txtHinweis.Top
        cboArbeitszeit.Top = lbPause.Top
        lstauswahl.Height = Me.Height() - IntInputPanelHoehe - Me.txtHinweis.Height() - lstauswahl.Top() - 3
        txtHinweis.Focus()
        txtHinweis.SelectionStart = 0
        txtHinweis.SelectionLength = Len(txtHinweis.Text)
      Else
        Me.txtHinweis.Top = cmdKomm.Top - txtHinweis.Height - 2
        lbZeit.Top = txtHinweis.Top
        lbPause.Top = lbZeit.Top
        cboArbeitszeit.Top = lbPause.Top
        btnArtikelText.Top = txtHinweis.Top - btnArtikelText.Height - 2
        lstauswahl.Height = Me.Height() - btnArtikelText.Height - txtHinweis.Height - cmdKomm.Height - KSCAN_RET_TYPE_CODE_93 - lstauswahl.Top
      End If
      ' Only this branch brings the list to the front.
      lstauswahl.BringToFront()
    End If
  End Sub

#End Region

#Region " Programmnavigation "
#Region " Code zur Sprungnavigation auf anderes Formular "

  Private Sub mnuBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBack.Click
    ZUrueckMenue()
  End Sub

  Private Sub ZUrueckMenue()
    If mnuBack.Text = "Einstellungen" Then
      ' The flag stays True only while the modal dialog is open.
      DeaktIstAktiv = True
      Dim frmNeuFormular As New frmEinstKontrolle()
      frmNeuFormular.ShowDialog()
      DeaktIstAktiv = False
      ' The heading is refreshed after the dialog closes, because the settings may have changed.
      UeberschriftEinstellen(False)
      ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
      frmNeuFormular.Dispose()
      frmNeuFormular = Nothing
    Else
      ZurueckNavigieren()
    End If
  End Sub

#End Region
#End Region

End Class
