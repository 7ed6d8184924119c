' Holds the per-tick state of one simulated participant and advances it one time step at a time.
' CalcNext is the driver: it refreshes the current stage, road section and lane data from the
' shared SimSimulation. It then hands itself to the shared speed, lane, power, event and supply
' helpers in a fixed order and finally copies KmStandNeu into KmStand. Most properties are plain
' fields, but several setters clamp or derive values (Gewicht, BelastQuote, the supply loads,
' AbstandÄnd, ZielPos, AktionAuss). The Aktion counters count down by smSim.Takt through the Reduz
' methods. The helper references are only set by the constructor that takes a simulation, so the
' parameterless constructor leaves them Nothing.
Option Explicit On 

Public Class SimStand
#Region "Declarations"
    'Klassen
    Private smSim As SimSimulation
    ''' <summary>
    ''' Replaced at the start of every CalcNext from smSim.smEtappe.
    ''' </summary>
    Private smEtp As SimEtappe
    ''' <summary>
    ''' Set in CalcNext to the entry the current road section points at through IndexSlEtAb.
    ''' </summary>
    Public smEtAb As SimEtAb

    Private smEtAbZZ As SimEtAbZZ
    ''' <summary>
    ''' Looked up by km in every CalcNext. calcZielAbstand reads its Neigung and Breite, so it
    ''' depends on a preceding CalcNext.
    ''' </summary>
    Public smStrAb As SimStrAb
    Private smZZ As SimZwischenZeit
    Private smZZtemp As SimZwischenZeit
    ''' <summary>
    ''' Scratch reference shared by setFührung, setZPosGrpEnde and CalcNext. It holds whatever group
    ''' was looked up last.
    ''' </summary>
    Private smGrpTemp As SimGruppe
    ''' <summary>
    ''' Cast from the constructor argument. addKapazität and CalcNext read its averages, supply
    ''' codes and VVBring, and CalcNext can rewrite its supply codes.
    ''' </summary>
    Private smTT As SimTT
    Private smTTtemp1 As SimTT
    ''' <summary>
    ''' CalcNext reads its Verletzung right after smEreignis.Sturz reports True.
    ''' </summary>
    Public smSturz As SimSturz
    Public smPanne As SimPanne
    Private smVerl As SimVerletzung

    'Standklassen
    Private smFunk As New SmFunktionen
    ''' <summary>
    ''' This field and the six below are the simulation's shared helper instances, copied in the
    ''' constructor and not created here.
    ''' </summary>
    Private smGeschw As SimGeschw
    Private smSpur As SimSpurwahl
    Private smLeistung As SimLeistung
    Private smEreignis As SimEreignis
    Private smZeitN As SimZeitnahme
    Private smTaktik As SimTaktik
    Private smVersorg As SimVersorgung

    'Textnachricht
    Public GsText As String = " "
    'BWerl: Beckenbodenverletzung
    Private _BWerl As Boolean
    'SWerl: Schulterverletzung
    Private _SWerl As Boolean

    Private _TeamId As Long
    Private _EtAbId As Long
    Private _StrAbId As Long
    ''' <summary>
    ''' Zero value that CalcNext compares _Stillstand against.
    ''' </summary>
    Private _TimeSpan0 As New TimeSpan(0)
    Private _Startzeit As New TimeSpan
    Private _Rückst As New TimeSpan(0)
    Private _RückstLfd As New TimeSpan(0)
    ''' <summary>
    ''' While positive, CalcNext only counts it down by TaktTS and sets FahrStrecke to 0, skipping
    ''' speed, events and lane choice for that tick.
    ''' </summary>
    Private _Stillstand As New TimeSpan(0)

    Private _AnzFrSpLi As Integer
    Private _AnzFrSpRe As Integer
    ''' <summary>
    ''' Section width divided by lane width, rounded by CInt. A width of 7 and a lane width of 0.8
    ''' give 8.75, which becomes 9.
    ''' </summary>
    Private _AnzSpuren As Integer

    Private _kmStand As Single
    ''' <summary>
    ''' CalcNext never computes this itself. It copies whatever is here into _kmStand after the
    ''' speed and lane helpers have run.
    ''' </summary>
    Private _kmStandNeu As Single
    Private _FahrStrecke As Single
    ''' <summary>
    ''' Stage fraction covered, KmStand / IstLg, floored at 0.
    ''' </summary>
    Private _gefEtpAnteil As Single
    Private _RestStrAb As Single
    Private _AbstKurve As Single
    Private _EtAbAltKm As Integer
    Private _StNr As Integer
    Private _Pos As Integer
    Private _TeamPlatz As Integer
    ''' <summary>
    ''' One-based group number. Index lookups use _Grp - 1. The value 999 is turned into 1 by
    ''' CalcNext outside EtpTypZf stages.
    ''' </summary>
    Private _Grp As Integer
    Private _BesenNähe As Boolean

    Private _Spur As Integer
    Private _SpurVorgabe As Integer
    Private _IstSpurFrei As Boolean

    Private _Geschw As Single
    Private _GeschwFWind As Single
    Private _GeschwAlt As Single
    Private _avgGeschw As Single
    Private _maxGeschw As Single
    Private _relAbstandWS As Single
    Private _Gewicht As Single
    Private _GesamtGewicht As Single

    Private _StandVV As Single
    Private _StandFL As Single
    Private _SekFL As Single
    Private _SekVV As Single
    Private _VorrFL As Integer
    Private _VorrVV As Integer
    Private _VVerledigt As Boolean
    Private _ZulFL As Integer
    Private _ZulVV As Integer
    Private _RuheVVAufnahme As Single

    Private _Kapazität As Single
    Private _AktLst As Single
    Private _AvgLst As Single
    Private _Erschöpft As Boolean
    Private _BelastQuote As Single
    Public BelastQuoteH2 As Single
    ''' <summary>
    ''' Default limit, kept until the property is set.
    ''' </summary>
    Private _BQlimitAusr As Single = 1.8

    ''' <summary>
    ''' Largest group size among the groups ahead of this one, rebuilt in each CalcNext.
    ''' </summary>
    Private _AnzFhrVorgGrp As Integer
    ''' <summary>
    ''' Total riders in all groups ahead, rebuilt in each CalcNext and used by the supply check that
    ''' compares Position against it.
    ''' </summary>
    Private _SumFaVorgGrp As Integer

    Private _Ausgeschert As Boolean
    Private _AktionAuss As Single
    Private _AktionAusr As Single
    Private _AktionVerf As Single
    Private _AktionFührung As Single
    Private _KeineFührung As Boolean
    Private _PktAggr As Single
    Private _SpurWErled As Boolean
    Private _SpurWErford As Boolean
    Private _FaWiRicht As Integer
    Private _WindSch As Single
    Private _StnrWSGeber As Integer
    Private _WSNehmer As Integer
    Private _WSeigTeam As Boolean
    Private _anzTmVorFhrHoch As Boolean

    Private _Abstand As Single
    Private _AbstandHinten As Single
    Private _AbstEigFhrWSGV As Single
    Private _AbstEigFhrWSGH As Single
    Private _AbstandAlt As Single
    Private _AbstandHAlt As Single
    Private _AbstandÄnd As Single
    Private _SollAbstand As Single


    Private _FluchtErfolg As Single

    Private _FluchtAbbruch As Boolean
    Private _strAbKm As Integer
    Private _OptPos As Integer
    Private _ZielPos As Integer
    Private _ZielVersorg As Integer
    Private _ZielPosSaveMan As Integer
    Private _ZielPosEin As Boolean
    Private _ZielPosMan As Boolean
    Private _AufgTempoMan As Boolean
    Private _StAbZZnahme As Boolean

    Private _ZielErreicht As Boolean
    Private _DNA As Boolean
#End Region

#Region "Eigenschaften"

    Public Property BWerl() As Boolean
        Get
            Return _BWerl
        End Get
        Set(ByVal value As Boolean)
            _BWerl = value
        End Set
    End Property

    Public Property SWerl() As Boolean
        Get
            Return _SWerl
        End Get
        Set(ByVal value As Boolean)
            _SWerl = value
        End Set
    End Property

    Public Property TeamId() As Long
        Get
            Return _TeamId
        End Get
        Set(ByVal value As Long)
            _TeamId = value
        End Set
    End Property

    Public Property EtAbId() As Long
        Get
            Return _EtAbId
        End Get
        Set(ByVal value As Long)
            _EtAbId = value
        End Set
    End Property

    Public Property StrAbId() As Long
        Get
            Return _StrAbId
        End Get
        Set(ByVal value As Long)
            _StrAbId = value
        End Set
    End Property

    Public Property Startzeit() As TimeSpan
        Get
            Return _Startzeit
        End Get
        Set(ByVal value As TimeSpan)
            _Startzeit = value
        End Set
    End Property

    Public Property Rückstand() As TimeSpan
        Get
            Return _Rückst
        End Get
        Set(ByVal value As TimeSpan)
            _Rückst = value
        End Set
    End Property

    Public Property RückstandLfd() As TimeSpan
        Get
            Return _RückstLfd
        End Get
        Set(ByVal value As TimeSpan)
            _RückstLfd = value
        End Set
    End Property

    Public Property Stillstand() As TimeSpan
        Get
            Return _Stillstand
        End Get
        Set(ByVal value As TimeSpan)
            _Stillstand = value
        End Set
    End Property

    Public Property AnzFrSpLi() As Integer
        Get
            Return _AnzFrSpLi
        End Get
        Set(ByVal value As Integer)
            _AnzFrSpLi = value
        End Set
    End Property

    Public Property AnzFrSpRe() As Integer
        Get
            Return _AnzFrSpRe
        End Get
        Set(ByVal value As Integer)
            _AnzFrSpRe = value
        End Set
    End Property

    Public ReadOnly Property AnzSpuren() As Integer
        Get
            Return _AnzSpuren
        End Get
    End Property

    Public Property KmStand() As Single
        Get
            Return _kmStand
        End Get
        Set(ByVal value As Single)
            _kmStand = value
        End Set
    End Property

    Public Property KmStandNeu() As Single
        Get
            Return _kmStandNeu
        End Get
        Set(ByVal value As Single)
            _kmStandNeu = value
        End Set
    End Property

    Public Property FahrStrecke() As Single
        Get
            Return _FahrStrecke
        End Get
        Set(ByVal value As Single)
            _FahrStrecke = value
        End Set
    End Property

    Public ReadOnly Property gefEtpAnteil() As Single
        Get
            Return _gefEtpAnteil
        End Get
    End Property

    Public Property RestStrAb() As Single
        Get
            Return _RestStrAb
        End Get
        Set(ByVal value As Single)
            _RestStrAb = value
        End Set
    End Property

    Public Property AbstNextKurve() As Single
        Get
            Return _AbstKurve
        End Get
        Set(ByVal value As Single)
            _AbstKurve = value
        End Set
    End Property

    Public Property EtAbAltkm() As Integer
        Get
            Return _EtAbAltKm
        End Get
        Set(ByVal value As Integer)
            _EtAbAltKm = value
        End Set
    End Property

    Public Property StartNr() As Integer
        Get
            Return _StNr
        End Get
        Set(ByVal value As Integer)
            _StNr = value
        End Set
    End Property

    Public Property Position() As Integer
        Get
            Return _Pos
        End Get
        Set(ByVal value As Integer)
            _Pos = value
        End Set
    End Property

    Public Property TeamPlatz() As Integer
        Get
            Return _TeamPlatz
        End Get
        Set(ByVal value As Integer)
            _TeamPlatz = value
        End Set
    End Property

    Public Property Gruppe() As Integer
        Get
            Return _Grp
        End Get
        Set(ByVal value As Integer)
            _Grp = value
        End Set
    End Property

    Public Property BesenNähe() As Boolean
        Get
            Return _BesenNähe
        End Get
        Set(ByVal value As Boolean)
            _BesenNähe = value
        End Set
    End Property

    Public Property Spur() As Integer
        Get
            Return _Spur
        End Get
        Set(ByVal value As Integer)
            _Spur = value
        End Set
    End Property

    Public Property SpurVorgabe() As Integer
        Get
            Return _SpurVorgabe
        End Get
        Set(ByVal value As Integer)
            _SpurVorgabe = value
        End Set
    End Property

    Public Property IstSpurFrei() As Boolean
        Get
            Return _IstSpurFrei
        End Get
        Set(ByVal value As Boolean)
            _IstSpurFrei = value
        End Set
    End Property

    Public Property Geschwindigkeit() As Single
        Get
            Return _Geschw
        End Get
        Set(ByVal value As Single)
            _Geschw = value
        End Set
    End Property

    Public ReadOnly Property GeschwAlt() As Single
        Get
            Return _GeschwAlt
        End Get
    End Property

    Public ReadOnly Property AvgGeschw() As Single
        Get
            Return _avgGeschw
        End Get
    End Property

    Public Property MaxGeschw() As Single
        Get
            Return _maxGeschw
        End Get
        Set(ByVal value As Single)
            _maxGeschw = value
        End Set
    End Property

    Public Property RelAbstandWS() As Single
        Get
            Return _relAbstandWS
        End Get
        Set(ByVal value As Single)
            _relAbstandWS = value
        End Set
    End Property

    Public Property Gewicht() As Single
        Get
            Return _Gewicht
        End Get
        Set(ByVal value As Single)
            ' Zero is treated as unset and replaced by 70, so GesamtGewicht never loses the body
            ' weight.
            If value = 0 Then
                _Gewicht = 70
            Else
                _Gewicht = value
            End If
        End Set
    End Property

    Public ReadOnly Property GesamtGewicht() As Single
        Get
            Return _GesamtGewicht
        End Get
    End Property

    Public Property StandVV() As Single
        Get
            Return _StandVV
        End Get
        Set(ByVal value As Single)
            _StandVV = value
        End Set
    End Property

    Public Property StandFL() As Single
        Get
            Return _StandFL
        End Get
        Set(ByVal value As Single)
            _StandFL = value
        End Set
    End Property

    Public Property SekFL() As Single
        Get
            Return _SekFL
        End Get
        Set(ByVal value As Single)
            _SekFL = value
        End Set
    End Property

    Public Property SekVV() As Single
        Get
            Return _SekVV
        End Get
        Set(ByVal value As Single)
            _SekVV = value
        End Set
    End Property

    Public Property VorratFL() As Integer
        Get
            Return _VorrFL
        End Get
        Set(ByVal value As Integer)
            _VorrFL = value
        End Set
    End Property

    Public Property VorratVV() As Integer
        Get
            Return _VorrVV
        End Get
        Set(ByVal value As Integer)
            _VorrVV = value
        End Set
    End Property

    Public Property VVerledigt() As Boolean
        Get
            Return _VVerledigt
        End Get
        Set(ByVal value As Boolean)
            _VVerledigt = value
        End Set
    End Property

    Public Property ZuladungFL() As Integer
        Get
            Return _ZulFL
        End Get
        Set(ByVal value As Integer)
            ' Negative loads are clamped to 0 before CInt, so -3 is stored as 0.
            _ZulFL = CInt(smFunk.MaxWert(0, value))
        End Set
    End Property

    Public Property ZuladungVV() As Integer
        Get
            Return _ZulVV
        End Get
        Set(ByVal value As Integer)
            ' Same clamp as ZuladungFL. CalcNext tests the sum of both loads for zero.
            _ZulVV = CInt(smFunk.MaxWert(0, value))
        End Set
    End Property

    Public Property RuheVVAufnahme() As Single
        Get
            Return _RuheVVAufnahme
        End Get
        Set(ByVal value As Single)
            _RuheVVAufnahme = value
        End Set
    End Property

    Public Property Kapazität() As Single
        Get
            Return _Kapazität
        End Get
        Set(ByVal value As Single)
            _Kapazität = value
        End Set
    End Property

    Public Sub addKapazität(ByVal faktor As Single)
        ' Stage types "emt" and "fzh" add the AvgLeistBrg average, every other type adds
        ' AvgLeistFla, in both cases scaled by faktor.
        If smSim.EtpTyp = "emt" Or smSim.EtpTyp = "fzh" Then
            _Kapazität += smTT.AvgLeistBrg * faktor
        Else
            _Kapazität += smTT.AvgLeistFla * faktor
        End If
    End Sub

    Public ReadOnly Property AktLeistung() As Single
        Get
            Return _AktLst
        End Get
    End Property

    Public Property AvgLeistung() As Single
        Get
            Return _AvgLst
        End Get
        Set(ByVal value As Single)
            _AvgLst = value
        End Set
    End Property

    Public ReadOnly Property Erschöpft() As Boolean
        Get
            Return _Erschöpft
        End Get
    End Property

    Public Property BelastQuote() As Single
        Get
            Return _BelastQuote
        End Get
        Set(ByVal value As Single)
            ' Non-positive input becomes 0.01 so BelastQuoteH2 stays positive. For example, 0.5
            ' gives an H2 of 0.25, and -1 gives 0.01 and 0.0001.
            If value <= 0 Then
                value = 0.01
            End If
            _BelastQuote = value
            BelastQuoteH2 = CSng(_BelastQuote ^ 2)
        End Set
    End Property

    Public Property BQlimitAusr() As Single
        Get
            Return _BQlimitAusr
        End Get
        Set(ByVal value As Single)
            _BQlimitAusr = value
        End Set
    End Property

    Public ReadOnly Property AnzFhrVorgGrp() As Integer
        Get
            Return _AnzFhrVorgGrp
        End Get
    End Property

    Public ReadOnly Property SumFaVorgGrp() As Integer
        Get
            Return _SumFaVorgGrp
        End Get
    End Property

    Public ReadOnly Property Ausgeschert() As Boolean
        Get
            Return _Ausgeschert
        End Get
    End Property

    Public Property AktionAuss() As Single
        Get
            Return _AktionAuss
        End Get
        Set(ByVal value As Single)
            ' Ausgeschert is derived here, so it only stays in step when the value is written
            ' through this property.
            _AktionAuss = value
            If _AktionAuss <= 0 Then
                _Ausgeschert = False
            Else
                _Ausgeschert = True
            End If
        End Set
    End Property

    Public Sub ReduzAuss()
        If AktionAuss > 0 Then
            ' Goes through the property so Ausgeschert updates. There is no clamp, so the value
            ' can drop below zero, which still reads as not Ausgeschert.
            AktionAuss = AktionAuss - smSim.Takt
        End If
    End Sub

    Public Property AktionAusr() As Single
        Get
            Return _AktionAusr
        End Get
        Set(ByVal value As Single)
            _AktionAusr = value
        End Set
    End Property

    Public Sub ReduzAusr()
        If _AktionAusr > 0 Then
            ' Clamped at 0. A remaining 0.3 with a Takt of 0.5 becomes 0, not -0.2.
            _AktionAusr = smFunk.MaxWert(0, _AktionAusr - smSim.Takt)
        End If
    End Sub

    Public Property AktionVerf() As Single
        Get
            Return _AktionVerf
        End Get
        Set(ByVal value As Single)
            _AktionVerf = value
        End Set
    End Property

    Public Sub SetVerf(ByVal restLgEtpFhr As Single)
        ' Only starts a new countdown when none is running. A running value is left untouched
        ' until ReduzVerf brings it to 0.
        If _AktionVerf = 0 Then
            ' A half normal draw plus a term that shrinks with remaining length, capped at 100.
            ' With Kapazität 0.5 and restLgEtpFhr 10000, the second term is 0.5.
            _AktionVerf = smFunk.MinWert(100, smFunk.NormVerteil(0) / 2 + _Kapazität * 10000 / restLgEtpFhr)
            ' Written to the field directly, bypassing the ZielPos setter, so ZielPosEin keeps its
            ' previous value.
            _ZielPos = 0
        End If
    End Sub

    Public Sub ReduzVerf()
        If _AktionVerf > 0 Then
            _AktionVerf = smFunk.MaxWert(0, _AktionVerf - smSim.Takt)
        End If
    End Sub

    Public Property AktionFührung() As Single
        Get
            Return _AktionFührung
        End Get
        Set(ByVal value As Single)
            _AktionFührung = value
        End Set
    End Property

    Public ReadOnly Property KeineFührung() As Boolean
        Get
            Return _KeineFührung
        End Get
    End Property

    Public Sub setFührung(ByVal ja As Boolean, ByVal nein As Boolean)
        ' nein wins over ja. When both are False, the flag can only be cleared, never set.
        If nein Then
            _KeineFührung = True
        ElseIf ja Then
            _KeineFührung = False
        Else
            ' Groups beyond the third are always allowed to lead.
            If _Grp > 3 Then
                _KeineFührung = False
            ElseIf _Pos > 100 Then
                ' Only reached for Position above 100. A group of fewer than 10 riders clears the
                ' flag, and otherwise it stays as it was.
                smGrpTemp = CType(smSim.GrpObjIdxNr(_Grp - 1), SimGruppe)
                If smGrpTemp.AnzFhr < 10 Then
                    _KeineFührung = False
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property PunkteAggr() As Single
        Get
            Return _PktAggr
        End Get
    End Property

    Public Sub addPunkteAggr(ByVal Aufschlag As Single)
        ' Points only accumulate in groups 1 and 2.
        If Gruppe <= 2 Then _PktAggr += Aufschlag
    End Sub

    Public Property SpurWErford() As Boolean
        Get
            Return _SpurWErford
        End Get
        Set(ByVal value As Boolean)
            _SpurWErford = value
        End Set
    End Property

    Public Property SpurWErled() As Boolean
        Get
            Return _SpurWErled
        End Get
        Set(ByVal value As Boolean)
            _SpurWErled = value
        End Set
    End Property

    Public ReadOnly Property FaWiRichtung() As Integer
        Get
            Return _FaWiRicht
        End Get
    End Property

    Public Property GeschwFWind() As Single
        Get
            Return _GeschwFWind
        End Get
        Set(ByVal value As Single)
            _GeschwFWind = value
        End Set
    End Property

    Public Property Windschatten() As Single
        Get
            Return _WindSch
        End Get
        Set(ByVal value As Single)
            _WindSch = value
        End Set
    End Property

    Public Property WindSchGeber() As Integer
        Get
            Return _StnrWSGeber
        End Get
        Set(ByVal value As Integer)
            _StnrWSGeber = value
        End Set
    End Property

    Public Property WindSchNehmer() As Integer
        Get
            Return _WSNehmer
        End Get
        Set(ByVal value As Integer)
            _WSNehmer = value
        End Set
    End Property

    Public Property WSeigTeam() As Boolean
        Get
            Return _WSeigTeam
        End Get
        Set(ByVal value As Boolean)
            _WSeigTeam = value
        End Set
    End Property

    Public Property AnzTmVorFhrHoch() As Boolean
        Get
            Return _anzTmVorFhrHoch
        End Get
        Set(ByVal value As Boolean)
            _anzTmVorFhrHoch = value
        End Set
    End Property

    Public Property Abstand() As Single
        Get
            Return _Abstand
        End Get
        Set(ByVal value As Single)
            _Abstand = value
        End Set
    End Property

    Public Property AbstandHinten() As Single
        Get
            Return _AbstandHinten
        End Get
        Set(ByVal value As Single)
            _AbstandHinten = value
        End Set
    End Property

    Public Property AbstEigFhrWSGV() As Single
        Get
            Return _AbstEigFhrWSGV
        End Get
        Set(ByVal value As Single)
            _AbstEigFhrWSGV = value
        End Set
    End Property

    Public Property AbstEigFhrWSGH() As Single
        Get
            Return _AbstEigFhrWSGH
        End Get
        Set(ByVal value As Single)
            _AbstEigFhrWSGH = value
        End Set
    End Property

    Public Property AbstandAlt() As Single
        Get
            Return _AbstandAlt
        End Get
        Set(ByVal value As Single)
            _AbstandAlt = value
        End Set
    End Property

    Public Property AbstandÄnd() As Single
        Get
            Return _AbstandÄnd
        End Get
        Set(ByVal value As Single)
            ' Clamped to the range 0 to 3 / Takt. With a Takt of 0.5, the most that is kept is 6.
            _AbstandÄnd = smFunk.MaxWert(0, smFunk.MinWert(3 / smSim.Takt, value))
        End Set
    End Property

    Public Property SollAbstand() As Single
        Get
            Return _SollAbstand
        End Get
        Set(ByVal value As Single)
            _SollAbstand = value
        End Set
    End Property
    ''' <summary>
    ''' Picks the target gap to the rider ahead from a first-match chain of conditions. The leader
    ''' of a group, posInGrp 1 or less, always gets 0. It may also set _SpurVorgabe, which CalcNext
    ''' clears at the start of each tick.
    ''' </summary>
    Public Sub calcZielAbstand(ByVal smgrp As SimGruppe, ByVal posInGrp As Integer,
                               ByVal restLgEtp As Single, ByVal spurVorF As Integer)
        Dim TstObSubTime, TstObSubTime1, TstObSubTime2 As TimeSpan
        TstObSubTime = Nothing
        TstObSubTime1 = Nothing
        TstObSubTime2 = Nothing
        TstObSubTime = System.DateTime.Now.TimeOfDay

        ' Speed threshold that falls with gradient. A Neigung of 4 gives 44 - 6 = 38.
        Dim vmaxNeig As Single = CSng(44 - smStrAb.Neigung * 1.5)

        If posInGrp > 1 Then
            If smSim.Neutralisation Or _Geschw < 20 Then
                ' Neutralised or slow riding uses a fraction of the bike length per metre of road
                ' width. LgFahrrad 1.8 and Breite 6 give 1.9 / 6 / 2, about 0.16.
                _SollAbstand = CSng((smSim.LgFahrrad + 0.1) / smStrAb.Breite / 2)
            ElseIf WSeigTeam And _Geschw < vmaxNeig - 12 Or smSim.EtpTypZf Then
                ' The extra gap stays 0.05 until speed squared passes 1500, about 38.7. At 50 it
                ' is (2500 - 1500) / 10000 = 0.1.
                _SollAbstand = smSim.LgFahrrad +
                    smFunk.MaxWert(0.05, (smFunk.MaxWert(1500, _Geschw ^ 2) - 1500) / 10000)
            ElseIf smSim.ZielSprint And restLgEtp < 300 Then
                ' Checked only after the branches above, so neutralisation and the team cases
                ' still apply inside the last 300.
                _SollAbstand = 0
            ElseIf WSeigTeam And restLgEtp > 300 Then
                _SollAbstand = smSim.LgFahrrad +
                    smFunk.MaxWert(0.05, ((smFunk.MaxWert(1500, _Geschw ^ 2) - 1500) / 10000))
            ElseIf _Geschw > vmaxNeig Or _GeschwFWind > vmaxNeig And posInGrp < (_Geschw - vmaxNeig) * 5 Then
                ' Gap grows by a tenth per unit above the threshold: Geschw 48 against 38 gives
                ' LgFahrrad + 1.0.
                _SollAbstand = smSim.LgFahrrad + smFunk.MaxWert(0.1, (_Geschw - vmaxNeig) / 10)
                If spurVorF > 0 Then
                    _SpurVorgabe = spurVorF
                End If
            Else
                If smgrp IsNot Nothing Then
                    If posInGrp < 10 And _GeschwFWind > vmaxNeig Then
                        _SollAbstand = CSng(smSim.LgFahrrad + 0.1)
                    ElseIf spurVorF <> 0 And Math.Abs(spurVorF - _Spur) < 5 And _GeschwFWind > vmaxNeig Then
                        _SollAbstand = smSim.LgFahrrad + smFunk.MaxWert(0.2, (_Geschw - 30) / 50)
                        If spurVorF > 0 Then
                            _SpurVorgabe = spurVorF
                        End If
                    ElseIf _Geschw < vmaxNeig - 6 And smgrp.AnzFhr > 12 Then
                        _SollAbstand = CSng((smSim.LgFahrrad + 0.1) / smStrAb.Breite / 4)
                    ElseIf _Geschw < vmaxNeig - 3 And smgrp.AnzFhr > 12 Then
                        _SollAbstand = CSng((smSim.LgFahrrad + 0.1) / smStrAb.Breite / 2)
                    ElseIf _Geschw < vmaxNeig And smgrp.AnzFhr > 12 Then
                        _SollAbstand = CSng((smSim.LgFahrrad + 0.1) / smStrAb.Breite / 2)
                    ElseIf posInGrp < _Geschw ^ 2 / 400 Then
                        _SollAbstand = smSim.LgFahrrad + smFunk.MaxWert(0.3, (_Geschw - 30) / 20)
                    Else
                        ' The gap shrinks with the square root of the position. At speed 40 and
                        ' position 9, 0.5 - 1.2 is negative, so the floor of 0.2 applies.
                        _SollAbstand = smSim.LgFahrrad + smFunk.MaxWert(0.2, ((_Geschw - 30) / 20 - Math.Sqrt(posInGrp) * 0.4))
                    End If
                Else
                    _SollAbstand = CSng(smSim.LgFahrrad + 0.1)
                End If
            End If
        Else
            _SollAbstand = 0
        End If
    End Sub

    Public Property AbstandHAlt() As Single
        Get
            Return _AbstandHAlt
        End Get
        Set(ByVal value As Single)
            _AbstandHAlt = value
        End Set
    End Property

    Public Property FluchtErfolg() As Single
        Get
            Return _FluchtErfolg
        End Get
        Set(ByVal value As Single)
            _FluchtErfolg = value
        End Set
    End Property

    Public Property FluchtAbbruch() As Boolean
        Get
            Return _FluchtAbbruch
        End Get
        Set(ByVal value As Boolean)
            _FluchtAbbruch = value
        End Set
    End Property

    Public Property StrAbKm() As Integer
        Get
            Return _strAbKm
        End Get
        Set(ByVal value As Integer)
            _strAbKm = value
        End Set
    End Property

    Public Property OptPos() As Integer
        Get
            Return _OptPos
        End Get
        Set(ByVal value As Integer)
            _OptPos = value
        End Set
    End Property

    Public Sub setOptPos(ByVal restLgSprint As Integer, ByVal anzSpH As Integer,
                         ByVal anzGrpFhr As Integer, ByVal zuschlag As Integer)
        ' Takes the smaller of a sprint-distance estimate and a group-size estimate, then adds
        ' zuschlag. Values 2000/400 + 2 = 7 and 10 + 30/3 = 20 give 7 + zuschlag. It uses
        ' AnzFhrVorgGrp from the last CalcNext.
        _OptPos = CInt(smFunk.MinWert(restLgSprint / 400 + anzSpH, AnzFhrVorgGrp + anzGrpFhr / 3) + zuschlag)
    End Sub

    Public Property ZielPos() As Integer
        Get
            Return _ZielPos
        End Get
        Set(ByVal value As Integer)
            ' Capped at the number of riders still on the road.
            _ZielPos = CInt(smFunk.MinWert(smSim.AnzFhrUnterwegs, value))
            ' Only a positive value switches ZielPosEin on. Zero or less never switches it off.
            If value > 0 Then
                ZielPosEin = True
            End If
        End Set
    End Property

    Public Property ZielVersorg() As Integer
        Get
            Return _ZielVersorg
        End Get
        Set(ByVal value As Integer)
            _ZielVersorg = value
            ' Clearing the supply target restores a saved manual ZielPos and ends manual mode.
            ' ZielPosSaveMan itself is not reset.
            If value = 0 Then
                If ZielPosSaveMan > 0 Then
                    ZielPos = ZielPosSaveMan
                    ZielPosMan = False
                End If
            End If
        End Set
    End Property

    Public Sub setZPosGrpEnde()
        ' Looks the group up by key with _Grp itself, unlike the index lookups elsewhere that use
        ' _Grp - 1.
        smGrpTemp = CType(smSim.GrpObjKeyNr(_Grp), SimGruppe)
        If smGrpTemp IsNot Nothing Then
            ' The manual target must be saved before ZielPos is overwritten below, or ZielVersorg
            ' = 0 could not restore it later.
            If _ZielPosMan Then
                _ZielPosSaveMan = _ZielPos
                _ZielPosMan = False
            End If
            ' Targets the last place of the own group: riders in groups ahead plus riders in this
            ' group. ZielPos then takes the same value, capped by its setter.
            ZielVersorg = smGrpTemp.SumFhrVorGrpn + smGrpTemp.AnzFhr
            ZielPos = ZielVersorg
        End If
    End Sub

    Public Property ZielPosSaveMan() As Integer
        Get
            Return _ZielPosSaveMan
        End Get
        Set(ByVal value As Integer)
            _ZielPosSaveMan = value
        End Set
    End Property

    Public Property ZielPosEin() As Boolean
        Get
            Return _ZielPosEin
        End Get
        Set(ByVal value As Boolean)
            _ZielPosEin = value
        End Set
    End Property

    Public Property ZielPosMan() As Boolean
        Get
            Return _ZielPosMan
        End Get
        Set(ByVal value As Boolean)
            _ZielPosMan = value
        End Set
    End Property

    Public Property AufgTempoMan() As Boolean
        Get
            Return _AufgTempoMan
        End Get
        Set(ByVal value As Boolean)
            _AufgTempoMan = value
        End Set
    End Property

    Public Property StAbZZnahme() As Boolean
        Get
            Return _StAbZZnahme
        End Get
        Set(ByVal value As Boolean)
            _StAbZZnahme = value
        End Set
    End Property

    Public Property ZielAnkunft() As Boolean
        Get
            Return _ZielErreicht
        End Get
        Set(ByVal value As Boolean)
            _ZielErreicht = value
        End Set
    End Property

    Public ReadOnly Property DNA() As Boolean
        Get
            Return _DNA
        End Get
    End Property
