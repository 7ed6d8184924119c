' Represents one group of riders in the simulation: its distances to upcoming points, rider and
' team counts, and average speeds. addTT is the entry point for each rider. It files the rider in
' a standings list keyed by position and start number, updates the running speed average and the
' rider count, and updates the per-team counts through addTeam. It also adjusts the rider's lead
' counter. A second team list counts temporary lead riders and is reset with clearTmpFhrTeam. The
' constructor takes the helper functions from the simulation, which AvgGeschw needs before it can
' be read.
Option Strict Off
Option Explicit On 
Imports FenvaLin.Data.SimDaten


'---------------------------------------------------------------------------------------------------
' Clase: Gruppe
'---------------------------------------------------------------------------------------------------
Public Class SimGruppe
    Private smFunk As SmFunktionen                     'Hilfsfunktionen
    Private _GrpNr As Integer                    'Kennzeichen: 0=keine, einzige=g, oder Nr der Grp.
    Private _EtAbId As Long                      'Id des zugehörigen Abschnitts
    Private _kmStand As Single                   'Lfd. zurückgelegte Km incl. zur abgeschl. ETA.
    Private _AbstandSpr As Single                'Abstand zur Spitzengruppe (GrpNr1)
    Private _AbstandBrg As Single                'Abstand zur Bergwertung
    Private _AbstandPrm As Single                'Abstand zur nächsten Zwischenprämie
    Private _AbstandVV As Single                '                  Vorwärtsverteidiger
    Private _VVausetzen As Boolean
    Private _AbstandZiel As Single               'Abstand zum Ziel
    Private _KatBrgNext As String                'BergKatg. der nächsten Bergwertg in der ETA.
    Private _AnzTeam As Integer                'Anzahl der Team in der Gruppe
    Private _AnzFhr As Integer                   'Anzahl der Fahrer in der Gruppe
    Private _SumFhrVorGrpn As Integer              'Anzahl aller Fahrer aller Vorgruppen
    Private _AbstandÄndAvg As Single       'Durchschn Geschw unterschied
    Private _AvgGeschw As Single           'Durchschn Geschw-Wert (TT geschätzt)
    Private _AvgGeschwDyn As Single        'Durchschn Geschw-Wert (TT vorhanden, dynam. berechnet)
    Private _SpurKreisel As Integer        'Index in Spurarray für die Kreisel Sollspur
    Private _ZuAbschlag As Single          'Zufallsabschlag in die AusscherWS
    ''' <summary>
    ''' Key is the team id; the value counts that team's riders in the group.
    ''' </summary>
    Private _slTeam As New SortedList      'Team-Liste als Key=TeamId und Value=Anzahl Fahrer aus Team
    Public ReadOnly Property Gruppe() As Integer
        Get
            Gruppe = _GrpNr
        End Get
    End Property
    Public Property GrpEtAbId() As Long
        Get
            GrpEtAbId = _EtAbId
        End Get
        Set(ByVal Wert As Long)
            _EtAbId = Wert
        End Set
    End Property
    Public Property KmStand() As Single
        Get
            KmStand = _kmStand
        End Get
        Set(ByVal Wert As Single)
            _kmStand = Wert
        End Set
    End Property
    Public Property AbstandSpr() As Single
        Get
            AbstandSpr = _AbstandSpr
        End Get
        Set(ByVal Wert As Single)
            _AbstandSpr = Wert
        End Set
    End Property
    Public Property AbstandBrg() As Single
        Get
            AbstandBrg = _AbstandBrg
        End Get
        Set(ByVal Wert As Single)
            _AbstandBrg = Wert
        End Set
    End Property
    Public Property AbstandPrm() As Single
        Get
            AbstandPrm = _AbstandPrm
        End Get
        Set(ByVal Wert As Single)
            _AbstandPrm = Wert
        End Set
    End Property
    Public Property AbstandVV() As Single
        Get
            AbstandVV = _AbstandVV
        End Get
        Set(ByVal Wert As Single)
            _AbstandVV = Wert
            ' Zero clears the flag, any value below 10000 sets it, and 10000 or more leaves it
            ' unchanged.
            If Wert = 0 Then
                _VVausetzen = False
            ElseIf Wert < 10000 Then
                _VVausetzen = True
            End If
        End Set
    End Property
    Public Property VVausetzen() As Boolean
        Get
            VVausetzen = _VVausetzen
        End Get
        Set(ByVal Wert As Boolean)
            _VVausetzen = Wert
        End Set
    End Property
    Public Property AbstandZiel() As Single
        Get
            AbstandZiel = _AbstandZiel
        End Get
        Set(ByVal Wert As Single)
            _AbstandZiel = Wert
        End Set
    End Property
    Public Property KatBrgNext() As String
        Get
            KatBrgNext = _KatBrgNext
        End Get
        Set(ByVal Wert As String)
            _KatBrgNext = Wert
        End Set
    End Property
    Public ReadOnly Property AnzTeam() As Integer
        Get
            AnzTeam = _AnzTeam
        End Get
    End Property
    Public Property AnzFhr() As Integer
        Get
            AnzFhr = _AnzFhr
        End Get
        Set(ByVal Wert As Integer)
            _AnzFhr = Wert
        End Set
    End Property
    Public Property SumFhrVorGrpn() As Integer
        Get
            SumFhrVorGrpn = _SumFhrVorGrpn
        End Get
        Set(ByVal Wert As Integer)
            _SumFhrVorGrpn = Wert
        End Set
    End Property
    Public Property keineFührAlleVoraus() As Boolean     'Flag wenn kein Fahrer in der Gruppe vorausfahren kann.
    Public ReadOnly Property AvgGeschw() As Single
        Get
            ' Floored at 0.1, so a group with no recorded speed reports 0.1 rather than 0.
            AvgGeschw = smFunk.MaxWert(0.1, _AvgGeschw)
        End Get
    End Property
    Public ReadOnly Property AvgGeschwDyn() As Single      '#12.09 dyn
        Get
            AvgGeschwDyn = _AvgGeschwDyn
        End Get
    End Property
    ''' <summary>
    ''' Running mean where posInGrp is the 1-based position of this rider; posInGrp must be at least
    ''' 1 once a value is stored. A stored 0 counts as empty and takes the first speed. Example:
    ''' mean 40 at position 3 with speed 46 gives (80 + 46) / 3 = 42.
    ''' </summary>
    Public Sub CalcAvgGeschwDyn(ByVal posInGrp As Integer, ByVal geschw As Single)      '#12.09 dyn
        If _AvgGeschwDyn = 0 Then
            _AvgGeschwDyn = geschw
        Else
            _AvgGeschwDyn = (_AvgGeschwDyn * (posInGrp - 1) + geschw) / posInGrp
        End If
    End Sub
    Public Property SpurKreisel() As Integer
        Get
            SpurKreisel = _SpurKreisel
        End Get
        Set(ByVal Wert As Integer)
            _SpurKreisel = Wert
        End Set
    End Property
    Public Property ZuAbschlag() As Single
        Get
            ZuAbschlag = _ZuAbschlag
        End Get
        Set(ByVal Wert As Single)
            _ZuAbschlag = Wert
        End Set
    End Property
    Public ReadOnly Property TeamListeId() As SortedList
        Get
            TeamListeId = _slTeam
        End Get
    End Property
    ''' <summary>
    ''' For a team not in the list, the SortedList lookup returns Nothing, which converts to 0.
    ''' </summary>
    Default Public ReadOnly Property TeamAnzKeyId(ByVal teamid As Long) As Integer
        Get
            TeamAnzKeyId = _slTeam(teamid)
        End Get
    End Property
    ''' <summary>
    ''' Returns the team id at index i in ascending team-id order.
    ''' </summary>
    Public ReadOnly Property TeamAnzIdxId(ByVal i As Integer) As Long
        Get
            TeamAnzIdxId = _slTeam.GetKey(i)
        End Get
    End Property
    ''' <summary>
    ''' The count is raised by removing and re-adding the entry. AnzTeam grows only for a team not
    ''' yet listed, so adding teams 5, 5, 7 gives counts 2 and 1 and AnzTeam 2.
    ''' </summary>
    Public Sub addTeam(ByVal TeamId As Long)
        Dim anzFhr As Integer
        If _slTeam.Contains(TeamId) Then
            'Team-Liste gruppe mit Lfd Zahl fortsetzen
            anzFhr = _slTeam(TeamId)
            _slTeam.Remove(TeamId)
            _slTeam.Add(TeamId, anzFhr + 1)
        Else                            'Neuen Team hinzufügen
            _slTeam.Add(TeamId, 1)      'Team Hinzufügen
            _AnzTeam = _AnzTeam + 1  '... wird um 1 erhöht.
        End If
    End Sub
    'TEMPORÄRE Teamliste (bei ungleichen Gruppen) für Führungsfahrer bei 2 od mehr Fahrern/Team und ungleichen Grpn.
    Private _slTeamTmp As New SortedList      'Team-Liste für temp.Führungsfahrer STARTNR als Key und Idx StandList als Value
    Private _anzTmpFhr As Integer             'Anzahl TMP Führungsfahrer bei ungleichen Grpn
    Public Property AnzTmpFhr() As Integer
        Get
            AnzTmpFhr = _anzTmpFhr
        End Get
        Set(ByVal Wert As Integer)
            _anzTmpFhr = Wert
        End Set
    End Property
    Public ReadOnly Property TeamTmpListeId() As SortedList
        Get
            TeamTmpListeId = _slTeamTmp
        End Get
    End Property
    Public Sub clearTmpFhrTeam()
        TeamTmpListeId.Clear()
        AnzTmpFhr = 0
    End Sub
    ''' <summary>
    ''' Unlike addTeam, the total here grows on every call, so it counts riders rather than teams.
    ''' </summary>
    Public Sub addTmpFhrTeam(ByVal TeamId As Long)
        Dim anzFhr As Integer
        If _slTeamTmp.Contains(TeamId) Then
            'Team-Liste gruppe mit Lfd Zahl fortsetzen
            anzFhr = _slTeamTmp(TeamId)
            _slTeamTmp.Remove(TeamId)
            _slTeamTmp.Add(TeamId, anzFhr + 1)
        Else                            'Neuen Team hinzufügen
            _slTeamTmp.Add(TeamId, 1)      'Team Hinzufügen
        End If
        _anzTmpFhr = _anzTmpFhr + 1  '... wird um 1 erhöht.
    End Sub
    ' Stand, Zusatztabelle in Smgrp1nfo selbst
    Private _slStand As New SortedList   'Standliste als Key=TteamnrKmStand, StandObj: besser als Sort-Index-Liste
    ''' <summary>
    ''' Returns the rider at index i in ascending key order; no bounds check is made here.
    ''' </summary>
    Public ReadOnly Property StandObjIdxkmSt(ByVal i As Integer)
        Get
            StandObjIdxkmSt = _slStand.GetByIndex(i)
        End Get
    End Property
    ' TT-Funktionen
    Public Function addTT(ByVal smSim As SimSimulation, ByVal smStand As SimStand) As Boolean
        Try
            ' The key is the group's own KmStand rounded to hundredths plus the start number
            ' scaled into the millionths, so riders added at the same group position sort by start
            ' number. Example: KmStand 12.345 gives CInt(1234.5) = 1234 with banker's rounding,
            ' and start number 123 yields the key 12.340123.
            If Not _slStand.ContainsKey(CInt(KmStand * 100) / 100 + smStand.StartNr / 1000000) Then
                _slStand.Add(CInt(KmStand * 100) / 100 + smStand.StartNr / 1000000, smStand)
                ' The mean is updated before the count is raised. Example: mean 40 over 2 riders
                ' plus 43 gives (80 + 43) / 3 = 41.
                _AvgGeschw = (_AvgGeschw * _AnzFhr + smStand.Geschwindigkeit) / (_AnzFhr + 1)
                _AnzFhr = _AnzFhr + 1
                addTeam(smStand.TeamId)
                ' The first rider added, or a team-time-trial leader, builds up lead time by one
                ' tick when less than 10 is open behind it. Any other rider's lead counter is
                ' reset to 0.
                If _AnzFhr = 1 _
                Or (smSim.EtpTyp = "fzt" And smStand.TeamPlatz = 1) Then
                    If smStand.AbstandHinten < 10 Then
                        smStand.AktionFührung = smStand.AktionFührung + smSim.Takt
                    End If
                Else
                    smStand.AktionFührung = 0
                End If
                addTT = True
            Else
                ' A duplicate key adds nothing and returns False.
                MsgBox("dopp TT in Grp")
                addTT = False
            End If
        Catch ex As Exception
            ' After an exception the result stays at its default False.
            MsgBox(ex.ToString)
        End Try
    End Function
    Private _RückE As New TimeSpan(0)  '  erhält jede ETmin und VETmin: Rückstand Erster 
    Private _RückL As New TimeSpan(0)  '                              E Rückst Letzter
    Public Property RueckstandErster() As TimeSpan
        Get
            RueckstandErster = _RückE
        End Get
        Set(ByVal Wert As TimeSpan)
            _RückE = Wert
        End Set
    End Property
    Public Property RueckstandLetzter() As TimeSpan
        Get
            RueckstandLetzter = _RückL
        End Get
        Set(ByVal Wert As TimeSpan)
            _RückL = Wert
        End Set
    End Property
    Private _AusrVers As Boolean
    Public Property AusrVersuch() As Boolean
        Get
            AusrVersuch = _AusrVers
        End Get
        Set(ByVal Wert As Boolean)
            _AusrVers = Wert
        End Set
    End Property
    Public Sub New(ByVal smSim As SimSimulation, ByVal grpNr As Integer)
        smFunk = smSim.smFunk
        _GrpNr = grpNr              'Nummer der Gruppe 1 ... n
    End Sub
    ''' <summary>
    ''' Calls the base Finalize directly; none of the lists or counters are cleared here.
    ''' </summary>
    Public Sub Abschließen()
        MyBase.Finalize()
    End Sub
End Class
