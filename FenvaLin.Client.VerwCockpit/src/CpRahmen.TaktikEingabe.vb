' Handles the tactic input panel of the form and the view controls around it. When the
' recommendation, rider and target fields lose focus, their handlers range-check the typed numbers
' and park accepted values in the form's ...Neu fields. BtnAkt then re-reads every field, rejects
' conflicting or duplicate entries, and writes the supplier, recipient, group-rider and task
' settings into the selected rider's smTT and smStand objects. BtnFreeze and BtnZurück open and
' cancel that edit mode through _updTTaktiv and fillTT. The remaining handlers switch the
' elevation profile between stage and section, pick a rider by clicking the lane panel, rescale
' views and open modal standings dialogs. The selected rider is tracked in smSim.StartNr, which
' many handlers read and several reset to 0.
Option Strict Off
Option Explicit On

Imports System.Drawing

Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.Simulator

Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements ICockpit

    ''' <summary>
    ''' Runs when the second recommendation field loses focus. The allowed range is the block of
    ''' start numbers sharing all but the last digit of smTT.StartNr. For StartNr 47 the prefix 4
    ''' gives 41 to 49, for 123 it gives 121 to 129, and a one-digit number gives 1 to 9. Numbers
    ''' ending in 0, such as 50, fall outside every block.
    ''' </summary>
    Private Sub VVEmpf2_Leaved(sender As Object, e As EventArgs) Handles RecommendationField2.Leave
        Dim LowNr, HighNrEmpf As Integer
        Dim nr As String

        If RecommendationField2.Text > "" Then
            If RecommendationField2.Text = " " Then RecommendationField2.Text = 0  '--- Eingabefeld leer ---

            nr = smTT.StartNr.ToString
            If nr.Length = 1 Then
                LowNr = 1
            Else
                ' Option Strict Off lets the prefix string take part in arithmetic: for "47" the
                ' prefix "4" becomes 4, so LowNr is 41.
                LowNr = nr.Substring(0, nr.Length - 1) * 10 + 1
            End If
            HighNrEmpf = LowNr + 8

            ' Only a value that passes the check is stored in _VVEmpf2Neu. Otherwise focus goes
            ' back to the field with all of its text selected, so the next typing replaces it.
            If smFunk.CheckStr_NumLim(RecommendationField2.Text.Trim, LowNr, HighNrEmpf) = True Then
                _VVEmpf2Neu = RecommendationField2.Text.Trim
            Else
                RecommendationField2.Focus()
                RecommendationField2.SelectionStart = 0
                RecommendationField2.SelectionLength = RecommendationField2.Text.Length
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same block-of-ten range rule as the second field. On success focus also moves on to
    ''' BtnAkt, so leaving this field with a valid value leads straight to the activate button.
    ''' </summary>
    Private Sub VVEmpf3_Leaved(sender As Object, e As EventArgs) Handles RecommendationField3.Leave
        Dim LowNr, HighNrEmpf As Integer
        Dim nr As String

        If RecommendationField3.Text > "" Then
            If RecommendationField3.Text = " " Then RecommendationField3.Text = 0  '--- Eingabefeld leer ---

            nr = smTT.StartNr.ToString
            If nr.Length = 1 Then
                LowNr = 1
            Else
                LowNr = nr.Substring(0, nr.Length - 1) * 10 + 1
            End If
            HighNrEmpf = LowNr + 8

            If smFunk.CheckStr_NumLim(RecommendationField3.Text.Trim, LowNr, HighNrEmpf) = True Then
                _VVEmpf3Neu = RecommendationField3.Text.Trim
                BtnAkt.Focus()
            Else
                RecommendationField3.Focus()
                RecommendationField3.SelectionStart = 0
                RecommendationField3.SelectionLength = RecommendationField3.Text.Length
            End If
        End If
    End Sub
    ''' <summary>
    ''' Despite its name this handler is wired to Leave, not TextChanged: leaving the fifth rider
    ''' field moves focus to BtnAkt.
    ''' </summary>
    Private Sub VfFahrer5_TextChanged(sender As Object, e As EventArgs) Handles VfFahrer5.Leave

        BtnAkt.Focus()

    End Sub
    ''' <summary>
    ''' Accepts a target position from 1 to the count of smSim.StandListObjByPos. A valid value sets
    ''' _EingabeZiel and stores _ZielPosNeu for BtnAkt to apply. An invalid value is not stored, and
    ''' unlike the recommendation fields, focus is not pulled back.
    ''' </summary>
    Private Sub ZielPos_Leaved(sender As Object, e As EventArgs) Handles ZielPos.Leave
        Dim LowNr, HighNrEmpf As Integer

        If ZielPos.Text > "" Then
            If ZielPos.Text = " " Then ZielPos.Text = 0  '--- Eingabefeld leer ---

            LowNr = 1
            HighNrEmpf = smSim.StandListObjByPos.Count

            If smFunk.CheckStr_NumLim(ZielPos.Text.Trim, LowNr, HighNrEmpf) = True Then
                _EingabeZiel = True
                _ZielPosNeu = ZielPos.Text.Trim
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starten oder Freeze - Taktik 
    ''' </summary>
    Private Sub BtnTTFreeze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFreeze.Click
        ' The tactic input opens only while _TeamAktiv is set. BtnAkt and BtnZurück become the two
        ' ways to leave edit mode, and BtnFreeze is disabled so edit mode cannot be opened twice.
        If _TeamAktiv = True Then
            BtnAkt.Enabled = True '-2- 09.10.2015
            BtnZurück.Enabled = True '-2- 09.10.2015
            BtnFreeze.Enabled = False
            ' fillTT receives False as its second argument, and _updTTaktiv is set to True only
            ' afterwards. Both BtnAkt and BtnZurück clear the flag again.
            fillTT(True, False, smSim.StartNr)
            _updTTaktiv = True
        End If
    End Sub
    ''' <summary>
    ''' Aktivieren der Taktik-Eingabe 
    ''' </summary>
    Private Sub BtnTTAkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAkt.Click
        Dim ret As DialogResult
        Dim k As Integer
        Dim dbledel, doppelfhr As Boolean

        Try
            ' Both objects are fetched again from smSim, so the writes below go to the entries of
            ' the currently selected start number.
            smTT = smSim.TTObjKeyStNr(smSim.StartNr)
            _groupSettings = smSim.GrpObjKeyNr(smStand.Gruppe)

            ' And binds tighter than Or, so the test reads: (a supplier is typed while smTT has
            ' none, or a first recipient is typed while slot 0 is empty) and the group has
            ' VVausetzen set. In that case every transfer is skipped, but the button reset after
            ' this If still runs.
            If (VVBring.Text > " " And smTT.VVBring = 0 Or RecommendationField1.Text > " " And smTT.VVEmpf(0) = 0) And _groupSettings.VVausetzen = True Then
                MsgBox("Verpflegungstation in Kürze erreicht")
            Else

                '---- "Versorgung von": Wasserträger ---------------------------------
                If VVBring.Text > " " Then
                    ' Text > " " is a string comparison, so an empty field and a single space both
                    ' count as no entry. The text slb makes the rider's own start number the
                    ' supplier and marks both Versorgung fields with s.
                    If VVBring.Text = "slb" Then
                        _VVBringNeu = smSim.StartNr
                        smTT.VersorgungVV = "s"
                        smTT.VersorgungFL = "s"
                    Else
                        ' When _VVBringNeu still holds the own start number from an earlier entry,
                        ' the typed text is not parsed and the s marks stay. Any other text must
                        ' be numeric, because CInt throws otherwise and the Catch below takes
                        ' over.
                        If _VVBringNeu = smSim.StartNr Then
                            smTT.VersorgungVV = "s"
                            smTT.VersorgungFL = "s"
                        Else
                            _VVBringNeu = CInt(VVBring.Text)
                            smTT.VersorgungVV = "z"
                            smTT.VersorgungFL = "z"
                        End If
                    End If
                Else
                    _VVBringNeu = 0
                End If
                '---- "Versorgung von":  Empfänger 1 -------------------------------
                If RecommendationField1.Text > " " Then
                    _VVEmpf1Neu = CInt(RecommendationField1.Text.Trim)
                Else
                    _VVEmpf1Neu = 0
                End If
                '---- "Versorgung von":  Empfänger 2 -------------------------------
                If RecommendationField2.Text > " " Then
                    _VVEmpf2Neu = CInt(RecommendationField2.Text.Trim)
                Else
                    _VVEmpf2Neu = 0
                End If
                '---- "Versorgung von":  Empfänger 3 -------------------------------
                If RecommendationField3.Text > " " Then
                    _VVEmpf3Neu = CInt(RecommendationField3.Text.Trim)
                Else
                    _VVEmpf3Neu = 0
                End If
                '--- Prüfung multiple Versorger und Empfänger --- 
                If _VVBringNeu > 0 And _VVBringNeu <> smSim.StartNr Then
                    If _VVEmpf1Neu > 0 Or _VVEmpf2Neu > 0 Or _VVEmpf3Neu > 0 Then
                        dbledel = True                                 '--- 1 Empfänger ---
                        ret = MessageBox.Show("Widerspruch zwischen 'Versorgung durch' und 'versorgen von'" & vbCrLf & _
                                              "Beide Angaben nicht möglich", "Prüfung Eingabe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ret = DialogResult.No
                    End If
                Else
                    If _VVEmpf1Neu > 0 Or _VVEmpf2Neu > 0 Or _VVEmpf3Neu > 0 Then
                        ' Each pair is compared only when its first value is above 0, so two empty
                        ' recipient fields holding 0 never count as duplicates.
                        If _VVEmpf1Neu > 0 And _VVEmpf1Neu = _VVEmpf2Neu Then
                            dbledel = True                                 '--- 1 Empfänger ---
                        End If
                        If _VVEmpf1Neu > 0 And _VVEmpf1Neu = _VVEmpf3Neu Then
                            dbledel = True                                '--- 1 Empfänger ---
                        End If
                        If _VVEmpf2Neu > 0 And _VVEmpf2Neu = _VVEmpf3Neu Then
                            dbledel = True                                '--- 1 Empfänger ---
                        End If
                        If dbledel = True Then
                            ret = MessageBox.Show("keine doppelte Vergabe von Empfängern möglich'", "Prüfung Eingabe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ret = DialogResult.No
                        End If
                    End If
                End If
                '---- "Fahren in der Gruppe" ------------------------------------------
                If VfFahrer1.Text > " " Then
                    ' Each filled rider field is compared with the values parsed before it, while
                    ' an empty field stays 0 and is not itself compared.
                    _VfFahrer1Neu = CInt(VfFahrer1.Text.Trim)
                Else
                    _VfFahrer1Neu = 0
                End If
                If VfFahrer2.Text > " " Then
                    _VfFahrer2Neu = CInt(VfFahrer2.Text.Trim)
                    If _VfFahrer2Neu = _VfFahrer1Neu Then doppelfhr = True
                Else
                    _VfFahrer2Neu = 0
                End If
                If VfFahrer3.Text > " " Then
                    _VfFahrer3Neu = CInt(VfFahrer3.Text.Trim)
                    If _VfFahrer3Neu = _VfFahrer1Neu Or _VfFahrer3Neu = _VfFahrer2Neu Then doppelfhr = True
                Else
                    _VfFahrer3Neu = 0
                End If
                If VfFahrer4.Text > " " Then
                    _VfFahrer4Neu = CInt(VfFahrer4.Text.Trim)
                    If _VfFahrer4Neu = _VfFahrer1Neu Or _VfFahrer4Neu = _VfFahrer2Neu Or _VfFahrer4Neu = _VfFahrer3Neu Then doppelfhr = True
                Else
                    _VfFahrer4Neu = 0
                End If
                If VfFahrer5.Text > " " Then
                    _VfFahrer5Neu = CInt(VfFahrer5.Text.Trim)
                    If _VfFahrer5Neu = _VfFahrer1Neu Or _VfFahrer5Neu = _VfFahrer2Neu Or _VfFahrer5Neu = _VfFahrer3Neu Or _VfFahrer5Neu = _VfFahrer4Neu Then doppelfhr = True
                Else
                    _VfFahrer5Neu = 0
                End If
                If doppelfhr = True Then
                    ret = MessageBox.Show("keine Doppelvergabe von Fahrern möglich'", "Prüfung Eingabe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ret = DialogResult.No
                End If

                ' Supplier and recipient changes are applied only when neither check failed. A
                ' changed supplier and changed recipients are handled in exclusive branches, so in
                ' a submission that changes the supplier, the recipients and target position are
                ' not applied.
                If dbledel = False And doppelfhr = False Then
                    '-------------------------- übertragen -----------------------------------------------
                    If smTT.VVBring <> _VVBringNeu Then           '--- "Versorgung vo,": veränderte Versorgung durch ---

                        If _VVBringNeu = smSim.StartNr Then                       '--- aktuell stoppen & Endposition ---
                            smStand.setZPosGrpEnde()
                        End If

                        ' The rider is first removed from the old supplier's slots. The first slot
                        ' holding this start number is set to 0, and the old supplier's record is
                        ' passed to comprEmpfänger.
                        If smTT.VVBring > 0 Then
                            smTTtemp = smSim.TTObjKeyStNr(smTT.VVBring)   '--- alten Empfänger löschen ---
                            For k = 0 To 2
                                If smTTtemp.VVEmpf(k) = smSim.StartNr Then
                                    smTTtemp.VVEmpf(k) = Nothing
                                    Exit For
                                End If
                            Next k
                            smVersorg.comprEmpfänger(smTTtemp)          '--- Empfänger rücken ---
                            smTT.VVBring = Nothing
                        End If

                        If _VVBringNeu > 0 Then
                            smTTtemp = smSim.TTObjKeyStNr(_VVBringNeu) '--- neuen TT mit neuem Empfänger versehen ---
                            ' The rider takes the first slot of the new supplier that holds 0.
                            ' Once a slot is taken, the rider's own three recipient slots are
                            ' cleared.
                            For k = 0 To 2
                                If smTTtemp.VVEmpf(k) = Nothing Then
                                    smTTtemp.VVEmpf(k) = smSim.StartNr
                                    smTTtemp.AufgWT = True              '--- im Beivers.: neue Aufgabe WT aktivieren ---
                                    smTT.VVBring = _VVBringNeu          '--- neuen Versorger eintragen
                                    smTT.VVEmpf(0) = 0
                                    smTT.VVEmpf(1) = 0
                                    smTT.VVEmpf(2) = 0
                                    Exit For
                                End If
                            Next k
                            ' A For loop that ends without Exit For leaves k at 3, so k = 3 means
                            ' all three slots of the chosen supplier are taken. smTT.VVBring then
                            ' stays unset and the supplier field is emptied.
                            If k = 3 And VVBring.Text > " " Then
                                ret = MessageBox.Show("ausgewählter Wasserträger bereits ausgelastet", "Prüfung Eingabe", _
                                                      MessageBoxButtons.OK, MessageBoxIcon.Information)                 '--- WT 3 x belegt !!! ---
                                VVBring.Text = ""
                                ret = DialogResult.No
                            ElseIf _VVBringNeu <> smSim.StartNr Then
                                smTT.VersorgungVV = "z"
                            End If
                        End If
                    Else                                          '--- "Versorgung von": veränderte | neue Empfänger ---

                        ' When smStand has neither ZuladungFL nor ZuladungVV, adding a first
                        ' recipient calls setZPosGrpEnde first.
                        If _VVEmpf1Neu > 0 Then                   '--- Empfänger 1 ---
                            If smStand.ZuladungFL = Nothing And smStand.ZuladungVV = Nothing Then
                                smStand.setZPosGrpEnde()          '--- aktuell stoppen & Endposition ---
                            End If
                            ' On integers Nothing is 0, so > Nothing means the slot is occupied. A
                            ' different earlier recipient is removed first, and addEmpfänger is
                            ' then called whether the recipient changed or not.
                            If smTT.VVEmpf(0) > Nothing Then
                                If _VVEmpf1Neu <> smTT.VVEmpf(0) Then
                                    smVersorg.delEmpfänger(smTT, 0)    'rücken & Empfänger löschen
                                Else
                                    'unverändert
                                End If
                            End If
                            smTTEmpf = smSim.TTObjKeyStNr(_VVEmpf1Neu)
                            smVersorg.addEmpfänger(smTT, smTTEmpf, 0, smSim.StartNr)
                        Else
                            ' Emptying the field removes the recipient that slot 0 held before.
                            If smTT.VVEmpf(0) > 0 Then            '--- vorher Empfänger 1 ---
                                smVersorg.delEmpfänger(smTT, 0)
                            End If
                        End If

                        ' Slots 1 and 2 follow the same replace, re-add or remove pattern as slot
                        ' 0, without the Zuladung check.
                        If _VVEmpf2Neu > 0 Then                   '--- Empfänger 2 ---
                            If smTT.VVEmpf(1) > Nothing Then
                                If _VVEmpf2Neu <> smTT.VVEmpf(1) Then
                                    smVersorg.delEmpfänger(smTT, 1)
                                Else
                                    'unverändert
                                End If
                            End If
                            smTTEmpf = smSim.TTObjKeyStNr(_VVEmpf2Neu)
                            smVersorg.addEmpfänger(smTT, smTTEmpf, 1, smSim.StartNr)
                        Else
                            If smTT.VVEmpf(1) > 0 Then            '--- vorher Empfänger 2 ---
                                smVersorg.delEmpfänger(smTT, 1)
                            End If
                        End If

                        If _VVEmpf3Neu > Nothing Then
                            If smTT.VVEmpf(2) > Nothing Then                   '--- Empfänger 3 ---
                                If _VVEmpf3Neu <> smTT.VVEmpf(2) Then
                                    smVersorg.delEmpfänger(smTT, 2)
                                Else
                                    'unverändert
                                End If
                            End If
                            smTTEmpf = smSim.TTObjKeyStNr(_VVEmpf3Neu)
                            smVersorg.addEmpfänger(smTT, smTTEmpf, 2, smSim.StartNr)
                        Else
                            If smTT.VVEmpf(2) > Nothing Then             '--- vorher Empfänger 3 ---
                                smVersorg.delEmpfänger(smTT, 2)
                            End If
                        End If
                        '-------------- evt. neuer Zielpos eingegeben : ZielPos der gesamten Taktikzeit
                        If ZielPos.Text > Nothing Then
                            ' A string compared with Nothing is compared with the empty string, so
                            ' this branch runs for any non-empty target field. The manual target
                            ' is applied once per valid entry, because _EingabeZiel is reset after
                            ' use.
                            smStand = smSim.StandObjKeyStNr(smSim.StartNr)  'Aus Eingabe: nur für diese Taktikzeit  gültig
                            If _EingabeZiel = True Then
                                smStand.ZielPosMan = True
                                smStand.ZielPos = _ZielPosNeu
                                smStand.ZielPosSaveMan = _ZielPosNeu
                                _EingabeZiel = False
                            End If

                            ' smTT is looked up again before SetTaktikBtnAkt, and the rider and
                            ' task writes further down go to the object returned here.
                            smTT = smSim.TTObjKeyStNr(smSim.StartNr)
                            smTaktik.SetTaktikBtnAkt(smTT, False)   'neu --- 27.11.2014 ---

                        Else                                    '---aus Eingabe gelöscht : alten Zielpos wieder-herstellen, sofern disponiert ---
                            ' When the target field is cleared, a manual target stored in
                            ' ZielPosSaveMan is copied back into ZielPos and both the memory and
                            ' the manual flag are cleared. Without a stored target, ZielPos is
                            ' reset to 0.
                            If smStand.ZielPos > 0 Then
                                If smStand.ZielPosSaveMan > 0 Then    'eingegebenen Zielpos aus Memory wieder darstellen
                                    smStand.ZielPos = smStand.ZielPosSaveMan
                                    smStand.ZielPosSaveMan = Nothing
                                    smStand.ZielPosMan = False
                                Else
                                    smStand.ZielPos = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
                '---- in jedem Fall: "Fahren in der Gruppe" ------------------------------------------
                If _VfFahrer5Neu > 0 Then
                    ' Rider slots are written whenever the VVausetzen message did not appear, even
                    ' after a duplicate-rider message, and empty fields become 0.
                    smTT.VfFahrer(4) = _VfFahrer5Neu
                Else
                    smTT.VfFahrer(4) = 0
                End If
                If _VfFahrer4Neu > 0 Then
                    smTT.VfFahrer(3) = _VfFahrer4Neu
                Else
                    smTT.VfFahrer(3) = 0
                End If
                If _VfFahrer3Neu > 0 Then
                    smTT.VfFahrer(2) = _VfFahrer3Neu
                Else
                    smTT.VfFahrer(2) = 0
                End If
                If _VfFahrer2Neu > 0 Then
                    smTT.VfFahrer(1) = _VfFahrer2Neu
                Else
                    smTT.VfFahrer(1) = 0
                End If
                If _VfFahrer1Neu > 0 Then
                    smTT.VfFahrer(0) = _VfFahrer1Neu
                Else
                    smTT.VfFahrer(0) = 0
                End If

                ' Example: riders 7 and 9 typed into fields 1 and 4 give slots [7,0,0,9,0], which
                ' become [7,9,0,0,0].
                Call comprFremdFhr(smTT)    'checken und rücken

                smTT.AufgAdj = AufgAdj.Checked
                smTT.AufgKreisel = TaskBreakCheck.Checked
                smTT.AufgPl = AufgPl.Checked
                smTT.AufgSieg = AufgSieg.Checked
                smTT.AufgSpH = AufgSprH.Checked
                smTT.AufgSpr = AufgSpr.Checked

                '-- Aufgaben-Tempo: laufend neu berechnen ohne Justierung
                If smTT.AufgTmp = False And AufgTmp.Checked = True Then       'wenn Valid->True
                    ' The old smTT.AufgTmp is compared with the checkbox before AufgTmp is
                    ' overwritten below. Only an off-to-on or on-to-off change touches
                    ' smStand.AufgTempoMan, and an unchanged box leaves it as it was.
                    smStand.AufgTempoMan = True                               'Memory  True 
                Else
                    If smTT.AufgTmp = True And AufgTmp.Checked = False Then   'wenn Valid->False
                        smStand.AufgTempoMan = False                          'Window = AufgabenTempoBefehl
                    End If
                End If
                '-- Aufgaben-Tempo
                smTT.AufgAusr = AufgAusr.Checked
                smTT.AufgAusrJ = EquipNowCheck.Checked
                smTT.AufgVerf = AufgVerf.Checked
                smTT.AufgVerfJ = AvailableNowCheck.Checked
                smTT.AufgTmp = AufgTmp.Checked
                smTT.AufgZug = AufgZug.Checked           'ZugArbeit 
                '--- Zielposition = Gruppe im Wind Zugarbeit ---
                If smTT.AufgZug = True Then
                    ' Zugarbeit overrides parts of the input just copied. ZielPos becomes
                    ' SumFhrVorGrpn plus 4 with AufgSieg or AufgSpr, otherwise plus 1 with AufgTmp
                    ' forced on, so a SumFhrVorGrpn of 12 gives 16 or 13. AufgAusr and AufgVerf
                    ' are cleared. The AufgTempoMan test has already run, so forcing AufgTmp here
                    ' does not update it.
                    smStand.ZielPosMan = True            'Zielposition setzen
                    If smTT.AufgSieg = True Or smTT.AufgSpr = True Then
                        smStand.ZielPos = _groupSettings.SumFhrVorGrpn + 4
                    Else
                        smStand.ZielPos = _groupSettings.SumFhrVorGrpn + 1
                        smTT.AufgTmp = True      'Aufgabe Zugarbeit - Aufgabentempo nicht möglich
                    End If
                    smTT.AufgAusr = False
                    smTT.AufgVerf = False
                End If

                smTT.AufgSchonen = AufgScho.Checked
                smTT.AufgZt = TaskTimeCheck.Checked

                smTT.VVBedarf = VVBedarf.Checked
                smTT.FLBedarf = FLBedarf.Checked

                ' AufgZul acts as a one-shot command. delZuladung runs on smStand and the box is
                ' unchecked again, so it does not repeat on the next activation.
                If AufgZul.Checked = True Then          '29.06.2016 neu !!!
                    smVersorg.delZuladung(smStand)
                    AufgZul.Checked = False
                End If

            End If

            '-------------------- neu 09.10.2015 --------------------------------
            If BtnWeiter.Enabled = True Then
                BtnAkt.Enabled = True
                BtnWeiter.Focus()
            Else
                BtnFreeze.Enabled = True
                BtnAkt.Enabled = False
                BtnPause.Focus()
            End If
            ' This reset runs after every submission that raised no exception, rejected ones
            ' included, so edit mode ends here and fillTT redraws the panel. Whether BtnAkt stays
            ' enabled depends on BtnWeiter.
            BtnZurück.Enabled = False
            _updTTaktiv = False
            fillTT(True, _updTTaktiv, smSim.StartNr)
        Catch ex As Exception
            ' Errors, including a CInt failure on non-numeric text, are shown only when
            ' Auslieferung is False and are swallowed otherwise. Either way the button reset is
            ' skipped, and _updTTaktiv keeps its value.
            If smSim.Auslieferung = False Then MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Leaves edit mode without writing anything: the buttons return to their closed state,
    ''' _updTTaktiv is cleared and fillTT redraws the panel.
    ''' </summary>
    Private Sub BtnTTZrck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZurück.Click

        BtnFreeze.Enabled = True
        BtnAkt.Enabled = False
        BtnZurück.Enabled = False
        _updTTaktiv = False
        fillTT(True, _updTTaktiv, smSim.StartNr)

    End Sub
    ''' <summary>
    ''' Moves riders toward the front of the five VfFahrer slots. Each step moves a rider into
    ''' an empty slot directly left of it. There are four passes, whose last checked pair is
    ''' slots 3-4, then 2-3, then 1-2, then 0-1. An integer Nothing is 0, so an empty slot is one holding
    ''' 0.
    ''' </summary>
    Public Sub comprFremdFhr(smTTtemp1 As SimTT)

        ' In the worst case, [0,0,0,0,9], each pass moves the 9 one slot left, so it reaches slot
        ' 0 after the fourth pass.
        Dim i, k As Integer
        For i = 0 To 3
            For k = 0 To 3 - i
                If smTTtemp1.VfFahrer(k) = Nothing And smTTtemp1.VfFahrer(k + 1) > Nothing Then
                    smTTtemp1.VfFahrer(k) = smTTtemp1.VfFahrer(k + 1)
                    smTTtemp1.VfFahrer(k + 1) = Nothing
                End If
            Next k
        Next i
    End Sub

    Private Sub ZielPos_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' A disabled BtnProfEtp marks the stage view as the one shown, so a click on the picture
    ''' redraws the stage. Otherwise the section view is redrawn.
    ''' </summary>
    Private Sub Profil_Click(sender As Object, e As EventArgs) Handles Profil.Click

        If BtnProfEtp.Enabled = False Then             'Etappe
            cpProf.SetSkalierung(Profil, smEtp.IstLg, smEtp.HöheMax)
            cpProf.FillProfEtp(Profil, smSim.EtAbListObjBykm)
            cpProf.FillProfEtpFhr(smSim, Me)
        Else  'Etappenabschnitt
            callfillProfEtAb()
        End If
    End Sub

    ''' <summary>
    ''' When gpProfil is collapsed to _GrBoxHMin, it is expanded first and the button icon is
    ''' swapped, with the picture kept 34 pixels shorter than its box. The previous button image is
    ''' disposed only if it was actually replaced.
    ''' </summary>
    Private Sub ProfilEtAb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProfEtAb.Click
        Dim oldImage As System.Drawing.Image = BtnProfil.Image

        If gpProfil.Height = _GrBoxHMin Then
            ' The icon path is relative to the current working directory, so Image.FromFile throws
            ' if the file is not found there.
            BtnProfil.Image = Image.FromFile(CurDir() + "/Controls/ARW03UP.ICO")
            gpProfil.Height = cpProf.SetPicHöhe(_ProfHMax)
            Profil.Height = gpProfil.Height - 34
            toolTipp.SetToolTip(BtnProfil, TippZu)
        End If
        If oldImage IsNot Nothing AndAlso oldImage IsNot BtnProfil.Image Then oldImage.Dispose()

        BtnProfEtp.Enabled = True

        Call locateZZ1()
        Call locateGesEz()

        BtnProfil.Focus()
        callfillProfEtAb()
    End Sub
    Private Sub callfillProfEtAb()

        ' Keeps the first 15 characters of the group title and appends the view name. A title
        ' shorter than 15 characters makes Substring throw.
        gpProfil.Text = gpProfil.Text.Substring(0, 15) & "Etappen-Abschnitt"
        BtnProfEtAb.Enabled = False
        gpProfil.Refresh()
        ' A new image, so the section view is not drawn over the stage view.
        Profil.Image = Nothing

        cpProf.FillProfEtAb(smSim, Profil)

    End Sub
    ''' <summary>
    ''' Works like the section handler, but for the stage view. BtnProfEtAb is re-enabled only when
    ''' EtpTypZf is False, so otherwise the section view stays unavailable.
    ''' </summary>
    Private Sub ProfilEtp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProfEtp.Click
        Dim oldImage As System.Drawing.Image = BtnProfil.Image

        If gpProfil.Height = _GrBoxHMin Then
            BtnProfil.Image = Image.FromFile(CurDir() + "/Controls/ARW03UP.ICO")
            gpProfil.Height = cpProf.SetPicHöhe(_ProfHMax)
            Profil.Height = gpProfil.Height - 34
            toolTipp.SetToolTip(BtnProfil, TippZu)
        End If
        If oldImage IsNot Nothing AndAlso oldImage IsNot BtnProfil.Image Then oldImage.Dispose()

        If smSim.EtpTypZf = False Then BtnProfEtAb.Enabled = True
        BtnProfEtp.Enabled = False

        Call locateZZ1()
        Call locateGesEz()

        gpProfil.Text = gpProfil.Text.Substring(0, 15) & "Etappe"
        gpProfil.Refresh()

        BtnProfil.Focus()

        cpProf.SetSkalierung(Profil, smEtp.IstLg, smEtp.HöheMax)
        cpProf.FillProfEtp(Profil, smSim.EtAbListObjBykm)
        cpProf.FillProfEtpFhr(smSim, Me)

    End Sub


    ''' <summary>
    ''' With _HeliSpurMaßstab at 2, the mouse position is halved back to lane coordinates. Under
    ''' Option Strict Off the Double quotient is rounded to the nearest integer with halves going to
    ''' even, so X 101 gives 50 and X 103 gives 52.
    ''' </summary>
    Private Sub Fahrbahn_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ActiveLanePanel.MouseDown
        Dim i, res As Integer

        If _HeliSpurMaßstab = 2 Then
            res = e.X / 2
            i = e.Y / 2
        Else
            res = e.X
            i = e.Y
        End If
        ' searchFahrer returns a start number, and a result above 0 means a rider was hit. The
        ' variable that held the Y coordinate is reused for it.
        i = cpHeli.searchFahrer(smSim, res, i)

        If i > 0 Then

            Me.fillFahrer(0, _SelectGr)   'clear Selektion 

            smTT = smSim.TTObjKeyStNr(i)
            ' The title keeps its first 22 characters and gets the rider's name appended, so a
            ' shorter title makes Substring throw.
            gpHeliStr.Text = gpHeliStr.Text.Substring(0, 22) + smTT.FhrName
            SubjectGroup.Text = i & "  " & smTT.FhrName
            _SelectTT = True

            '----------------------neu 29.04.2016 -------------------------------
            Call prepareTTupd()

            ' _changeTT compares the hit with the previous smSim.StartNr. StartNr is updated only
            ' after fillTT, so the comparison and fillTT both still see the old rider.
            If smSim.StartNr = i Then
                _changeTT = False
            Else
                _changeTT = True
            End If
            fillTT(_changeTT, _updTTaktiv, i)
            smSim.StartNr = i
        End If
    End Sub

    ''' <summary>
    ''' Switches the lane view to double scale. The two scale buttons are kept mutually exclusive,
    ''' so only the other scale can be chosen.
    ''' </summary>
    Private Sub BtnFhrGroß_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHeliSpurGroß.Click

        _HeliSpurMaßstab = 2
        BtnHeliSpurKlein.Enabled = True
        BtnHeliSpurGroß.Enabled = False
    End Sub
    Private Sub BtnFhrKlein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHeliSpurKlein.Click
        _HeliSpurMaßstab = 1
        BtnHeliSpurGroß.Enabled = True
        BtnHeliSpurKlein.Enabled = False
    End Sub
    Private Sub HeliStr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StreckeAkt.Click

        cpHeli.fillHeliStr(smSim, Me, _SelectGr)
    End Sub
    ''' <summary>
    ''' Halves the scale and redraws. The minus button is disabled once the value falls below 0.5,
    ''' and any halving re-enables the plus button.
    ''' </summary>
    Private Sub BtnMaßstabM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMaßstabMinus.Click
        _HeliStrMaßstab = _HeliStrMaßstab / 2
        If _HeliStrMaßstab < 0.5 Then
            BtnMaßstabMinus.Enabled = False
        End If
        BtnMaßstabPlus.Enabled = True
        cpHeli.fillHeliStr(smSim, Me, _SelectGr)
    End Sub
    ''' <summary>
    ''' Doubles the scale and redraws. The plus button is disabled once the value exceeds 8.
    ''' </summary>
    Private Sub BtnMaßstabP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMaßstabPlus.Click
        _HeliStrMaßstab = _HeliStrMaßstab * 2
        If _HeliStrMaßstab > 8 Then
            BtnMaßstabPlus.Enabled = False
        End If
        BtnMaßstabMinus.Enabled = True
        cpHeli.fillHeliStr(smSim, Me, _SelectGr)
    End Sub

    ''' <summary>
    ''' Handled on MouseDown, so any mouse button triggers it, while keyboard activation, which
    ''' raises only Click, does not. Team, group and rider selection and smSim.StartNr are all set
    ''' to 0 before the rider list is refilled.
    ''' </summary>
    Private Sub BtnFaAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnFaAll.MouseDown

        _SelectTm = 0
        _SelectGr = 0
        _SelectGrFhr = 0
        smSim.StartNr = 0

        ' A tactic panel taller than _TTHMin is passed to BtnTTClick_exec before the list is
        ' refilled.
        If SubjectGroup.Height > _TTHMin Then BtnTTClick_exec()

        If smSim.EtpTypZf = True Then
            Call fillFahrerZf("0")
        Else
            Call fillFahrer(_SelectTm, _SelectGr)
        End If
        BtnFaAll.Enabled = False
        gpFahrer.Refresh()

    End Sub

    ''' <summary>
    ''' newEtp is True when _maxZzIdx equals the count of EtAbListObjBykm. The modal dialog is
    ''' disposed after it closes, and errors are caught only in this dialog handler.
    ''' </summary>
    Private Sub BtnZZall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZZall.Click
        Dim ret As System.Windows.Forms.DialogResult
        Dim newEtp As Boolean

        If _maxZzIdx = smSim.EtAbListObjBykm.Count Then newEtp = True

        Try
            Dim frm As New IntermediateStandingsForm(smSim, "ZwZt", _maxZzIdx, newEtp)
            ret = frm.ShowDialog(Me)
            frm.Dispose()
        Catch ex As Exception
            If smSim.Auslieferung = False Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the same dialog in SprPkt mode with _maxSwIdx. There is no Try here, so an exception
    ''' propagates out of the handler.
    ''' </summary>
    Private Sub BtnSprAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSprAll.Click
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New IntermediateStandingsForm(smSim, "SprPkt", _maxSwIdx, False)
        ret = frm.ShowDialog(Me)
        frm.Dispose()
    End Sub
    Private Sub BtnBrgAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrgAll.Click
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New IntermediateStandingsForm(smSim, "BrgPkt", _maxBwIdx, False)
        ret = frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the rider selection, then refills the times list through FillZZ with the stored last
    ''' number, count, table and displayed section index, and retitles the group box.
    ''' </summary>
    Private Sub BtnEzAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnEzAll.MouseDown

        smSim.StartNr = 0
        _SelectGrFhr = 0
        If SubjectGroup.Height > _TTHMin Then
            BtnTTClick_exec()
        End If
        Call FillZZ(True, lastNrZZ, lastCountZZ, _dsTableZZ, EtAbIdxDisp, 0, "")

        BtnEzAll.Enabled = False
        FinalTimeGroup.Text = "Endstand Etappe"
        FinalTimeGroup.Refresh()

    End Sub

    ''' <summary>
    ''' Does the same reset as the stage-times button, then fills the overall standings with an
    ''' empty string argument.
    ''' </summary>
    Private Sub BtnGesAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnGesAll.MouseDown

        smSim.StartNr = 0
        _SelectGrFhr = 0
        If SubjectGroup.Height > _TTHMin Then
            BtnTTClick_exec()
        End If
        fillGesamtStand("")
        BtnGesAll.Enabled = False
        gpGesStEz.Refresh()
    End Sub
    ''' <summary>
    ''' Each of the dialog buttons opens StandingsForm modally with its own mode string and disposes
    ''' it after closing. Like the other buttons here, it reacts to MouseDown.
    ''' </summary>
    Private Sub BtnEzDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnEzDlg.MouseDown
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New StandingsForm(smSim, "EtpZeit")
        ret = frm.ShowDialog(Me)
        frm.Dispose()
    End Sub
    Private Sub BtnGesDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnGesDlg.MouseDown
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New StandingsForm(smSim, "GesZeit")
        ret = frm.ShowDialog(Me)
        frm.Dispose()

    End Sub
    ''' <summary>
    ''' Passes conn as well as smSim to SimSelEtpErgDlg.
    ''' </summary>
    Private Sub BtnAllEtpDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnEtpDlg.MouseDown
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New SimSelEtpErgDlg(conn, smSim)
        ret = frm.ShowDialog(Me)
        frm.Dispose()

    End Sub
    ''' <summary>
    ''' Refills the team final-time list with an empty string and the count of EtAbZZListObjByKm,
    ''' then disables its button.
    ''' </summary>
    Private Sub BtnAllEndZtTmDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnEndZtTmAlle.MouseDown
        Call FillEz1Tm("", smSim.EtAbZZListObjByKm.Count)
        BtnEndZtTmAlle.Enabled = False
        gpEndZtTm.Refresh()
    End Sub

    Private Sub BtnGesSprDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnGesSprDlg.MouseDown
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New StandingsForm(smSim, "GesSpr")
        ret = frm.ShowDialog(Me)
        frm.Dispose()
    End Sub
    Private Sub BtnGesBrgDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnGesBrgDlg.MouseDown
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New StandingsForm(smSim, "GesBrg")
        ret = frm.ShowDialog(Me)
        frm.Dispose()
    End Sub
    Private Sub BtnGesTmDlg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnGesTmDlg.MouseDown
        Dim ret As System.Windows.Forms.DialogResult

        Dim frm As New StandingsForm(smSim, "GesTm")
        ret = frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

End Class