#End Region

#Region "Funktionen"
    Public Sub New(ByVal simsim As SimSimulation, ByVal simtt As Object)
        smSim = simsim
        ' Throws if simtt is not a SimTT.
        smTT = CType(simtt, SimTT)
        ' The initial KeineFührung comes from the SimTT. setFührung changes it later.
        _KeineFührung = smTT.AufgKeineFührung

        smGeschw = smSim.smGeschw
        smSpur = smSim.smSpur
        smLeistung = smSim.smLeistung
        smEreignis = smSim.smEreignis
        smZeitN = smSim.smZeitN
        smVersorg = smSim.smVersorg
        smTaktik = smSim.smTaktik
    End Sub

    ''' <summary>
    ''' Leaves every helper and simulation reference Nothing, so CalcNext cannot run on an instance
    ''' made this way.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub Abschließen()
        Finalize()
    End Sub

    ''' <summary>
    ''' Advances this participant by one tick. Fields are refreshed in an order the helpers rely on,
    ''' because each helper receives Me and reads what was set before it. Any exception ends the
    ''' tick at that point, leaving the later fields unchanged.
    ''' </summary>
    Public Sub CalcNext(ByVal pos As Integer)
        Dim TstObSubTime, TstObSubTime1, TstObSubTime2 As TimeSpan
        TstObSubTime = Nothing
        TstObSubTime1 = Nothing
        TstObSubTime2 = Nothing
        TstObSubTime = System.DateTime.Now.TimeOfDay

        Dim ptr As Integer
        Dim ttpTimeSpan As TimeSpan = Nothing
        Try
            ' The lane request, lane flags and WSNehmer are cleared so that only this tick's
            ' helpers can set them again.
            _Pos = pos
            smEtp = smSim.smEtappe
            _SpurVorgabe = 0
            _SpurWErford = False
            _SpurWErled = False
            _WSNehmer = 0
            _gefEtpAnteil = smFunk.MaxWert(0, _kmStand / smEtp.IstLg)
            ' Supply quantities are summed and divided by 1000 before body weight and the
            ' technical weight are added. For example, 70 + (500 + 500) / 1000 + 8 = 79.
            _GesamtGewicht = CSng(_Gewicht +
                (_VorrFL + _VorrVV + _ZulFL + _ZulVV) / 1000 + smSim.GewichtTechnik)
            ' Finds the section's km through the position of StrAbId in StrAbListKmById, then
            ' fetches the section object by that km.
            _strAbKm = CInt(smSim.StrAbKmIdxId(smSim.StrAbListKmById.IndexOfKey(StrAbId)))
            smStrAb = CType(smSim.StrAbObjKeyKm(_strAbKm), SimStrAb)
            _RestStrAb = smStrAb.KmStand - _kmStand
            _AnzSpuren = CInt(smStrAb.Breite / smSim.SpurBreite)
            smEtAb = CType(smSim.EtAbObjIdxKm(smStrAb.IndexSlEtAb), SimEtAb)
            ' A blank Verpflegung resets the flag. Any other value leaves it as it was.
            If smEtAb.Verpflegung = " " Then
                _VVerledigt = False
            End If
            _EtAbAltKm = smEtAb.KmStand
            _EtAbId = smEtAb.EtAbId
            ' Free lanes must be known before the curve speed limit and the lane choice below are
            ' computed.
            smSpur.findFreieSpuren(Me, smEtAb, smStrAb.Breite)
            _maxGeschw = smGeschw.MaxGeschwKurve(smSim, smEtAb, Me)
            _FaWiRicht = smStrAb.Fahrtwind(smEtp.WindRichtung)
            If Not smSim.EtpTypZf Then
                If _Grp = 999 Then _Grp = 1
            End If
            _AnzFhrVorgGrp = 0
            _SumFaVorgGrp = 0
            ' Walks groups 1 to _Grp - 1 through indices 0 to _Grp - 2. Group 3 reads indices 0
            ' and 1, and group 1 runs no iteration, leaving both counters 0.
            For ptr = 0 To _Grp - 2
                smGrpTemp = CType(smSim.GrpObjIdxNr(ptr), SimGruppe)
                _AnzFhrVorgGrp = CInt(smFunk.MaxWert(_AnzFhrVorgGrp, smGrpTemp.AnzFhr))
                _SumFaVorgGrp += smGrpTemp.AnzFhr
            Next ptr
            smLeistung.setBelastungsQuote(Me, smEtAb, smStrAb.Neigung)
            ' Exhaustion compares the remaining stage length with Kapazität * 500. A Kapazität of
            ' 40 gives 20000, so 25000 still to go sets Erschöpft.
            If smEtp.IstLg - _kmStand > _Kapazität * 500 Then
                _Erschöpft = True
            Else
                _Erschöpft = False
            End If
            ' A running standstill skips speed, events and lane choice for this tick, but the
            ' commit of KmStandNeu and the power updates below still run.
            If _Stillstand.CompareTo(_TimeSpan0) > 0 Then
                _Stillstand = _Stillstand.Subtract(smSim.TaktTS)
                _FahrStrecke = 0
            Else
                ' The old speed must be kept before GsNeu so the acceleration cap below can
                ' compare against it.
                _GeschwAlt = _Geschw
                If Not smSim.FehlerMsgBoxKorr Then
                    _Geschw = smGeschw.GsNeu(Me, smEtAb)
                End If
                ' Above 25, a rise of more than 10 percent is capped at GeschwAlt * (1 + max(0.1,
                ' (-Neigung - 2) / 100)). 30 to 36 on the flat becomes 33, while a Neigung of -22
                ' allows 36.
                If _Geschw > 25 And _GeschwAlt * 1.1 < _Geschw Then
                    _Geschw = _GeschwAlt * (1 + smFunk.MaxWert(0.1, CSng((0 - smStrAb.Neigung - 2) / 100)))
                End If
                ttpTimeSpan = smSim.SimZeit.Subtract(Startzeit)
                ' The factor 3.6 turns metres per second into km/h, so KmStand is used as metres
                ' here. The added second keeps the divisor above zero at the start.
                _avgGeschw = CSng((KmStand / (ttpTimeSpan.TotalSeconds + 1)) * 3.6)
                _FahrStrecke = smGeschw.CalcFahrstrecke(Me, _Geschw)

                ' Events are only rolled when the rounded position modulo 7 is 1. The conditions
                ' are tried in order: more than 50 minutes behind, then more than 20 with
                ' Verletzung above 1 near the Besen, then a Sturz. A Sturz with Verletzung 3 also
                ' ends the ride.
                If CInt(_kmStand) Mod 7 = 1 Then
                    If _Rückst.TotalMinutes > 50 Then
                        _DNA = smEreignis.Ausscheiden(Me, True)
                    ElseIf _Rückst.TotalMinutes > 20 And smTT.Verletzung > 1 And BesenNähe Then
                        _DNA = smEreignis.Ausscheiden(Me, True)
                    ElseIf smEreignis.Sturz(Me, smEtp, smEtAb, smStrAb) Then
                        If smSturz.Verletzung = 3 Then _DNA = smEreignis.Ausscheiden(Me, False)
                    End If
                End If

                ' Checked again because a Sturz above can start a standstill in the same tick.
                If _Stillstand.TotalSeconds <= 0 Then
                    smGrpTemp = CType(smSim.GrpObjIdxNr(Gruppe - 1), SimGruppe)
                    If smGrpTemp IsNot Nothing Then
                        ' With smTT(0) positive and nothing loaded, the rider steers toward the
                        ' supply lane. With a load, AbgabeVV hands it over.
                        If smTT(0) > 0 Then
                            If ZuladungFL + ZuladungVV = 0 Then
                                _Spur = smSpur.SpurVersorgung(Me, smGrpTemp, smStrAb)
                            Else
                                'Versorgung abliefern - Erstversorgung Geliehene Flaschen wurden aufgenommen
                                smVersorg.AbgabeVV(Me)
                            End If
                        Else 'ohne Versorgung
                            ' The "z" codes are switched to "s" once Position falls within the
                            ' last five places of the own group. SumFaVorgGrp 20 and AnzFhr 15
                            ' give a threshold of 30, so this applies from position 31. The rider
                            ' is then removed from the bringer's recipient list and VVBring is
                            ' cleared.
                            If smTT.VersorgungFL = "m" Or smTT.VersorgungFL = "s" Or smTT.VersorgungVV = "s" Then
                                _Spur = smSpur.SpurVersorgung(Me, smGrpTemp, smStrAb)
                            ElseIf smTT.VersorgungFL = "z" Or smTT.VersorgungVV = "z" Then
                                If Position > SumFaVorgGrp + smGrpTemp.AnzFhr - 5 Then
                                    smTT.VersorgungFL = "s"
                                    smTT.VersorgungVV = "s"
                                    smTTtemp1 = CType(smSim.TTObjKeyStNr(smTT.VVBring), SimTT)
                                    If smTTtemp1 IsNot Nothing Then
                                        smVersorg.delEmpfängerStNr(smTTtemp1, smTT.StartNr)
                                    End If
                                    smTT.VVBring = 0
                                End If
                            End If
                        End If
                    End If
                    ' Runs after any supply lane choice and replaces _Spur. It receives Me and can
                    ' see the value SpurVersorgung stored there.
                    _Spur = smSpur.setNeueSpur(Me, smEtAb)
                    smSpur.NeuStrAbschnitt(Me, smEtAb)
                Else
                    GsText = "PaSt"
                End If
                ' Stores this participant's new speed and its km before the move on the shared
                ' simulation object, overwriting any earlier participant's values.
                smSim.VorFGeschw = Geschwindigkeit
                smSim.VorFkmStand = _kmStand
            End If
            ' The move is committed only after the event checks and lane choice have used the old
            ' km.
            _kmStand = _kmStandNeu
            ' Power is computed first because the capacity, weight and supply updates that follow
            ' receive Me after it is set.
            _AktLst = smLeistung.NeuLeistung(Me, smEtp, smStrAb)
            _Kapazität = smLeistung.NeuKapazitaet(Me)

            _Gewicht = smLeistung.NeuGewicht(Me, smEtAb)
            _StandFL = smLeistung.NeuFLVV(Me, smEtAb)

        Catch ex As Exception
            ' When Auslieferung is set, errors are swallowed silently and the tick ends partly
            ' updated.
            If Not smSim.Auslieferung Then MsgBox(ex.ToString())
        End Try
        TstObSubTime1 = System.DateTime.Now.TimeOfDay
        TstObSubTime2 = TstObSubTime1.Subtract(TstObSubTime)
    End Sub
#End Region
End Class
