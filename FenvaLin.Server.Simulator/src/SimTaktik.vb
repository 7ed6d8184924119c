' Sets per-rider tactics for every team in a simulated stage. It decides which riders get an
' automatic ZielPos and which Aufg flags they carry, and it can raise order messages on the
' SimSimulation object. SetTaktikBtnAkt is the main per-team pass: it places the yellow-jersey
' rider (PositionVortag 1) and the AufgSieg riders, sorts the others into sorted lists through
' CountFhrAufg, and then calls SetZielPos and SetTaktikTmAkt, which read those lists.
' SetTaktikTm20Tkt is a separate pass that brings helpers forward when a team's leader or AufgSpr
' rider falls behind, and warns about teams with several riders in the front groups. The methods
' pass riders to each other through the shared sm* fields, so the order of calls matters.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Type
Imports System.TimeSpan
Imports System.String
Imports System.Environment
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Windows.Forms
Imports FenvaLin.Server.Text
Imports FenvaLin.Server.Sim
Imports DBDaten

Public Class SimTaktik

    ''' <summary>
    ''' The simulation these tactics act on; every lookup of riders (TT by start number, Stand by
    ''' start number or position), groups and teams goes through it.
    ''' </summary>
    Private smsim As SimSimulation
    Private smSpieler As SimSpieler
    ''' <summary>
    ''' These are shared working references. SetZielPosGelb, SetZielPosChef and CountFhrAufg read
    ''' smStand as the caller set it, and SetZielPos and SetTaktikTm20Tkt read smGrp as the last
    ''' group lookup left it.
    ''' </summary>
    Private smTT As SimTT, smTTAktFhr As SimTT, smTTKlass As SimTT, smTTSpr As SimTT, smTTHelf As SimTT
    Private smStand As SimStand, smStandTemp As SimStand, smStandAktFhr As SimStand, smStandKlass As SimStand, smStandSpr As SimStand, smStandHelf As SimStand
    Private smTeam As SimSimTeam, smTeamTemp As SimSimTeam
    Private smGrp As SimGruppe, smGrpTemp As SimGruppe
    Private smVersorg As SimVersorgung
    Private smFunk As SmFunktionen

    ''' <summary>
    ''' Per-team rider lists that CountFhrAufg fills and SetTaktikTmAkt reads. Each key is a Double
    ''' derived from FormTag, so iteration runs by form. SortedList.Add throws on an equal key, so
    ''' two riders with the same key cannot both be entered.
    ''' </summary>
    Private _slAusrTForm As New System.Collections.SortedList
    Private _slVerfTForm As New System.Collections.SortedList
    Private _slTempTForm As New System.Collections.SortedList
    Private _slSprHTForm As New System.Collections.SortedList
    ''' <summary>
    ''' Filled in the EtpTypZf branch of SetTaktikBtnAkt. The key 1000000 / FormTag + StartNr / 1000
    ''' puts better form first and separates equal FormTag values by start number: FormTag 50 and
    ''' start number 123 give 20000.123. It is cleared only in the team loop of the other branch.
    ''' </summary>
    Private _slZtFaTForm As New System.Collections.SortedList
    ''' <summary>
    ''' Maps a team id to that team's rider count in the groups ahead of the leader's group; rebuilt
    ''' for each team in SetTaktikTm20Tkt.
    ''' </summary>
    Private _slAnzTmFhr As New System.Collections.SortedList

    ''' <summary>
    ''' Per-team state of the current pass: start numbers of the yellow-jersey and AufgSpr riders,
    ''' the SumFaVorgGrp values read for them, the EtpTypZf counter, and the best Position among
    ''' AufgSieg riders (_PosChef). A value of 0 means not found.
    ''' </summary>
    Private _StartNrGelb As Integer, _SumVorfGelb As Integer
    Private _StartNrSpr As Integer, _SumVorfSpr As Integer
    Private _SumZtFa As Integer, __SumVorfChef As Integer
    Private _PosChef As Integer, _PosGelb As Integer

    ''' <summary>
    ''' Takes the shared helper objects from the simulation once, so smFunk and smVersorg must
    ''' already be set on simsim.
    ''' </summary>
    Public Sub New(ByVal simsim As SimSimulation)
        smsim = simsim
        smFunk = smsim.smFunk
        smVersorg = smsim.smVersorg
    End Sub

    ''' <summary>
    ''' With alleTeams False, team processing starts at the team of smTT. In EtpTypZf stages nothing
    ''' is placed: only smTT is flagged and counted in _slZtFaTForm and _SumZtFa.
    ''' </summary>
    Public Sub SetTaktikBtnAkt(ByVal smTT As SimTT, ByVal alleTeams As Boolean)
        Dim TmLfdNr As Integer, AddTeam As Boolean
        ' StartNr starts as smTT's own number, which the EtpTypZf branch uses; the team loop then
        ' reuses it as its counter.
        Dim StartNr As Integer = smTT.StartNr
        Try
            If smsim.EtpTypZf = False Then
                For TmLfdNr = 0 To smsim.TeamListObjByAbk.Count - 1
                    ' Teams are visited in TeamListObjByAbk index order. That index (TmLfdNr)
                    ' staggers ZielPos values between teams in SetZielPosGelb, SetZielPosChef and
                    ' the group-1 placement below.
                    smTeam = smsim.TeamObjIdxAbk(TmLfdNr)
                    If alleTeams = True Then
                        AddTeam = True
                    Else
                        If smTT.TeamId = smTeam.TeamId Then AddTeam = True
                    End If
                    If AddTeam = True Then
                        smVersorg.setVersorgung(smTeam)
                        ' The counters and lists describe one team only, so they are cleared
                        ' before its riders are read.
                        _StartNrGelb = 0 : _SumVorfGelb = 0 : _StartNrSpr = 0 : _SumVorfSpr = 0 : _SumZtFa = 0 : _PosChef = 0 : _PosGelb = 0
                        _slAusrTForm.Clear() : _slVerfTForm.Clear() : _slTempTForm.Clear() : _slSprHTForm.Clear() : _slZtFaTForm.Clear()
                        ' The first three characters of TStartNr give the team's first start
                        ' number, and the loop treats the riders as numbered consecutively: "041"
                        ' with AnzFhrJeTeam 8 covers 41 to 48. A non-numeric prefix throws and is
                        ' reported by the outer Catch.
                        Dim TmStNr As Integer = CType(smTeam.TStartNr.Substring(0, 3), Integer)
                        For StartNr = TmStNr To TmStNr + smsim.AnzFhrJeTeam - 1
                            smTT = smsim.TTObjKeyStNr(StartNr)
                            If smTT Is Nothing = False Then
                                smStand = smsim.StandObjKeyStNr(StartNr)
                                If smStand Is Nothing = False Then
                                    smStand.ZielPosEin = False
                                    Try
                                        ' Riders with ZielPosMan set or a non-zero ZielVersorg are
                                        ' left out of automatic placement and out of the lists. An
                                        ' exception here, such as an equal key in CountFhrAufg, is
                                        ' swallowed, so only this rider's remaining steps are
                                        ' skipped.
                                        If smStand.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                                            ' The order of tests matters: a rider with
                                            ' PositionVortag 1 is handled as yellow jersey even if
                                            ' AufgSieg is also set.
                                            If smTT.PositionVortag = 1 Then
                                                _StartNrGelb = StartNr : _PosGelb = smStand.Position
                                                SetZielPosGelb(StartNr, smTT, TmLfdNr)
                                            ElseIf smTT.AufgSieg = True Then
                                                SetZielPosChef(StartNr, smTT, TmLfdNr)
                                                If smTT.PositionVortag < 30 And _PosChef = 0 Then _PosChef = smStand.Position
                                            ElseIf smStand.ZielPosSaveMan = 0 Then
                                                ' And binds tighter than Or, so this reads (AufgPl
                                                ' And EtpTyp "emt") Or EtpTyp "ehg". On "ehg"
                                                ' stages, every rider reaching this branch is placed
                                                ' relative to group 1: a group 1 of 20 riders and
                                                ' team index 3 pass 20 / 5 + 3 = 7 and 20 to
                                                ' MinWert.
                                                If smTT.AufgPl = True And smsim.EtpTyp = "emt" Or smsim.EtpTyp = "ehg" Then
                                                    smGrp = smsim.GrpObjKeyNr(1)
                                                    smStand.ZielPos = smFunk.MinWert(smGrp.AnzFhr / 5 + TmLfdNr, smGrp.AnzFhr)
                                                End If
                                            End If
                                            ' Every rider that passed the ZielPosMan/ZielVersorg
                                            ' test is sorted into the lists, including the
                                            ' yellow-jersey and AufgSieg riders.
                                            CountFhrAufg(StartNr, smTT)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Next
                        ' Runs only after all riders are classified, because it needs _StartNrGelb
                        ' and _PosChef for the whole team.
                        SetZielPos(TmStNr)
                    End If
                    ' Runs once per team index and reads the counters and lists as they stand
                    ' after the rider loop above.
                    Call SetTaktikTmAkt(smsim)
                Next
            Else
                ' For "apr" and "fze", each rider is entered once (ContainsKey), but only AufgZt
                ' or AufgSieg riders raise _SumZtFa. For "fzh", only AufgPl or AufgSieg riders are
                ' entered, and each of them is counted. For "fzt", every call sets AufgZt and
                ' counts, with no duplicate check.
                If smsim.EtpTyp = "apr" Or smsim.EtpTyp = "fze" Then
                    If _slZtFaTForm.ContainsKey(1000000 / smTT.FormTag + StartNr / 1000) = False Then
                        ' The stored value is the shared smStand field, not a lookup by StartNr.
                        _slZtFaTForm.Add(1000000 / smTT.FormTag + StartNr / 1000, smStand)
                        If smTT.AufgZt = True Or smTT.AufgSieg = True Then _SumZtFa += 1
                    End If
                ElseIf smsim.EtpTyp = "fzh" Then
                    If smTT.AufgPl = True Or smTT.AufgSieg = True Then
                        If _slZtFaTForm.ContainsKey(1000000 / smTT.FormTag + StartNr / 1000) = False Then
                            _slZtFaTForm.Add(1000000 / smTT.FormTag + StartNr / 1000, smStand)
                            _SumZtFa += 1
                        End If
                    End If
                ElseIf smsim.EtpTyp = "fzt" Then
                    smTT.AufgZt = True
                    _SumZtFa += 1
                End If
            End If
        Catch ex As Exception
            ' An exception ends the remaining teams of this call. It is shown in a message box
            ' only when Auslieferung is False.
            If smsim.Auslieferung = False Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the lists built by CountFhrAufg into ZielPos values and tempo flags for one team.
    ''' Tempo riders close up behind a dropped yellow-jersey or sprint rider, sprint helpers line up
    ''' in front of the sprinter, and the first two Ausr and Verf riders get fixed offsets inside
    ''' their group.
    ''' </summary>
    Private Sub SetTaktikTmAkt(ByVal smsim As SimSimulation)
        Dim smTTTemp As SimTT, FhrLfdNr As Integer, GrpNr As Integer

        Try
            ' Tops _SumZtFa up to 5 by flagging riders in key order (best form first) that have
            ' neither AufgSieg nor AufgZt. With _SumZtFa at 3, the next two such riders get AufgZt
            ' and the loop stops.
            If smsim.EtpTypZf = True Then
                For FhrLfdNr = 0 To _slZtFaTForm.Count - 1
                    If _SumZtFa >= 5 Then Exit For
                    smStand = _slZtFaTForm.GetByIndex(FhrLfdNr)
                    smTTTemp = smsim.TTObjKeyStNr(smStand.StartNr)
                    If smTTTemp.AufgSieg = False And smTTTemp.AufgZt = False Then
                        smTTTemp.AufgZt = True
                        _SumZtFa += 1
                    End If
                Next
            Else
                ' The yellow-jersey rider takes precedence; the AufgSpr rider's SumFaVorgGrp is
                ' read only when the team has no yellow-jersey rider.
                If _StartNrGelb > 0 Then
                    smStand = smsim.StandObjKeyStNr(_StartNrGelb)
                    If smStand Is Nothing = False Then _SumVorfGelb = smStand.SumFaVorgGrp
                ElseIf _StartNrSpr > 0 Then
                    smStand = smsim.StandObjKeyStNr(_StartNrSpr)
                    If smStand Is Nothing = False Then _SumVorfSpr = smStand.SumFaVorgGrp
                End If
                ' If neither start number is set, smStand still refers to the rider the caller
                ' last assigned, and the tempo block tests that rider.
                If smStand Is Nothing = False Then

                    'ZielPosTempo lösen
                    If smStand.Gruppe > 1 And smStand.Position < 100 Then
                        ' A rider counts as dropped when RückstandLfd exceeds 7 minutes, or when
                        ' its seconds times 200 exceed the remaining distance IstLg - KmStand. For
                        ' example, 60 s behind with 10000 left gives 12000 > 10000.
                        If smStand.RückstandLfd.TotalMinutes > 7 Or smStand.RückstandLfd.TotalSeconds * 200 > smsim.smEtappe.IstLg - smStand.KmStand Then
                            smTT = smsim.TTObjKeyStNr(smStand.StartNr)
                            If (_StartNrGelb > 0 Or _StartNrSpr > 0 Or smTT.AufgSieg = True) And smStand.AnzTmVorFhrHoch = False Then
                                ' Tempo riders are taken in key order, highest FormTag first, and
                                ' placed directly behind the leader's SumFaVorgGrp: with
                                ' _SumVorfGelb 12, the first three get 13, 14 and 15. Skipped
                                ' entries still use up an index. The ZielPosMan and ZielVersorg
                                ' tests here are on the leader (smStand), not on the tempo rider.
                                For FhrLfdNr = 0 To _slTempTForm.Count - 1
                                    smStandTemp = _slTempTForm.GetByIndex(FhrLfdNr)
                                    If smStandTemp Is Nothing = False Then
                                        If smStandTemp.AufgTempoMan = False And smStand.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                                            smTTTemp = smsim.TTObjKeyStNr(smStandTemp.StartNr)
                                            If smTTTemp.AufgSieg = True Then
                                                smTTTemp.AufgTmp = False
                                            ElseIf _StartNrGelb > 0 And smStandTemp.StartNr <> _StartNrGelb Then
                                                smStandTemp.ZielPos = _SumVorfGelb + FhrLfdNr + 1
                                                smTTTemp.AufgTmp = True
                                            ElseIf _StartNrSpr > 0 And smStandTemp.StartNr <> _StartNrSpr Then
                                                smStandTemp.ZielPos = _SumVorfSpr + FhrLfdNr + 1
                                                smTTTemp.AufgTmp = True
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If

                'ZielPosSpr lösen
                If _StartNrSpr > 0 Then
                    smStand = smsim.StandObjKeyStNr(_StartNrSpr)
                    If smStand Is Nothing = False Then
                        If smStand.AnzTmVorFhrHoch = False Then
                            If smStand.ZielPosMan = False Then
                                GrpNr = smStand.Gruppe
                                smGrp = smsim.GrpObjKeyNr(GrpNr)
                                If smGrp Is Nothing = False Then
                                    ' Sprint help applies only in the last tenth of the stage
                                    ' (gefEtpAnteil > 0.9) or when the group's AbstandSpr is below
                                    ' 15000. The sprinter must also be in group 1 or have fewer
                                    ' than 30 riders ahead.
                                    If smStand.gefEtpAnteil > 0.9 Or smGrp.AbstandSpr < 15000 Then
                                        If GrpNr = 1 Or _SumVorfSpr < 30 Then
                                            For FhrLfdNr = 0 To _slSprHTForm.Count - 1
                                                smStandTemp = _slSprHTForm.GetByIndex(FhrLfdNr)
                                                If smStandTemp Is Nothing = False Then
                                                    If smStandTemp.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                                                        ' Helpers sit AbstandSpr / 1000 places behind the
                                                        ' sprinter's SumFaVorgGrp, one place apart in key
                                                        ' order: _SumVorfSpr 5 and AbstandSpr 8000 give 13,
                                                        ' 14 and 15.
                                                        smStandTemp.ZielPos = _SumVorfSpr + smGrp.AbstandSpr / 1000 + FhrLfdNr
                                                        If smStandTemp.AufgTempoMan = False Then
                                                            ' The tempo flag is written to the sprinter's own
                                                            ' record (smStand.StartNr), not to the helper's; an
                                                            ' AufgSieg sprinter has it cleared.
                                                            smTTTemp = smsim.TTObjKeyStNr(smStand.StartNr)
                                                            If smTTTemp.AufgSieg = True Then
                                                                smTTTemp.AufgTmp = False
                                                            Else
                                                                smTTTemp.AufgTmp = True
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                        ' The sprinter is placed after its helpers. When the
                                        ' helper loop has run to the end, FhrLfdNr equals the
                                        ' helper count, so three helpers at 13 to 15 put the
                                        ' sprinter at 16. If the loop was skipped, FhrLfdNr keeps
                                        ' the value the tempo loop left.
                                        smStand = smsim.StandObjKeyStNr(_StartNrSpr)
                                        If smStand Is Nothing = False Then
                                            If smStand.ZielPosMan = False And smStand.ZielVersorg = 0 Then smStand.ZielPos = _SumVorfSpr + smGrp.AbstandSpr / 1000 + FhrLfdNr
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                'ZielPosAusr lösen
                For FhrLfdNr = 0 To _slAusrTForm.Count - 1
                    ' Only the first two Ausr riders in key order are placed. Keys are 10000 /
                    ' FormTag * Gruppe, so front groups and better form come first.
                    smStand = _slAusrTForm.GetByIndex(FhrLfdNr)
                    If smStand.ZielPosEin = False Then
                        If smStand.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                            smTTTemp = smsim.TTObjKeyStNr(smStand.StartNr)
                            ' AufgAdj riders are left to SetZielPos, which places them just ahead
                            ' of _PosChef.
                            If smStand.ZielPosMan = False And smTTTemp.AufgAdj = False Then
                                smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
                                If smGrp Is Nothing = False Then
                                    Select Case FhrLfdNr
                                        Case 0
                                            ' The first Ausr rider in a group 1 of 6 to 14 riders
                                            ' aims for the middle of the group (AnzFhr 10 gives
                                            ' 5). Otherwise, in groups below 4, it aims AnzFhr /
                                            ' 12 behind SumFaVorgGrp: 10 and 24 give 12. In later
                                            ' groups it keeps its ZielPos.
                                            If smStand.Gruppe = 1 And smGrp.AnzFhr > 5 And smGrp.AnzFhr < 15 Then
                                                smStand.ZielPos = smGrp.AnzFhr / 2
                                            ElseIf smStand.Gruppe < 4 Then
                                                smStand.ZielPos = smStand.SumFaVorgGrp + smGrp.AnzFhr / 12
                                            End If
                                        Case 1
                                            ' The second Ausr rider sits AnzFhr / 6 behind
                                            ' SumFaVorgGrp in any group, so 10 + 24 / 6 = 14. The
                                            ' third entry ends the loop.
                                            smStand.ZielPos = smStand.SumFaVorgGrp + smGrp.AnzFhr / 6
                                        Case 2
                                            Exit For
                                    End Select
                                End If
                            End If
                        End If
                    End If
                Next

                'ZielPosVerf lösen
                For FhrLfdNr = 0 To _slVerfTForm.Count - 1
                    ' Verf riders follow the same scheme with other offsets, but unlike Ausr
                    ' riders, AufgAdj riders are not excluded.
                    smStand = _slVerfTForm.GetByIndex(FhrLfdNr)
                    If smStand.ZielPosEin = False Then
                        If smStand.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                            smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
                            If smGrp Is Nothing = False Then
                                Select Case FhrLfdNr
                                    Case 0
                                        ' A group 1 under 15 riders puts the rider two thirds into
                                        ' the group (12 riders give 8). Otherwise, in groups below
                                        ' 3, the rider sits AnzFhr / 11 behind SumFaVorgGrp; later
                                        ' groups keep their ZielPos.
                                        If smStand.Gruppe = 1 And smGrp.AnzFhr < 15 Then
                                            smStand.ZielPos = smGrp.AnzFhr * 2 / 3
                                        ElseIf smStand.Gruppe < 3 Then
                                            smStand.ZielPos = smStand.SumFaVorgGrp + smGrp.AnzFhr / 11
                                        End If
                                    Case 1
                                        ' The second Verf rider sits AnzFhr / 5 behind
                                        ' SumFaVorgGrp, so 10 + 20 / 5 = 14.
                                        smStand.ZielPos = smStand.SumFaVorgGrp + smGrp.AnzFhr / 5
                                    Case 2
                                        Exit For
                                End Select
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            If smsim.Auslieferung = False Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' For each team, finds the leader (AufgSieg, yellow jersey or best PositionVortag under 30)
    ''' and the best-placed AufgSpr rider. When either loses too much time, riders of the affected
    ''' group are brought forward as helpers; otherwise the team's riders in its front group are
    ''' lined up as tempo riders. With MitAuftrag and an active team, riders are not placed;
    ''' AuftragMsg* fields are set on the simulation instead.
    ''' </summary>
    Public Sub SetTaktikTm20Tkt(ByVal smsim As SimSimulation)
        Dim FhrLfdNr As Integer, StNRTm1Fhr As Integer, StNRTm2Fhr As Integer, StNRTm3Fhr As Integer
        Dim PosFhr1 As Integer, PosFhr3 As Integer
        Dim Fhr3ZielPos As Integer, FhrBgl As Integer
        Dim FhrKlass As Integer, FhrSpr As Integer, AnzFhrBhd As Integer = 0, PosKlass As Integer, PosSpr As Integer
        Dim TmId As Long, ablFhr20Tkt As Boolean = False, ablGrpNr As Integer
        Dim GrpKlassBhf As Single, GrpSprBhf As Single
        Dim slPosGrp As New System.Collections.SortedList
        Dim GrpNr As Integer, TmLfdNr As Integer, TmIdx As Integer, Anz As Integer, AnzFhrTmp As Integer
        Dim HelfAkt As Boolean, AuftrArt As Integer

        Try
            If smsim.EtpTypZf = False Then
                ' The temporary team lists of all groups are cleared first; addTmpFhrTeam refills
                ' them during this pass.
                For GrpNr = 1 To smsim.GrpListObjByNr.Count
                    smGrpTemp = smsim.GrpObjKeyNr(GrpNr)
                    If Not smGrpTemp Is Nothing Then smGrpTemp.clearTmpFhrTeam()
                Next
                For TmLfdNr = 0 To smsim.TeamListObjByAbk.Count - 1
                    ' Per-team search values. PosFhr3, PosSpr and PosFhr3's counterpart start at
                    ' 999 so any real value replaces them, and PosKlass 0 means no AufgSpr rider
                    ' has been found yet.
                    PosFhr1 = 0 : PosFhr3 = 999 : PosSpr = 999 : PosKlass = 0 : StNRTm2Fhr = 0 : ablFhr20Tkt = False : ablGrpNr = 0 : FhrBgl = 0

                    smTeam = smsim.TeamObjIdxAbk(TmLfdNr)
                    StNRTm1Fhr = CType(smTeam.TStartNr.Substring(0, 3), Integer)
                    For FhrLfdNr = StNRTm1Fhr To StNRTm1Fhr + smsim.AnzFhrJeTeam - 1
                        AnzFhrBhd = 0
                        smStandAktFhr = smsim.StandObjKeyStNr(FhrLfdNr)
                        If Not smStandAktFhr Is Nothing Then
                            smStandAktFhr.ZielPosEin = False
                            smTTAktFhr = smsim.TTObjKeyStNr(smStandAktFhr.StartNr)
                            If Not smTTAktFhr Is Nothing Then
                                smTTAktFhr.AufgZug = False
                                ' An AufgSieg or yellow-jersey rider takes the leader slot
                                ' whenever it is met. A later rider with PositionVortag under 30
                                ' and not above PosFhr3 replaces it, so ties go to the higher
                                ' start number. PosFhr1 keeps the leader's current Position, and
                                ' ablGrpNr keeps its group.
                                If smTTAktFhr.AufgSieg = True Or smTTAktFhr.PositionVortag = 1 Then
                                    PosFhr3 = smTTAktFhr.PositionVortag : PosFhr1 = smStandAktFhr.Position
                                    StNRTm3Fhr = smTTAktFhr.StartNr : ablGrpNr = smStandAktFhr.Gruppe
                                ElseIf smTTAktFhr.PositionVortag <= PosFhr3 And smTTAktFhr.PositionVortag < 30 Then
                                    PosFhr3 = smTTAktFhr.PositionVortag : PosFhr1 = smStandAktFhr.Position
                                    StNRTm3Fhr = smTTAktFhr.StartNr : ablGrpNr = smStandAktFhr.Gruppe
                                End If
                                ' Among AufgSpr riders the best current Position wins, with ties
                                ' going to the later start number. Its start number, Position and
                                ' group go to StNRTm2Fhr, PosKlass and FhrKlass.
                                If smTTAktFhr.AufgSpr = True Then
                                    If PosKlass = 0 Or smStandAktFhr.Position <= PosKlass Then
                                        PosKlass = smStandAktFhr.Position : StNRTm2Fhr = smStandAktFhr.StartNr
                                        FhrKlass = smStandAktFhr.Gruppe
                                    End If
                                End If
                                ' In a single-line If, both statements after Then are conditional,
                                ' so FhrSpr is the group of the team's best-placed rider.
                                If smStandAktFhr.Position < PosSpr Then PosSpr = smStandAktFhr.Position : FhrSpr = smStandAktFhr.Gruppe
                            End If
                        End If
                    Next
                    smStandKlass = smsim.StandObjKeyStNr(StNRTm3Fhr)
                    If smStandKlass Is Nothing = False Then
                        ' The remaining distance is scaled so that 30000 left gives 3, later used
                        ' as a limit of GrpKlassBhf / 3 minutes. When the team's best rider is not
                        ' in the leader's group, or that group is group 1, the limit becomes 999
                        ' and smTTKlass is not renewed.
                        GrpKlassBhf = (smsim.smEtappe.IstLg - smStandKlass.KmStand) / 10000

                        If FhrSpr = ablGrpNr And FhrSpr > 1 Then
                            smTTKlass = smsim.TTObjKeyStNr(StNRTm3Fhr)
                        Else
                            GrpKlassBhf = 999
                        End If
                    End If
                    smStandSpr = smsim.StandObjKeyStNr(StNRTm2Fhr)
                    If Not smStandSpr Is Nothing Then
                        ' The AufgSpr rider gets the same treatment with divisor 8000 and a limit
                        ' of GrpSprBhf / 5 minutes: 40000 left gives 5, so the limit is 1 minute.
                        ' Without an AufgSpr rider the value is 999.
                        GrpSprBhf = (smsim.smEtappe.IstLg - smStandSpr.KmStand) / 8000
                        If FhrSpr = FhrKlass And FhrSpr > 1 Then
                            smTTSpr = smsim.TTObjKeyStNr(StNRTm2Fhr)
                        End If
                    Else
                        GrpSprBhf = 999
                    End If
                    If Not smStandSpr Is Nothing Then
                        ' Help is triggered only when the leader is outside group 1. FhrBgl
                        ' becomes the group whose team riders will help.
                        If smStandSpr.RückstandLfd.TotalMinutes > GrpSprBhf / 5 And ablGrpNr > 1 Then
                            HelfAkt = True
                            FhrBgl = smStandSpr.Gruppe
                        End If
                    End If
                    If Not smStandKlass Is Nothing Then
                        ' When both limits are exceeded, FhrBgl is combined with the leader's
                        ' group through MinWert.
                        If smStandKlass.RückstandLfd.TotalMinutes > GrpKlassBhf / 3 And ablGrpNr > 1 Then
                            HelfAkt = True
                            FhrBgl = smFunk.MinWert(FhrBgl, smStandKlass.Gruppe)
                        End If
                    End If

                    ' Helpers are the team's riders in group FhrBgl, visited in order of current
                    ' Position (the slPosGrp key).
                    If HelfAkt = True Then
                        slPosGrp.Clear()
                        For FhrLfdNr = StNRTm1Fhr To StNRTm1Fhr + smsim.AnzFhrJeTeam - 1
                            smStandHelf = smsim.StandObjKeyStNr(FhrLfdNr)
                            If Not smStandHelf Is Nothing Then
                                If smStandHelf.Gruppe = FhrBgl Then slPosGrp.Add(smStandHelf.Position, smStandHelf.StartNr)
                            End If
                        Next
                        For FhrLfdNr = 0 To slPosGrp.Count - 1
                            smStandHelf = smsim.StandObjKeyPos(slPosGrp.GetKey(FhrLfdNr))
                            If Not smStandHelf Is Nothing Then
                                If smStandHelf.ZielPosMan = False And smStandHelf.ZielVersorg = 0 Then
                                    ' The base ZielPos uses the shared smStand's AnzFhrVorgGrp,
                                    ' not the helper's.
                                    smStandHelf.ZielPos = smStand.AnzFhrVorgGrp + AnzFhrBhd
                                    smTTHelf = smsim.TTObjKeyStNr(smStandHelf.StartNr)
                                    If Not smTTHelf Is Nothing Then
                                        If smTTHelf.AufgSchonen = False Then
                                            ' smGrp is the group another step looked up last, not
                                            ' necessarily FhrBgl.
                                            If smGrp Is Nothing = False Then smGrp.addTmpFhrTeam(smTTHelf.TeamId)
                                            smTTHelf.AufgZug = False
                                            '--- Fahrer zur Unterstützung von SV -> Tempo ----------------------
                                            If FhrLfdNr <> StNRTm2Fhr And FhrKlass = FhrBgl Then
                                                ' Support for the AufgSpr rider applies only within
                                                ' the last 20000 of the stage and not on "emt"
                                                ' stages, measured with smStand's KmStand.
                                                If smsim.smEtappe.IstLg - smStand.KmStand < 20000 _
                                                And Not smsim.EtpTyp = "emt" Then
                                                    ' With MitAuftrag and an active team, only a message
                                                    ' is raised, and only when the helper is more than
                                                    ' 10000 past the distance recorded for its start
                                                    ' number; that record is then updated. Exit For ends
                                                    ' the helper loop for this team.
                                                    If smsim.MitAuftrag = True And smTeam.TeamAktiv = True Then
                                                        If (smStandHelf.KmStand - 10000) > smsim.AuftrChfVorGetKm(smStandHelf.StartNr) Then
                                                            If smsim.MitAuftrag = True And smTeam.TeamAktiv = True Then
                                                                smsim.AuftragMsgBox = True
                                                                smsim.AuftragMsgTmId = smTTHelf.TeamId
                                                                smsim.AuftragMsgText = "Fahrer " & smTTHelf.FhrName & " zur Unterstützung von " & smTTSpr.FhrName & " nach vorne bringen (Windschatten geben) oder Zug einrichten."
                                                            End If
                                                            smsim.AuftrChfVorAddStNr(smStandHelf.StartNr, smStandHelf.KmStand)
                                                            Exit For
                                                        End If
                                                    Else
                                                        ' Without messages, only inactive teams are placed.
                                                        ' Up to three helpers, or more only when the helper
                                                        ' is the sprinter itself, go just ahead of PosKlass:
                                                        ' PosKlass 20 gives 19, 18 and 17. ablFhr20Tkt then
                                                        ' blocks the front-group tempo step.
                                                        If smTeam.TeamAktiv = False And (AnzFhrBhd < 3 Or smTTSpr.StartNr = smTTHelf.StartNr) Then
                                                            smTTHelf.AufgZug = True : smTTHelf.AufgTmp = True
                                                            AnzFhrBhd += 1
                                                            smStandHelf.ZielPos = PosKlass - AnzFhrBhd
                                                            ablFhr20Tkt = True : smTTSpr.AufgZug = True
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            '--- Fahrer zur Unterstützung von KV -> Tempo ----------------------
                                            If FhrLfdNr <> StNRTm3Fhr And smTTHelf.AufgZug = False And ablGrpNr = FhrBgl Then
                                                If smStandHelf.Gruppe = ablGrpNr Then
                                                    If smsim.MitAuftrag = True And smTeam.TeamAktiv = True Then
                                                        If (smStandHelf.KmStand - 10000) > smsim.AuftrChfVorGetKm(smStandHelf.StartNr) Then
                                                            If smsim.MitAuftrag = True And smTeam.TeamAktiv = True Then
                                                                smsim.AuftragMsgBox = True
                                                                smsim.AuftragMsgTmId = smTTHelf.TeamId
                                                                smsim.AuftragMsgText = "Fahrer " & smTTHelf.FhrName & " zur Unterstützung von " & smTTKlass.FhrName & " nach vorne bringen (Windschatten geben) oder Zug einrichten."
                                                            End If
                                                            smsim.AuftrChfVorAddStNr(smStandHelf.StartNr, smStandHelf.KmStand)
                                                            Exit For
                                                        End If
                                                    Else
                                                        If smTeam.TeamAktiv = False And (AnzFhrBhd < 4 Or smTTKlass.StartNr = smTTHelf.StartNr) Then
                                                            smTTHelf.AufgZug = True : smTTHelf.AufgTmp = True
                                                            AnzFhrBhd += 1
                                                            smStandHelf.ZielPos = smFunk.MinWert(PosSpr, PosFhr1) - AnzFhrBhd
                                                            ablFhr20Tkt = True : smTTKlass.AufgZug = True
                                                        End If
                                                    End If
                                                End If
                                            ElseIf Not smStand.ZielPosMan Then
                                                ' Otherwise Fhr3ZielPos records a slot behind this
                                                ' helper's group front for the tempo step; the last
                                                ' helper visited sets it.
                                                Fhr3ZielPos = smStandHelf.AnzFhrVorgGrp + AnzFhrBhd
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' The front-group tempo step runs only when the team's best rider is outside
                    ' group 1 and no helper train was set up above.
                    If FhrSpr > 1 And ablFhr20Tkt = False Then

                        'Anzahl Team-Fahrer je Gruppe
                        _slAnzTmFhr.Clear()
                        If Not smStandKlass Is Nothing Then
                            ' Counts each team's riders in the groups ahead of the leader's group,
                            ' reading groups up to GrpListObjByNr.Count - 1 only.
                            For GrpNr = 1 To ablGrpNr - 1
                                If GrpNr <= smsim.GrpListObjByNr.Count - 1 Then
                                    smGrpTemp = smsim.GrpObjKeyNr(GrpNr)
                                    If Not smGrpTemp Is Nothing Then
                                        For TmIdx = 0 To smGrpTemp.TeamListeId.Count - 1
                                            TmId = smGrpTemp.TeamAnzIdxId(TmIdx)
                                            If _slAnzTmFhr.Contains(TmId) = True Then
                                                Anz = _slAnzTmFhr.Item(TmId)
                                                _slAnzTmFhr.Remove(TmId)
                                                _slAnzTmFhr.Add(TmId, Anz + smGrpTemp.TeamAnzKeyId(TmId))
                                            Else
                                                _slAnzTmFhr.Add(TmId, smGrpTemp.TeamAnzKeyId(TmId))
                                            End If
                                            If _slAnzTmFhr.Item(TmId) > 1 Then
                                                smTeamTemp = smsim.TeamObjKeyId(TmId)
                                                If Not smTeamTemp Is Nothing Then
                                                    ' Key 0 of AuftrTeamVorGetKm holds where the general
                                                    ' warning was last recorded. The first time through
                                                    ' it is only recorded. Once the leader's KmStand is
                                                    ' more than 12000 past it, AuftrArt 2 ends the
                                                    ' search. AuftrArt 1 additionally needs the team's
                                                    ' own key to be missing or more than 15000 behind.
                                                    If smsim.MitAuftrag = True And smTeam.TeamAktiv = True Then
                                                        If Not smsim.AuftrTeamVorGetKm(0) Is Nothing Then
                                                            If (smStandKlass.KmStand - 12000) > smsim.AuftrTeamVorGetKm(0) Then
                                                                AuftrArt = 2
                                                                Exit For
                                                            End If
                                                        Else
                                                            smsim.AuftrTeamVorAddTmId(0, smStandKlass.KmStand)
                                                        End If

                                                        If AuftrArt = 0 Then
                                                            If _
                                                            ((smsim.AuftrTeamVorGetKm(TmId) Is Nothing _
                                                            Or (smStandKlass.KmStand - 15000) > smsim.AuftrTeamVorGetKm(TmId)) _
                                                            And (smStandKlass.KmStand - 12000) > smsim.AuftrTeamVorGetKm(0)) Then
                                                                AuftrArt = 1
                                                                Exit For
                                                            End If
                                                        End If
                                                    Else
                                                        ' Without messages, when such a team sits in the
                                                        ' shared smStand's group, the tempo riders start one
                                                        ' place behind that group's front.
                                                        If Not smStand.ZielPosMan Then
                                                            If smGrpTemp.Gruppe = smStand.Gruppe Then
                                                                Fhr3ZielPos = smStand.AnzFhrVorgGrp + 1
                                                                Exit For
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                                ' A helper train or a pending message ends the group scan.
                                If ablFhr20Tkt = True Or AuftrArt > 0 Then Exit For
                            Next
                        End If


                        AnzFhrTmp = 0
                        ' Collects tempo candidates: team riders in group FhrSpr, keyed by
                        ' Position and valued True if they have RoTempo or AufgTmp. Leader-type
                        ' riders lose AufgTmp instead, and AufgSchonen riders are left out. The
                        ' Contains test guards against keys left from the helper step, since
                        ' slPosGrp is cleared only there.
                        For FhrLfdNr = StNRTm1Fhr To StNRTm1Fhr + smsim.AnzFhrJeTeam - 1
                            smStandAktFhr = smsim.StandObjKeyStNr(FhrLfdNr)
                            smTTAktFhr = smsim.TTObjKeyStNr(FhrLfdNr)
                            If Not smStandAktFhr Is Nothing And Not smTTAktFhr Is Nothing Then
                                If smTTAktFhr.AufgSieg = True Or smTTAktFhr.PositionVortag = 1 Then
                                    smTTAktFhr.AufgTmp = False
                                ElseIf smStandAktFhr.Gruppe = FhrSpr Then
                                    If Not smTTAktFhr.AufgSchonen Then
                                        If Not slPosGrp.Contains(smStandAktFhr.Position) Then slPosGrp.Add(smStandAktFhr.Position, smTTAktFhr.RoTempo Or smTTAktFhr.AufgTmp)
                                    End If
                                End If
                            End If
                        Next
                        ' Two passes over the candidates. Riders already tempo-minded take the
                        ' first slots from Fhr3ZielPos in position order, and the rest follow:
                        ' with Fhr3ZielPos 4 and two such riders they get 4 and 5, the others 6
                        ' and 7. The ZielVersorg test is on the shared smStand.
                        For FhrLfdNr = 0 To slPosGrp.Count - 1
                            If slPosGrp.GetByIndex(FhrLfdNr) = True Then
                                smStandAktFhr = smsim.StandObjKeyPos(slPosGrp.GetKey(FhrLfdNr))
                                If Not smStandAktFhr Is Nothing Then
                                    If smStandAktFhr.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                                        smStandAktFhr.ZielPos = Fhr3ZielPos + AnzFhrTmp
                                        smTTAktFhr = smsim.TTObjKeyStNr(smStandAktFhr.StartNr)
                                        smTTAktFhr.AufgTmp = True
                                        AnzFhrTmp += 1
                                        If smGrp Is Nothing = False Then smGrp.addTmpFhrTeam(smTTAktFhr.TeamId)
                                    End If
                                End If
                            End If
                        Next
                        ' The second pass places the remaining riders, continuing the AnzFhrTmp
                        ' count.
                        For FhrLfdNr = 0 To slPosGrp.Count - 1
                            If slPosGrp.GetByIndex(FhrLfdNr) = False Then
                                smStandAktFhr = smsim.StandObjKeyPos(slPosGrp.GetKey(FhrLfdNr))
                                If Not smStandAktFhr Is Nothing Then
                                    If smStandAktFhr.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                                        smStandAktFhr.ZielPos = Fhr3ZielPos + AnzFhrTmp
                                        smTTAktFhr = smsim.TTObjKeyStNr(smStandAktFhr.StartNr)
                                        smTTAktFhr.AufgTmp = True
                                        AnzFhrTmp += 1
                                        If smGrp Is Nothing = False Then smGrp.addTmpFhrTeam(smTTAktFhr.TeamId)
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' A pending message ends the team loop, so later teams are not processed in
                    ' this call.
                    If AuftrArt > 0 Then Exit For
                Next
                ' AuftrArt 1 names the team found (smTeamTemp) and records its id; AuftrArt 2 is
                ' the general warning recorded under key 0. Both store the KmStand of the last
                ' rider read in the team loop.
                If AuftrArt > 0 Then
                    If AuftrArt = 1 Then
                        smsim.AuftragMsgBox = True
                        smsim.AuftragMsgTmId = smTT.TeamId
                        smsim.AuftragMsgText = smTeamTemp.TeamName & " mit mehreren Fahrern in vorderen Gruppen."
                        smsim.AuftrTeamVorAddTmId(TmId, smStandAktFhr.KmStand)
                    ElseIf AuftrArt = 2 Then
                        smsim.AuftragMsgBox = True
                        smsim.AuftragMsgTmId = 0
                        smsim.AuftragMsgText = "Teams mit mehreren Fahrern in vorderen Gruppen."
                        smsim.AuftrTeamVorAddTmId(0, smStandAktFhr.KmStand)
                    End If
                    smsim.AuftragMsgText &= vbCrLf & vbCrLf & "Eigene Fahrer nach vorne bringen" & vbCrLf & "oder Generierung Aufträge aussetzem."
                End If
            End If
        Catch ex As Exception
            If smsim.Auslieferung = False Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Places the yellow-jersey rider by reading the shared smStand, which the caller sets to this
    ''' rider's Stand; StartNr is not read.
    ''' </summary>
    Public Sub SetZielPosGelb(ByVal StartNr As Integer, ByVal smTTtemp As SimTT, ByVal lfdNrTeam As Integer)
        If smStand.ZielPosMan = False Then
            ' Under automatic placement the yellow-jersey rider gives up AufgAusr, AufgVerf,
            ' AufgTmp and AufgWT.
            smTTtemp.AufgAusr = False : smTTtemp.AufgVerf = False : smTTtemp.AufgTmp = False : smTTtemp.AufgWT = False
            If smStand.ZielPosSaveMan = 0 And smStand.ZielVersorg = 0 Then
                smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
                ' _SumVorfGelb is refreshed here and reused by SetTaktikTmAkt for the tempo
                ' riders. With 20 or more, the rider's ZielPos is kept.
                _SumVorfGelb = smStand.SumFaVorgGrp
                If _SumVorfGelb < 20 Then
                    If smStand.Gruppe <= 2 Then
                        ' In groups 1 and 2 the target is a fifth into the group plus a
                        ' team-dependent term: SumFhrVorGrpn 0, AnzFhr 20 and team index 6 give 0
                        ' + 4 + MinWert(7, 3). Later groups aim at SumFhrVorGrpn.
                        smStand.ZielPos = smGrp.SumFhrVorGrpn + smGrp.AnzFhr / 5 + smFunk.MinWert((smGrp.AnzFhr * 2) / 5 - 1, lfdNrTeam / 2)
                    Else
                        smStand.ZielPos = smGrp.SumFhrVorGrpn
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places an AufgSieg rider with the SetZielPosGelb formula, but only if it is the team's
    ''' best-placed AufgSieg rider so far (_PosChef 0 or larger than its Position); a worse-placed
    ''' one keeps its ZielPos. It needs smStand set by the caller, and SetZielPos later reads
    ''' _PosChef.
    ''' </summary>
    Public Sub SetZielPosChef(ByVal StartNr As Integer, ByVal smTTtemp As SimTT, ByVal lfdNrTeam As Integer)
        If smStand.ZielPosMan = False Then
            smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
            If _PosChef = 0 Or _PosChef > smStand.Position Then
                _PosChef = smStand.Position
                If smGrp Is Nothing = False Then
                    If smStand.ZielPosSaveMan = 0 And smStand.ZielVersorg = 0 Then
                        If smStand.Gruppe <= 2 Then
                            smStand.ZielPos = smGrp.SumFhrVorGrpn + smGrp.AnzFhr / 5 + smFunk.MinWert((smGrp.AnzFhr * 2) / 5 - 1, lfdNrTeam / 2)
                        Else
                            smStand.ZielPos = smGrp.SumFhrVorGrpn
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sorts one rider (the shared smStand) into the team lists. Ausr and Verf entries are
    ''' independent of the rest. After them comes at most one of: sprint rider, tempo list, or, for
    ''' riders near the front or late in the stage, the sprint-helper or tempo list.
    ''' </summary>
    Public Sub CountFhrAufg(ByVal StartNr As Integer, ByVal smTTtemp As SimTT)
        ' The key is 10000 / FormTag * Gruppe: FormTag 50 in group 1 gives 200 and sorts before
        ' FormTag 80 in group 2 (250). An equal key makes Add throw, and the caller's Catch then
        ' skips this rider's remaining lists.
        If smTTtemp.RoAusreisser = True Or smTTtemp.AufgAusr = True Then _slAusrTForm.Add(10000 / smTTtemp.FormTag * smStand.Gruppe, smStand)
        If smTTtemp.RoVerfolger = True Or smTTtemp.AufgVerf = True Then _slVerfTForm.Add(10000 / smTTtemp.FormTag * smStand.Gruppe, smStand)
        If smTTtemp.AufgSpr = True Then
            ' The last AufgSpr rider in start-number order wins.
            _StartNrSpr = StartNr
        ElseIf smTTtemp.RoTempo = True Or smTTtemp.AufgTmp = True Then
            _slTempTForm.Add(10000 / smTTtemp.FormTag, smStand)
        ElseIf smStand.SumFaVorgGrp < 30 Or ((smsim.smEtappe.Typ = "esl") Or smStand.SumFaVorgGrp < 60) And smStand.gefEtpAnteil > 0.8 Then
            If smTTtemp.RoSprHelfer = True Or smTTtemp.AufgSpH = True Then
                _slSprHTForm.Add(10000 / smTTtemp.FormTag, smStand)
            ElseIf _slSprHTForm.Contains(10000 / smTTtemp.FormTag) = False Then
                _slTempTForm.Add(10000 / smTTtemp.FormTag, smStand)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Final placement pass for a team. It relies on _StartNrGelb, _PosChef and the shared smGrp as
    ''' SetTaktikBtnAkt left them.
    ''' </summary>
    Public Sub SetZielPos(ByVal TmStartNr As Integer)
        Dim StartNr As Integer
        For StartNr = TmStartNr To TmStartNr + smsim.AnzFhrJeTeam - 1
            smTT = smsim.TTObjKeyStNr(StartNr)
            smStand = smsim.StandObjKeyStNr(StartNr)
            If Not smStand Is Nothing Then
                If smStand.ZielPosMan = False And smStand.ZielVersorg = 0 Then
                    ' Each rider has its own Try, so a failure, such as smTT being Nothing, skips
                    ' only that rider.
                    Try
                        ' The yellow-jersey and AufgSieg riders keep the ZielPos set by
                        ' SetZielPosGelb and SetZielPosChef.
                        If StartNr = _StartNrGelb Then
                            'Keine Positions-Anpassung Fahrer im Gelben Trikot
                        ElseIf smTT.AufgSieg = True Then
                            'Keine Positions-Anpassung Fahrer in Chefspitze
                        Else
                            If smTT.AufgSchonen = True Then
                                ' AufgSchonen puts the rider two thirds into the group after
                                ' SumFaVorgGrp, using smGrp from the last group lookup: 10 + 18 *
                                ' 2 / 3 = 22.
                                smStand.ZielPos = smStand.SumFaVorgGrp + smGrp.AnzFhr * 2 / 3
                            ElseIf smTT.AufgAdj = True Then
                                ' AufgAdj puts the rider one place ahead of the best AufgSieg
                                ' rider (_PosChef 5 gives 4); without such a rider the ZielPos is
                                ' kept.
                                If _PosChef > 0 Then smStand.ZielPos = _PosChef - 1
                            ElseIf smTT.AufgWT = True And smStand.gefEtpAnteil < 0.85 Then
                                ' For AufgWT before 85% of the stage, a rider ahead of the chef
                                ' drops back to just in front of it. Otherwise it aims five sixths
                                ' into the chef's group: SumFhrVorGrpn 10 and AnzFhr 12 give 20.
                                If _PosChef > smStand.Position Then
                                    smStand.ZielPos = _PosChef - 1
                                ElseIf _PosChef > 0 Then
                                    smStandTemp = smsim.StandObjKeyPos(_PosChef)
                                    smGrpTemp = smsim.GrpObjKeyNr(smStandTemp.Gruppe)
                                    If smGrpTemp Is Nothing = False Then smStand.ZielPos = smGrpTemp.SumFhrVorGrpn + smGrpTemp.AnzFhr * 5 / 6
                                End If
                            Else
                                ' All other riders get ZielPos 0, including AufgWT riders from 85%
                                ' of the stage on.
                                smStand.ZielPos = 0
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next
    End Sub

End Class
