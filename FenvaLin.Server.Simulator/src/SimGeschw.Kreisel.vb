' Speed rules for riders in a group: a rotating lead, a once-per-group speed adjustment, a power
' limit, the neutralised start, random variation, blocking by nearby riders and coasting.
' GsKreisel is the core routine. Each stage returns 0 to mean "not decided", which hands control
' to the next stage. When no rule applies, it takes the lead itself and adds the group adjustment
' that GsGrpZusSchluss stores in smGrp.ZuAbschlag. The routines share the class's underscore
' fields and smTT, smGrp, smStandNachF and smStandVorF, which must be current for the rider before
' a call. Every routine except GsNeuVar reports exceptions through smSim.SmFehler and does not
' rethrow.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Public Class SimGeschw

	''' <summary>
	''' Computes the group's speed adjustment only while smGrp.ZuAbschlag is 0, so later riders of
	''' the same group reuse the stored value. A computed result of exactly 0 is recomputed on the
	''' next call.
	''' </summary>
	Private Sub GsGrpZusSchluss(ByVal smStand As SimStand)
		Dim ang, deltaKm As Single
		Dim posFhr As Integer
		Dim cntextraTt As Integer
		Dim VZ As Single
		Dim smGrpX As SimGruppe
		
		Dim smStart As TimeSpan
		Dim smStop As TimeSpan
		Dim smDiff As TimeSpan
		smStart = Now.TimeOfDay
		
		smSim.cntGsGrpZusSchl = smSim.cntGsGrpZusSchl + 1
		
		Dim svrLazy As Single
		' Scales positive adjustments by how much of the stage has been ridden. For example,
		' GefEtpAnteil 0.64 gives 0.8.
		svrLazy = Sqrt(smStand.GefEtpAnteil)
		Try
			If smGrp.ZuAbschlag = 0 Then
				' Slows the leading group when it holds more than 80% of the riders on the road.
				' For example, 161 of 200 riders gives -0.1.
				If smStand.Gruppe = 1 And _anzGrpFhr > smSim.AnzFhrUnterwegs * 0.8 Then
					VZ = -0.1
					'verfolgen --> weit vorn
				ElseIf (smEtp.Typ = "emt" And smStand.GefEtpAnteil > 0.85) Or Abs(smStrAb.Neigung) > 4 Then
					VZ = +0.1
				Else
					'Etapoeifische Verzögerung
					If smStand.Gruppe = 1 Then
						' On "esl", a leading group with under 60% of the field slows more as the
						' stage goes on: 0.4 gives -0.05, 0.8 gives -0.15 and 0.95 gives -0.2.
						If smEtp.Typ = "esl" And _anzGrpFhr < smSim.AnzFhrUnterwegs * 0.6 Then
							If smStand.GefEtpAnteil < 0.5 Then
								VZ = -0.05
							ElseIf smStand.GefEtpAnteil < 0.7 Then
								VZ = -0.1
							ElseIf smStand.GefEtpAnteil < 0.9 Then
								VZ = -0.15
							Else
								VZ = -0.2
							End If
						ElseIf _anzGrpFhr < 12 And _anzGrpFhr > 2 Then
							' Leading groups of 3 to 11 riders get a bonus that shrinks with
							' distance ridden. From 0.9 onward VZ stays 0.
							If smStand.GefEtpAnteil < 0.5 Then
								VZ = 0.15
							ElseIf smStand.GefEtpAnteil < 0.7 Then
								VZ = 0.1
							ElseIf smStand.GefEtpAnteil < 0.9 Then
								VZ = 0.05
							End If
						ElseIf _anzGrpFhr > 11 Then
							' At exactly 0.85 no branch matches and VZ stays 0. At exactly 0.95
							' the last branch gives 0.05.
							If smStand.GefEtpAnteil < 0.85 Then
								VZ = -0.05
							ElseIf smStand.GefEtpAnteil > 0.95 Then
								VZ = 0.1
							ElseIf smStand.GefEtpAnteil > 0.85 Then
								VZ = 0.05
							End If
						Else
							' Reached only for a leading group of at most two riders.
							If smStand.GefEtpAnteil < 0.85 Then
								VZ = -0.1
							ElseIf smStand.GefEtpAnteil > 0.95 Then
								VZ = 0.2
							ElseIf smStand.GefEtpAnteil > 0.85 Then
								VZ = 0.1
							End If
						End If
						'mittlere Gruppen
					ElseIf _anzGrpFhr < 16 Then
						'vorderste oder hinterste Gruppe
						'Ausgleich zwischen zu schneller und zu langsamer Fahrt
						If smSim.GrpListPosCnt.Count > smStand.Gruppe Then
							' Looks up the group behind. If it is missing, cntextraTt and deltaKm
							' stay 0, so the gap tests below fail.
							smGrpTemp = smSim.GrpObjKeyNr(smStand.Gruppe + 1)
							If Not smGrpTemp Is Nothing Then
								cntextraTt = smGrpTemp.AnzFhr
								deltaKm = smStand.KmStand - smGrpTemp.KmStand
							End If
							posFhr = smSim.GrpPosCntByIdx(smStand.Gruppe - 1)
							
							' A group with posFhr below -3 and the next group within Abstand
							' behind slows by 0.3, but only if it has fewer than 10 riders and
							' fewer than that next group.
							If posFhr < -3 And deltaKm > 0 And deltaKm < smStand.Abstand Then
								If _anzGrpFhr < 10 And _anzGrpFhr < cntextraTt Then
									VZ = -0.3
								End If
							ElseIf posFhr > 3 Then
								' With posFhr above 3 the group accelerates. The push is strongest
								' (0.45) when the group behind is further back than Abstand.
								If deltaKm > smStand.Abstand And smStand.Abstand > 0 Then
									VZ = 0.45
								ElseIf deltaKm = 0 And smStand.Gruppe > 1 Then
									VZ = 0.4
								Else
									VZ = 0.35
								End If
							End If
						End If
						
						' These corrections add to the VZ chosen above: +0.1 when the group ahead
						' is smaller, and -0.1 for groups further back when the group behind is
						' larger.
						smGrpX = smSim.GrpObjKeyNr(smStand.Gruppe - 1)
						If Not smGrpX Is Nothing Then
							If smGrpX.AnzFhr < _anzGrpFhr Then
								VZ = VZ + 0.1
							End If
						End If
						
						If smStand.Gruppe > 4 Or smStand.Position > 20 Then
							smGrpX = smSim.GrpObjKeyNr(smStand.Gruppe + 1)
							If Not smGrpX Is Nothing Then
								If smGrpX.AnzFhr > _anzGrpFhr Then
									VZ = VZ - 0.1
								End If
							End If
						End If
					ElseIf smStand.AnzFhrVorgGrp > 60 And smStand.GefEtpAnteil > 0.9 And smEtp.Typ <> "esl" Then
						' Groups of 16 or more riders, other than the leading group, with over 60
						' riders ahead ease off late on non-"esl" stages.
						VZ = VZ - 0.1
					ElseIf smStand.GefEtpAnteil > 0.8 Then
						VZ = VZ + 0.1
					Else
						' Example: GefEtpAnteil 0.6 gives -0.1. With RückstandLfd of 1 minute,
						' Extra is 4 - 1 = 3. If fewer than 15 riders are ahead, VZ drops by a
						' further 0.15 to -0.25.
						VZ = VZ + smStand.GefEtpAnteil / 3 - 0.3
						Dim Extra As Single
						Extra = (1 - smStand.GefEtpAnteil) * 10 - smStand.RückstandLfd.TotalMinutes
						If smStand.AnzFhrVorgGrp < 15 Then VZ = VZ - Extra / 20
					End If
				End If
				
				' With a time gap over 5 s, later groups get a push that grows with group number
				' and depends on stage type. For example, group 3 on "esl" gets +0.5. A positive
				' total is then divided by fact and scaled by svrLazy: 0.5 / 1 * 0.8 = 0.4.
				If smStand.RückstandLfd.TotalSeconds > 5.0# Then
					Dim fact As Integer
					Select Case smEtp.Typ
						Case "esl"
							VZ = VZ + (smStand.Gruppe - 1) / 4
							fact = 1
						Case "efl"
							VZ = VZ + (smStand.Gruppe - 1) / 15
							fact = 2
						Case "ehg"
							VZ = VZ + (smStand.Gruppe - 1) / 50
							fact = 3
						Case Else
							fact = 4
					End Select
					If VZ > 0 Then VZ = VZ / fact * svrLazy
				End If
				
				If smStand.Gruppe < 6 Then
					' The first five groups get a bonus that rises with group size and with
					' distance ridden. Later groups get one scaled by svrLazy. Both are divided by
					' the number of riders in the standings list.
					VZ = VZ + smFunk.MinWert(100, _anzGrpFhr) * smStand.GefEtpAnteil / smSim.StandListObjByPos.Count / 3
				Else
					VZ = VZ + smFunk.MaxWert(50, 100 - _anzGrpFhr) * svrLazy / smSim.StandListObjByPos.Count / 4
				End If
				VZ = VZ + _sumFhrVorGrpn / 1000 * smStand.GefEtpAnteil
				' Adds a small term that grows with group number. For example, group 4 adds 2/30 ≈
				' 0.067.
				VZ = VZ + (Sqrt(smStand.Gruppe) / 30)
				
				If smEtp.Typ = "emt" Then VZ = VZ / 2
				
				smGrp.ZuAbschlag = VZ
				smStand.GsText = smStand.GsText & "GZ"
			End If
		Catch ex As Exception
			' If an exception occurs before the assignment, ZuAbschlag keeps its previous value.
			smSim.SmFehler(ex.ToString, False)
		End Try
	End Sub
	
	''' <summary>
	''' Decides smTT.AufgKreisel, i.e. whether the rider joins the rotation. Riders of the player's
	''' team skip the decision and keep their current flag. Every path that does not exit early
	''' widens SollAbstand by one bike length when the rider rotates and the gap is below LgFahrrad.
	''' </summary>
	Private Sub setKreisel(ByVal smStand As SimStand)
		Dim posInGrp, anzFhrGrp, cntMaxKr, VZ, gefEtp, diffZeit As Single
		Dim i, maxKr As Integer
		Dim SpeedKreisel As Boolean
		Dim ang As Single
		
		Dim smStart As TimeSpan
		Dim smStop As TimeSpan
		Dim smDiff As TimeSpan
		smStart = Now.TimeOfDay
		
		smSim.cntsetKreis = smSim.cntsetKreis + 1
		
		'Alle nimmts auf !!!
		Try
			' SpeedKreisel = True means the rider stays out of the rotation. It is kept only if
			' one of the riders ahead in this group is breaking away with over 10000 left.
			SpeedKreisel = _grpAusrVers
			
			smTeam = smSim.TeamObjKeyId(smStand.TeamId)
			
			smSpieler = smSim.SimSplrObjIdx(smSim.SimSplrIdx)
			If smTeam.TeamAbk <> smSpieler.TeamAbk Then
				If SpeedKreisel Then
					SpeedKreisel = False
					' Checks the riders ahead in this group by absolute position _sumFhrVorGrpn +
					' i, at most eight of them. For the first rider in the group the loop does not
					' run.
					For i = 1 To smFunk.MinWert(9, _posInGrp, _anzGrpFhr) - 1
						smStandTemp = smSim.StandObjKeyPos(_sumFhrVorGrpn + i)
						If smStandTemp.AktionAusr > 0 And _restLgEtpFhr > 10000 Then 'Fahrer hinten
							SpeedKreisel = True
							Exit For
						End If
					Next
				End If
				If Not SpeedKreisel Then
					'1 Starke Fahrer ganz vorn, spielen nicht immer mit
					If smStand.Gruppe = 1 And _anzGrpFhr > 15 Then
						smTT.AufgKreisel = False
						Exit Sub
					End If
					'2 Sprint
					If smTT.AufgSieg And _anzGrpFhr > 10 Then
						smTT.AufgKreisel = False
						Exit Sub
					End If
					
					If _anzGrpFhr < 7 Then
						'In der letzten Phase top besetzen
						smTT.AufgKreisel = True
					ElseIf (smStand.GeschwFWind > 35 Or smStand.Geschwindigkeit > 42) And (_posInGrp < _maxKreisel / 2 Or smStand.Position > smSim.AnzFhrUnterwegs * 0.9) Then
						smTT.AufgKreisel = True
						'setzt insgesamt 10 Mann ein
					ElseIf smStand.GeschwFWind > 42 And (_posInGrp < _maxKreisel Or smStand.Position > smSim.AnzFhrUnterwegs * 0.9) Then
						smTT.AufgKreisel = True
					Else
						smTT.AufgKreisel = False
						Exit Sub
					End If
				Else
					smTT.AufgKreisel = False
					Exit Sub
				End If
			End If
			'mit sekundären Sprüngen: length-1
			'arbeitet gut
			If smTT.AufgKreisel And smStand.SollAbstand < smSim.LgFahrrad Then smStand.SollAbstand = smStand.SollAbstand + smSim.LgFahrrad
		Catch ex As Exception
			smSim.SmFehler(ex.ToString, False)
		End Try
	End Sub
	
	Private Function GsKreisel(ByVal smStand As SimStand, ByVal abstZiel As Single) As Single
		Dim posInGrp, maxKreisel, VZ, fhrBorg, deltaKmX As Single
		Dim posFhr As Integer
		Dim Stopper, StopX As Boolean
		Dim ausrNachF As Boolean
		Dim smStandX, smStandVorF As SimStand
		Dim smTTX As SimTT
		Dim pos, cntausr As Integer
		
		Dim smStart As TimeSpan
		Dim smStop As TimeSpan
		Dim smDiff As TimeSpan
		smStart = Now.TimeOfDay
		
		smSim.cntGsKreis = smSim.cntGsKreis + 1
		
		Try
			' Set on entry and not reset here.
			_supressGsVar = True
			'Ausreisser zum Kreisel integrieren
			
			If smStand.Ausgeschert And smTT.AufgKreisel And _
			    _posInGrp < _maxKreisel And _
			    _posInGrp < _anzGrpFhr Then
				' A rider pulled out of line with more than 8 behind simply ends the pull-out.
				' Otherwise the code searches backward for the first follower who is not rotating
				' or who has a gap of more than 8 behind.
				If smStand.AbstandHinten > 8 Then
					smStand.AktionAuss = 0
				Else
					For cntausr = 1 To _anzGrpFhr - 1
						smStandX = smSim.StandObjKeyPos(smStand.Position + cntausr)
						If Not smStandX Is Nothing Then
							smTTX = smSim.TTObjKeyStNr(smStandX.StartNr)
							If Not smTTX Is Nothing Then
								If Not smTTX.AufgKreisel Or smStandX.AbstandHinten > 8 Then
									pos = smStand.Position + cntausr
									ausrNachF = True
									Exit For
								End If
							End If
						End If
					Next
				End If
			End If
			
			If ausrNachF Then
				If smStand.Position = pos Then
					If deltaKmX < smSim.LgFahrrad Then
						VZ = (smGrp.AvgGeschw - smStand.Geschwindigkeit + 0.5) / 4
					Else
						VZ = (smGrp.AvgGeschw - smStand.Geschwindigkeit + 1) / 3
					End If
					smStand.AktionAuss = 0
					_turboStufe = 2
					smStand.GsText = smStand.GsText & "Kr---"
				Else
					If Not smTTNachF Is Nothing Then
						' The rider just ahead of the breaking point. Its target blends the
						' follower's speed twice with the group average. For example, follower 40,
						' average 43, own speed 41 gives ((80 + 43) / 3 - 41 - 1) / 5 = -0.2.
						If smStand.Position = pos - 1 Then
							If deltaKmX < smSim.LgFahrrad Then
								VZ = ((smStandNachF.Geschwindigkeit * 2 + smGrp.AvgGeschw) / 3 - smStand.Geschwindigkeit - 1) / 5
							Else
								VZ = ((smStandNachF.Geschwindigkeit * 2 + smGrp.AvgGeschw) / 3 - smStand.Geschwindigkeit - 0.5) / 5
							End If
							_turboStufe = 1
							smStand.GsText = smStand.GsText & "Kr--"
						Else
							'2 X berück.
							If Not smStandNachF Is Nothing Then
								VZ = ((smStandNachF.Geschwindigkeit * 2 + smGrp.AvgGeschw) / 3 - smStand.Geschwindigkeit - 1.5) / 3
							Else
								VZ = (smGrp.AvgGeschw - smStand.Geschwindigkeit - 1.5) / 3
							End If
							_turboStufe = 0.5
							smStand.GsText = smStand.GsText & "Kr-"
						End If
					End If
					' Marks the rider as pulling out, unless a pull-out is already running.
					If smStand.AktionAuss = 0 Then smStand.AktionAuss = 30
				End If
				GsKreisel = GsBeschleunigungFix(smStand, VZ, smStand.GefEtpAnteil)
				_supressGrupp = True
			ElseIf abstZiel > 0 And abstZiel < 1000 And (smTT.RoSprinter Or smTT.AufgSpr Or (smTT.PunkteSprintVortag < ((-(smSim.SimEtpNr - 2)) * 3))) Then
				VZ = 2 - smStand.BelastQuote
				_turboStufe = 1.5
				smStand.GsText = smStand.GsText & "Sw"
				GsKreisel = GsBeschleunigungFix(smStand, VZ, smStand.GefEtpAnteil)
			End If
			
			If GsKreisel = 0 Then
				Dim AbstVorn As Integer
				posFhr = 1
				' Scans the riders ahead. deltaKmX is the gap after this step's distance. Stopper
				' is set when a rider who is not pulled out is within max(15, RelAbstandWS) and
				' not behind. The scan gives up on a gap over three times RelAbstandWS or a
				' negative gap. The last rider in the group also stops at a moderate gap.
				Do While Not Stopper
					smStandVorF = smSim.StandObjKeyPos(smStand.Position - posFhr)
					If Not smStandVorF Is Nothing Then
						deltaKmX = smStandVorF.KmStand - smStand.KmStand - smStand.FahrStrecke
						If Not smStandVorF.Ausgeschert Then
							If (deltaKmX < smFunk.MaxWert(15, smStand.RelAbstandWS)) And deltaKmX >= 0 Then
								Stopper = True
								Exit Do
							ElseIf deltaKmX > smStand.RelAbstandWS * 3 Then
								Exit Do
							ElseIf deltaKmX < 0 Then
								Exit Do
							End If
							If _posInGrp = _anzGrpFhr Then
								Stopper = True
								Exit Do
							End If
						End If
					End If
					' The scan ends once posFhr reaches _posInGrp - 1. For example, _posInGrp 5
					' checks the four riders ahead, while the group's first rider checks only the
					' one rider directly in front. A missing rider does not end the scan.
					If _posInGrp - posFhr < 2 Then Exit Do
					posFhr = posFhr + 1
				Loop
				AbstVorn = posFhr
				If Stopper Then
					smStandVorF = smSim.StandObjKeyPos(smStand.Position - AbstVorn)
					' If the wheel found ahead belongs to a breakaway, a rider with a chase task
					' switches to chasing. Across teams this happens only when the stage type is
					' not "fzt".
					If smStandVorF.AktionAuss = 0 Then
						If smStandVorF.TeamId = smStand.TeamId Or smSim.EtpTyp <> "fzt" Then
							If smStandVorF.AktionAusr > 0 Then
								If smTT.AufgVerf Then
									smStand.SetVerf(_restLgEtpFhr)
									'Ausreißer ziehen mit
									GsKreisel = GsVerfolgen(smStand)
								End If
							End If
						End If
					End If
				ElseIf _posInGrp = 1 And smStand.BelastQuote < 1.8 Then
					' A group leader with nobody close ahead and BelastQuote below 1.8 takes the
					' lead instead.
					GsKreisel = GsGrpFührung(smStand, False)
				End If
			End If
			
			If GsKreisel = 0 Then
				If Stopper Then
					' Example: BelastQuote 1.2 at _posInGrp 10 gives 4 - 1.2 - 0.2 = 2.6.
					_turboStufe = 4 - smStand.BelastQuote - _posInGrp / 50
					'Gleiches Gewicht bei Kurzauto der Abstand > sollAbstand
					If smGrp.keineFührAlleVoraus And deltaKmX < smSim.LgFahrrad + 1 Or smStandVorF.AktionAusr > 1 And smStand.AbstandHinten < smStand.RelAbstandWS Then
						GsKreisel = GsGrpFührung(smStand, False)
					Else
						If smStand.GeschwFWind < 25 And smStrAb.Neigung < 4 Then
							VZ = 4 - smStand.BelastQuote
						Else
							' In wind or on climbs, a gap larger than SollAbstand adds its square
							' root. For example, gap 13 with SollAbstand 4 adds 3.
							VZ = 2 - smStand.BelastQuote
							If deltaKmX > smStand.SollAbstand Then VZ = VZ + Sqrt(deltaKmX - smStand.SollAbstand)
						End If
						VZ = VZ + (smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit) * 0.3
						' Within one bike length and fewer than 5 lanes apart, the lane logic is
						' told to reduce speed.
						If deltaKmX < smSim.LgFahrrad And Abs(smStand.Spur - smStandVorF.Spur) < 5 Then smSpur.GsRedu = True
					End If
				Else
					If smStand.AktionAusr > 0 Then
						GsKreisel = GsAusreissen(smStand)
					ElseIf smStand.AbstandHinten > smSim.LgFahrrad And smStand.AbstandHinten < smStand.SollAbstand * 2 Then
						If _posInGrp = 1 Or deltaKmX > 10 Or Stopper Then
							If smStand.BelastQuote > 1.6 AndAlso Not smStandNachF Is Nothing AndAlso smStand.BelastQuote > smStandNachF.BelastQuote Then
								GsKreisel = GsAusscheren(smStand, True)
							ElseIf Not smStandNachF Is Nothing Then
								If smStand.BelastQuote > smStandNachF.BelastQuote + 0.5 Then
									GsKreisel = GsAusscheren(smStand, True)
									'ausscheren vorbereiten 1/2
									'1 ausscheren 1/3
									'1 zum Arbeitsaufruf wird dieser wohl nicht reichen 0/3
								ElseIf smStand.AktionFührung > 20 And smStand.BelastQuote > smStandNachF.BelastQuote + 0.4 Then
									GsKreisel = GsAusscheren(smStand, True)
								ElseIf smStand.AktionFührung > 40 And smStand.BelastQuote > smStandNachF.BelastQuote + 0.3 Then
									GsKreisel = GsAusscheren(smStand, True)
								ElseIf smStand.AktionFührung > 50 And smStand.BelastQuote > smStandNachF.BelastQuote + 0.2 Then
									GsKreisel = GsAusscheren(smStand, True)
								ElseIf smStand.AktionFührung > 60 And smStand.BelastQuote > smStandNachF.BelastQuote + 0.1 Then
									GsKreisel = GsAusscheren(smStand, True)
								ElseIf smStand.AktionFührung > 70 Then
									GsKreisel = GsAusscheren(smStand, True)
								End If
							End If
						End If
						'Windschatten ausnutzen
					ElseIf smStand.AbstandHinten < 50 And smStand.AbstandHinten > 20 Then
						' A gap behind of 20–50 eases off slightly.
						VZ = -0.1
					End If
				End If
				' No rule applied, so the rider takes the lead. The + 0.01 keeps the square root
				' above zero at stage start. For example, AufgTmp with BelastQuote 1.0 and
				' GefEtpAnteil 0.49 gives 1.4 - 1 + 0.354 ≈ 0.754.
				If GsKreisel = 0 And VZ = 0 Then
					If smTT.AufgTmp Then
						VZ = 1.4 - smStand.BelastQuote + Sqrt(smStand.GefEtpAnteil + 0.01) / 2
					ElseIf smGrp.keineFührAlleVoraus Then
						VZ = 1.35 - smStand.BelastQuote + Sqrt(smStand.GefEtpAnteil + 0.01) / 2 - ((smStand.AbstandHinten - smStand.SollAbstand) / 10)
					Else
						'Gruppe mit Fahrt vorn
						If _grpAvgGeschw - smStand.Geschwindigkeit > 3 And smStand.AbstandHinten > 4 Then
							VZ = (_grpAvgGeschw - smStand.Geschwindigkeit + 1) / 12
						Else
							VZ = 1.3 - smStand.BelastQuote + Sqrt(smStand.GefEtpAnteil + 0.01) / 2
						End If
					End If
					' Clearing keineFührAlleVoraus means the next rider of this group no longer
					' takes that branch.
					smStand.setFührung(True, False)
					smGrp.keineFührAlleVoraus = False
					
					If Not smSim.EtpTypZf Then
						'Geschwindigkeitsanpassung nach Abweichung vom festgelegten Gruppen Tempo
						'anpassen an die Gruppe
						GsGrpZusSchluss(smStand)
						' The stored group adjustment is added on every stage type except those
						' flagged EtpTypZf.
						VZ = VZ + smGrp.ZuAbschlag
					End If
				End If
			End If
			
			If GsKreisel = 0 Then
				smStand.GsText = smStand.GsText & "Kr"
				smStand.AktionAuss = 0
				' Default path: the chosen VZ is applied and any pull-out state is cleared.
				GsKreisel = GsBeschleunigungFix(smStand, VZ, smStand.GefEtpAnteil)
				_supressGrupp = True
				
			End If
			' CInt rounds Windschatten * 10. For example, 3.46 becomes 35, shown as 3.5.
			smStand.GsText = smStand.GsText & CInt(smStand.Windschatten * 10) / 10
			' smStandVorF is the last rider examined by the scan above, or Nothing if none was
			' found.
			smStand.SpurVorgabe = smSpur.setVorgabeSpurZf(smStand, smStandVorF, smStandNachF)
		Catch ex As Exception
			smSim.SmFehler(ex.ToString, False)
		End Try
	End Function
	
	''' <summary>
	''' Limits acceleration for overloaded riders. It applies only when vNeu exceeds the current
	''' speed, BelastQuote is above 1.3 and under 98% of the stage is ridden.
	''' </summary>
	Private Function GsLeistung(ByVal smStand As SimStand, ByVal vNeu As Single, ByVal abstWertung As Single, ByVal smEtAb As SimEtAb) As Single
		Dim stdVerf, stdMax As Single
		Dim flach, berg As Single
		Dim maxPPbr, maxPPfl, Aendr As Boolean
		
		Dim smStart As TimeSpan
		Dim smStop As TimeSpan
		Dim smDiff As TimeSpan
		smStart = Now.TimeOfDay


		' Overwrites the shared smTT with this rider's entry.
		smTT = smSim.TTListObjByStNr(smStand.StartNr)
		
		berg = smTT.AvgLeistBrg
		flach = smTT.AvgLeistFla
		
		Try
			
			If vNeu > smStand.Geschwindigkeit Then
				If smStand.BelastQuote > 1.3 Then
					If smStand.GefEtpAnteil < 0.98 Then
						'L2 wird im Zeitfahren durch L1 simmuliert
						If smSim.EtpTyp = "esl" And smStand.GefEtpAnteil > 0.8 Then
						Else
							' With a sprint or mountain classification on this section, no limit
							' is applied.
							If smEtAb.SprintWertung > " " Or smEtAb.BergWertung > " " Then
							ElseIf smStand.AktionAusr > 0 And smStand.BelastQuote < 1.8 Then
							ElseIf smSim.EtpTypZf = False And smStand.AktionAusr = 0 And smStand.BelastQuote > 1.5 Then
								If smStand.Gruppe > 1 And smStand.Gruppe = smSim.GrpListObjByNr.Count Then
									'Ausscheren bilden
									If smStand.BelastQuote > 1.7 Then maxPPfl = True
								Else
									maxPPfl = True
								End If
							ElseIf Not smSim.EtpTypZf And smStand.AktionAusr = 0 Then
								If abstWertung < 3000 And abstWertung > 0 Then
									' Near a classification point the limit is raised. At
									' abstWertung 2000, BelastQuote must exceed sqrt(4000) / 20 ≈
									' 3.16.
									If smStand.BelastQuote > Sqrt(6000 - abstWertung) / 20 Then
										maxPPfl = True
									End If
								ElseIf smStand.BelastQuote > smStand.BQlimitAusr Then
									maxPPfl = True
								End If
							Else
								' The reference power is raised by role and stage type before the
								' comparison. For example, flach 300 on "apr" becomes 510, so the
								' limit is 612.
								If smSim.EtpTypZf Then
									If smTT.RolleChef Then
										berg = berg * 1.1
										flach = flach * 1.1
									ElseIf smTT.RoZeitfahrer Then
										flach = flach * 1.2
									ElseIf smTT.RoKletterer Then
										berg = berg * 1.2
									End If
								End If
								If smSim.EtpTyp = "apr" Then
									flach = flach * 1.7
								ElseIf smSim.EtpTyp = "fze" Then
									If smEtp.IstLg < 10000 Then
										flach = flach * 1.6
									Else
										flach = flach * 1.3
									End If
								ElseIf smSim.EtpTyp = "fzt" Then
									flach = flach * 1.1
								ElseIf smSim.EtpTyp = "fzh" Then
									If smTT.RolleChef Then
										berg = berg * 1.1
									ElseIf smTT.RoKletterer Then
										berg = berg * 1.2
									End If
								End If
								If smSim.EtpTyp = "emt" Or smSim.EtpTyp = "fzh" Then
									If smStand.AvgLeistung > berg * 1.2 Then
										maxPPfl = True
									End If
								Else
									If smStand.AvgLeistung > flach * 1.2 Then
										maxPPfl = True
									End If
								End If
							End If
						End If
						
						If maxPPfl Then
							smStand.setFührung(False, True)
							If smStand.Abstand < smFunk.MaxWert(smSim.LgFahrrad, smStand.SollAbstand) Or smStand.Abstand > smStand.RelAbstandWS Then
								'L2 schnellmachen
								smStand.GsText = smStand.GsText & "L-"
								' Takes only half the step. For example, current 40 and requested
								' 42 gives 41.
								vNeu = (vNeu + smStand.Geschwindigkeit) / 2
							End If
						End If
					End If
				End If
			End If
		Catch ex As Exception
			smSim.SmFehler(ex.ToString, False)
		End Try
		GsLeistung = vNeu
	End Function
	
	Private Function GsNeutralisation(ByVal smStand As SimStand) As Single
		Dim vMx, vNeu As Single

		Try
			_supressGrupp = True
			' The target starts below 28 and rises as the neutral section ends. For example,
			' NeutrLg 5000, KmStand 2500 and Position 50 give 28 + 0.5 - 2.5 = 26.
			vMx = 28 + smStand.Position / 100 - (smEtp.NeutrLg - smStand.KmStand) / smEtp.NeutrLg * 5

			Dim VZ1 As Single
			If smStand.Position = 1 Then
				VZ1 = (vMx - smStand.Geschwindigkeit) / 30
			Else
				VZ1 = (vMx - smStand.Geschwindigkeit) / 25 + (smStand.Abstand - smStand.SollAbstand) / 50
			End If

			'30->1.0
			'29->0.93
			_turboStufe = (30 - smStand.Geschwindigkeit) / 15

			'30->0.7
			'29->0.8
			vNeu = GsBeschleunigungFix(smStand, VZ1, smStand.GefEtpAnteil)

			' Pulls the result toward the group average, with a heavier pull for larger gaps. For
			' example, average 30 and vNeu 33 gives (33 + 90) / 4 = 30.75. Because the branch test
			' uses Or, a speed above vMx but below the average enters this branch and is left
			' unchanged.
			If vNeu > vMx Or vNeu > _grpAvgGeschw Then
				If vNeu > _grpAvgGeschw + 2 Then
					vNeu = (vNeu + _grpAvgGeschw * 3) / 4
				ElseIf vNeu > _grpAvgGeschw + 1 Then
					vNeu = (vNeu + _grpAvgGeschw * 2) / 3
				ElseIf vNeu > _grpAvgGeschw + 0.5 Then
					vNeu = (vNeu + _grpAvgGeschw) / 2
				End If

			ElseIf vNeu < vMx Or vNeu < _grpAvgGeschw Then
				If vNeu < _grpAvgGeschw - 2 Then
					vNeu = (vNeu + _grpAvgGeschw * 3) / 4
				ElseIf vNeu < _grpAvgGeschw - 1 Then
					vNeu = (vNeu + _grpAvgGeschw * 2) / 3
				ElseIf vNeu < _grpAvgGeschw - 0.5 Then
					vNeu = (vNeu + _grpAvgGeschw) / 2
				End If
			End If


		Catch ex As Exception
			smSim.SmFehler(ex.ToString(), False)
		End Try

		Return vNeu

	End Function
	
	Private Function GsNeuVar(ByVal smStand As SimStand, ByVal vNeu As Single) As Single
		smSim.cntGsNeuVar = smSim.cntGsNeuVar + 1
		Dim StartMin, StopMin, StartSek, StopSek As Integer
		Dim DiifMin, DiifSek As Integer
		Dim DiffZit As Integer
		
		Dim smStart As TimeSpan
		Dim smStop As TimeSpan
		Dim smDiff As TimeSpan
		smStart = Now.TimeOfDay
		
		Dim GsVar As Integer
		Dim GSneu As Single
		' The normal variate is stored in an Integer, so it is rounded.
		GsVar = smFunk.NormVerteil(1.5)
		If Not smSim.Neutralisation And vNeu > smStand.Geschwindigkeit Then
			If smSim.EtpTypZf Then
				smTT = smSim.TTListObjByStNr(smStand.StartNr)
				'andere müssen kein Ausreißer sein
				If smTT.RoZeitfahrer Then
					GSneu = vNeu * (GsVar / 5000 + 1)
				End If
				GsVar = smFunk.NormVerteil(1.5)
				If smTT.AufgZt Or smTT.RoZeitfahrer Then
					GSneu = vNeu * (GsVar / 5000 + 1)
				Else
					GSneu = vNeu * (GsVar / 5000 + 0.99)
				End If
			Else
				' When accelerating, the randomised target lies around 99% of vNeu; for example,
				' GsVar 10 gives a factor of 0.992. In time trials, AufgZt riders and time-trial
				' specialists get a factor around 1.0 instead.
				GSneu = vNeu * (GsVar / 5000 + 0.99)
			End If
		Else
			' Outside acceleration the factor varies less, around 0.995.
			GSneu = vNeu * (GsVar / 10000 + 0.995)
		End If
		' Blends in the random target weighted by Takt. For example, 40 and 39.6 with Takt 1 give
		' 39.8.
		vNeu = (vNeu + GSneu * smSim.Takt) / (1 + smSim.Takt)
		
		GsNeuVar = vNeu
	End Function
	
	''' <summary>
	''' Slows a rider whose new position overlaps a rider in lanes up to 4 either side. It returns
	''' that rider's speed, or the rider's own speed if nothing overlaps.
	''' </summary>
	Public Function GsReduzieren(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb, ByVal Spur As Integer) As Single
		smSim.cntGsReduzieren = smSim.cntGsReduzieren + 1
		Dim startGS, maxDelta, Delta, VZ As Single
		Dim neuSpur As Boolean
		Dim position As Integer
		Dim cntX, cntX1 As Integer
		Dim smStandTemp As SimStand
		Dim smTTx, smTT As SimTT
		Dim spZahl As Integer
		
		Dim smStart As TimeSpan
		Dim smStop As TimeSpan
		Dim smDiff As TimeSpan
		smStart = Now.TimeOfDay
		
		startGS = smStand.Geschwindigkeit

		Try
			smSpur.setAusweichSpur(smStand, smStandVorF, smStrAb, startGS)
			
			_Ausweichen = False
			
			maxDelta = 0
			Dim deltaKm As Single
			Dim neutrGS As Single
			cntX1 = smFunk.MaxWert(1, Spur - 4)
			' The largest overlap wins. Each overlap is capped at half this step's distance.
			For cntX = cntX1 To Spur + 4
				smStandTemp = smSim.StandObjKeySpur(cntX)
				If Not smStandTemp Is Nothing Then
					If smStandTemp.KmStand - smSim.LgFahrrad < smStand.KmStandNeu And smStandTemp.KmStand > smStand.KmStandNeu Then
						deltaKm = smFunk.MinWert(smStand.FahrStrecke / 2, smStand.KmStandNeu + smStand.SollAbstand - smStandTemp.KmStand)
						deltaKm = Math.Abs(deltaKm)
						If deltaKm > maxDelta Then
							maxDelta = deltaKm
							neutrGS = smStandTemp.Geschwindigkeit
						End If
					End If
				End If
			Next cntX
			If maxDelta > 0 Then
				smStand.GsText = smStand.GsText & ("Rd")
				' The pull-back is about 1.11 times the overlap, capped at SollAbstand. The
				' distance may shrink by at most 10%. For example, overlap 2, FahrStrecke 10 and
				' SollAbstand 3 give Delta 2.22, and FahrStrecke becomes 9.
				Delta = smFunk.MinWert(smStand.SollAbstand, maxDelta * (1.11 - smFunk.NormVerteil(0.7) / 1000))
				VZ = smFunk.MaxWert(0.9, (smStand.FahrStrecke - Delta) / smStand.FahrStrecke)
				startGS = neutrGS
				smStand.FahrStrecke = smStand.FahrStrecke * VZ
				smStand.KmStandNeu = smStand.KmStandNeu - Delta
				smStand.AktionAusr = 0
			End If
		Catch ex As Exception
			smSim.SmFehler(ex.ToString, False)
		End Try

		Return startGS
	End Function
	
	Private Function GsRollen(ByVal smStand As SimStand, ByVal smStrAb As SimStrAb) As Single
		Dim VZ As Single

		smStand.GsText = smStand.GsText & "Ro"

		Dim vNeu As Single

		Try
			' The +3 offset means a gradient of -3 causes no gradient loss. For example, Neigung 2
			' gives a factor of 1 - 25/10000 = 0.9975. The next line adds a loss for weight above
			' 60.
			vNeu = smStand.Geschwindigkeit * (1 - ((smStrAb.Neigung + 3) * (Math.Abs(smStrAb.Neigung + 3))) / 10000)
			vNeu = vNeu * (1 - (smStand.Geschwindigkeit * (smStrAb.Neigung + 3)) * (smStand.GesamtGewicht - 60) / 2000000)
			If smStand.Geschwindigkeit > 10 Then
				' Above 10, the cubed wind-adjusted speed removes speed. Wind shadow then restores
				' that loss in proportion to Windschatten / WSmax.
				vNeu = vNeu * (1 - (smStand.GeschwFWind ^ 3) / 10000000)
				vNeu = vNeu + ((smStand.Geschwindigkeit - vNeu) * smStand.Windschatten / smSim.WSmax)
			End If
			vNeu = vNeu * (1 - (smStand.Geschwindigkeit * smStrAb.Belag / 100000))
			' The total loss is scaled by Takt. For example, 40 falling to 39.8 with Takt 0.5
			' gives 39.9.
			vNeu = smStand.Geschwindigkeit - ((smStand.Geschwindigkeit - vNeu) * smSim.Takt)
		Catch ex As Exception
			smSim.SmFehler(ex.ToString, False)
		End Try
		GsRollen = vNeu
	End Function
	
End Class
