' Holds two simulation classes: SimStrAb keeps the data of one route segment, and SimSturz records
' one crash. SimStrAb is filled by Init from a late-bound record, counts participants and their
' average speed through addTT and subtrTT, and marks its curve as left, right or narrow by
' comparing its heading with the segment before it in kilometre order. It also caches the relative
' wind angle. A SimSturz is built from a SimStand; its constructor stores name, time, lag and
' speed and then calls Init, which draws an injury grade and a time loss from the SmFunktionen
' helpers. Both classes read shared lookups from the SimSimulation passed to them.
#Region " Imports "
Imports FenvaLin.Data
#End Region ' Imports

Public Class SimStrAb
    Implements IDisposable

#Region " Declarations "

    Private smSim As SimSimulation

    ''' <summary>
    ''' Holds the preceding segment found by fillRichtKurve; it stays set after the call returns.
    ''' </summary>
    Private smStrAbTemp As SimStrAb

    ' Primary Keyfelder
    Private _EAId As Int64      ' array index oder dictionary key

    '' Fremdschlüsselfelder
    Private _SAId As Int64

#Region "Streckenabschnitt-Daten"

    Private _StartPuId, _ZielPuId As Int64
    Private _IstLg As Integer
    Private _AnzTT As Integer
    ''' <summary>
    ''' Running sum and average of the speeds of counted participants, kept in step by addTT and
    ''' subtrTT.
    ''' </summary>
    Private _SuGeschw, _AvGeschw As Single
    Private _kmSt As Integer
    Private _SPHöhe, _ZPHöhe As Integer
    '' Daten des Streckenabschnitts aus der Datenbank
    Private _Neigung As Integer
    Private _Belag As Integer
    Private _Breite As Integer
    Private _Kurve As Integer
    Private _Richtung As Integer

    ''' <summary>
    ''' Cache flag for Fahrtwind; once True, later calls return the stored angle whatever wind
    ''' direction they pass.
    ''' </summary>
    Private _FaWiRiOK As Boolean
    Private _FaWiRicht As Integer
    Private _KurveRechts As Boolean
    Private _KurveLinks As Boolean
    Private _KurveEng As Boolean
    Private _Umgebung As String

#End Region ' Streckenabschnitt-Daten
#End Region ' Declarations

#Region " Properties "

    Private _IdxSlEtAb As Integer
    Public Property IndexSlEtAb() As Integer
        ' SimStrAb
        Get
            Return _IdxSlEtAb
        End Get
        Set(ByVal value As Integer)
            ' SimStrAb
            _IdxSlEtAb = value
        End Set
    End Property

    Public Property EtAbId() As Int64
        ' SimStrAb
        Get
            Return _EAId
        End Get
        Set(ByVal Value As Int64)
            ' SimStrAb
            _EAId = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; the value is set only by the constructor.
    ''' </summary>
    Public ReadOnly Property StrAbId() As Int64
        ' SimStrAb
        Get
            Return _SAId
        End Get
    End Property

    Public Property StartPuId() As Int64
        ' SimStrAb
        Get
            Return _StartPuId
        End Get
        Set(ByVal Value As Int64)
            ' SimStrAb
            _StartPuId = Value
        End Set
    End Property

    Public Property ZielPuId() As Int64
        ' SimStrAb
        Get
            Return _ZielPuId
        End Get
        Set(ByVal Value As Int64)
            ' SimStrAb
            _ZielPuId = Value
        End Set
    End Property

    Public Property IstLg() As Integer
        ' SimStrAb
        Get
            Return _IstLg
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _IstLg = Value
        End Set
    End Property

    Public Property AnzTT() As Integer
        ' SimStrAb
        Get
            Return _AnzTT
        End Get
        Set(ByVal value As Integer)
            ' SimStrAb
            _AnzTT = value
        End Set
    End Property

    Public Property KmStand() As Integer
        ' SimStrAb
        Get
            Return _kmSt
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _kmSt = Value
        End Set
    End Property

    Public Property Neigung() As Integer
        ' SimStrAb
        Get
            Return _Neigung
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _Neigung = Value
        End Set
    End Property

    Public Property Belag() As Integer
        ' SimStrAb
        Get
            Return _Belag
        End Get
        Set(ByVal value As Integer)
            ' SimStrAb
            _Belag = value
        End Set
    End Property

    Public Property Breite() As Integer
        ' SimStrAb
        Get
            Return _Breite
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _Breite = Value
        End Set
    End Property

    Public Property Kurve() As Integer
        ' SimStrAb
        Get
            Return _Kurve
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _Kurve = Value
        End Set
    End Property

    Public Property Richtung() As Integer
        ' SimStrAb
        Get
            Return _Richtung
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _Richtung = Value
        End Set
    End Property

    ''' <summary>
    ''' The three curve flags are False until fillRichtKurve sets them, and each call to it clears
    ''' them first.
    ''' </summary>
    Public ReadOnly Property KurveLinks() As Boolean
        ' SimStrAb
        Get
            Return _KurveLinks
        End Get
    End Property

    Public ReadOnly Property KurveRechts() As Boolean
        ' SimStrAb
        Get
            Return _KurveRechts
        End Get
    End Property

    Public ReadOnly Property KurveEng() As Boolean
        ' SimStrAb
        Get
            Return _KurveEng
        End Get
    End Property

    Public Property Umgebung() As String
        ' SimStrAb
        Get
            Return _Umgebung
        End Get
        Set(ByVal Value As String)
            ' SimStrAb
            _Umgebung = Value
        End Set
    End Property

    Public Property SPHöhe() As Integer
        ' SimStrAb
        Get
            Return _SPHöhe
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _SPHöhe = Value
        End Set
    End Property

    Public Property ZPHöhe() As Integer
        ' SimStrAb
        Get
            Return _ZPHöhe
        End Get
        Set(ByVal Value As Integer)
            ' SimStrAb
            _ZPHöhe = Value
        End Set
    End Property

#End Region ' Properties

#Region " Methods "
#Region " Constructors "

    ''' <summary>
    ''' The Object argument is converted implicitly to Int64 on assignment; a value that cannot
    ''' convert throws here.
    ''' </summary>
    Sub New(ByVal strAbId As Object)
        ' SimStrAb
        MyBase.New()
        ' SimStrAb
        _SAId = strAbId
    End Sub

#End Region ' Constructors

    Public Sub Dispose() Implements IDisposable.Dispose
        ' SimStrAb
        'ausreichend, da nur referenzen geführt werden
    End Sub

    ''' <summary>
    ''' Reads the record's members by late binding, so a record without one of these members fails
    ''' at run time. Start and end points and the heights are not set here; they come through their
    ''' properties.
    ''' </summary>
    Public Sub Init(ByVal dbStrAb As Object)
        '' Initialisiert Klassenfelder nach Einlesen aus Datenbank
        '' SimStrAb
        _IstLg = dbStrAb.IstLg
        _kmSt = dbStrAb.KmStand
        _Neigung = dbStrAb.Neigung
        _Breite = dbStrAb.Breite
        _Belag = dbStrAb.Belag
        _Kurve = dbStrAb.Kurve
        _Richtung = dbStrAb.Richtung
        _Umgebung = dbStrAb.Umgebung
    End Sub

    ''' <summary>
    ''' The average is recomputed on each add, e.g. speeds 40 then 50 give count 2, sum 90, average
    ''' 45.
    ''' </summary>
    Public Sub addTT(ByVal geschw As Single)
        ' SimStrAb
        _AnzTT += 1
        _SuGeschw += geschw
        _AvGeschw = _SuGeschw / _AnzTT
    End Sub

    ''' <summary>
    ''' Removes the current average rather than the leaver's own speed, so the average is left
    ''' unchanged: count 2, sum 90, average 45 becomes count 1, sum 45, average still 45.
    ''' </summary>
    Public Sub subtrTT(ByVal pos As Integer, ByVal sim As Object)
        ' SimStrAb
        _AnzTT -= 1
        _SuGeschw -= _AvGeschw
        smSim = sim
        ' Finalize is called only when pos equals the current count of the simulation's position
        ' list.
        If pos = smSim.StandListObjByPos.Count Then
            'letzten Teilnehmer aus Simulation genommen, nicht mehr gebraucht
            Me.Finalize()
        End If
    End Sub

    ''' <summary>
    ''' The parameter smSim hides the field of the same name, and changes to _richtungIst stay local
    ''' because it is passed ByVal.
    ''' </summary>
    Public Sub fillRichtKurve(ByVal smSim As SimSimulation, _
                                 ByVal strAbId As Int64, _
                                ByVal _richtungIst As Integer)
        ' SimStrAb
        Dim _richtung As Integer
        Dim _kmSt, idx As Integer

        _KurveRechts = False
        _KurveLinks = False
        _KurveEng = False
        Try
            ' Looks up this segment's kilometre key, then its index in the kilometre-sorted list,
            ' so the entry at idx - 1 is the segment before it.
            _kmSt = smSim.StrAbKmKeyId(strAbId)      ' liefert Schlüssel in Dictionary Kilometerstände
            idx = smSim.StrAbListObjByKm.IndexOfKey(_kmSt) ' DicStrAbByKmStand 
            ' The first segment has no predecessor, so only a message is shown and all three curve
            ' flags stay False.
            If idx = 0 Then
                MsgBox("Etappe an EtpAbschnitt vor km " & _kmSt & " bis Ende neu modellieren")
            Else
                smStrAbTemp = smSim.StrAbObjIdxKm(idx - 1)
                _richtung = smStrAbTemp.Richtung
                ' Brings both headings into one range across the 0/360 seam. With previous 350 and
                ' current 10, the gap 340 moves current to 370, and previous then sits 20 below
                ' it, which counts as a right curve. With previous 10 and current 350, previous
                ' becomes 370 and is more than 5 above current, which counts as a left curve.
                If _richtung - _richtungIst > 180 Then
                    _richtungIst = _richtungIst + 360
                ElseIf _richtung - _richtungIst < -180 Then
                    _richtung = _richtung + 360
                End If
                ' Flags are set only when the segment's Kurve value is positive. Gaps of 5 or less
                ' set no direction, and a gap of 30 or more also sets KurveEng.
                If Kurve > 0 Then
                    If _richtung < _richtungIst - 5 Then
                        _KurveRechts = True
                    ElseIf _richtung > _richtungIst + 5 Then
                        _KurveLinks = True
                    End If
                    If Math.Abs(_richtung - _richtungIst) >= 30 Then
                        _KurveEng = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in the lookups is passed to the simulation's error handler instead of
            ' being rethrown.
            smSim.SmFehler(ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the segment heading minus the wind direction, wrapped into -179..180. For example,
    ''' heading 20 and wind 250 give -230, which becomes 130, and a gap of -180 becomes 180.
    ''' </summary>
    Public Function Fahrtwind(ByVal WindRichtung As Integer) As Integer
        If Not _FaWiRiOK Then
            _FaWiRicht = _Richtung - WindRichtung
            If _FaWiRicht < -179 Then
                _FaWiRicht = _FaWiRicht + 360
            ElseIf _FaWiRicht > 180 Then
                _FaWiRicht = _FaWiRicht - 360
            End If
            _FaWiRiOK = True
        End If
        Return _FaWiRicht
    End Function

#End Region ' Methods

End Class

''' <summary>
''' One crash event; its properties are mostly read-only snapshots taken when it is built.
''' </summary>
Public Class SimSturz
#Region " Declarations "
    Private smsim As SimSimulation
    ''' <summary>
    ''' Each instance creates its own helper for name shortening and random draws.
    ''' </summary>
    Private smFunk As New SmFunktionen
#End Region ' Declarations

#Region " Properties "

    Private _Zeitpunkt As New TimeSpan
    Private _StNrName As String
    Private _Grp As Integer
    Private _Pos As Integer
    Private _RückSt As TimeSpan
    Private _Zeitverlust As TimeSpan
    Private _EtpEnde As Boolean
    Private _Geschw As Single
    Private _VerlGrad As Integer
    Private _Rückstand As TimeSpan

    Public ReadOnly Property StNrName() As String
        Get
            Return _StNrName
        End Get
    End Property

    Public ReadOnly Property Zeitpunkt() As TimeSpan
        Get
            Return _Zeitpunkt
        End Get
    End Property

    Public Property Gruppe() As Integer
        Get
            Return _Grp
        End Get
        Set(ByVal Value As Integer)
            _Grp = Value
        End Set
    End Property

    Public ReadOnly Property Position() As Integer
        Get
            Return _Pos
        End Get
    End Property

    Public ReadOnly Property Rückstand() As TimeSpan
        Get
            Return _Rückstand
        End Get
    End Property

    Public ReadOnly Property Zeitverlust() As TimeSpan
        Get
            Return _Zeitverlust
        End Get
    End Property

    Public ReadOnly Property EtpEnde() As Boolean
        Get
            Return _EtpEnde
        End Get
    End Property

    Public ReadOnly Property Geschwindigkeit() As Single
        Get
            Return _Geschw
        End Get
    End Property

    Public ReadOnly Property Verletzung() As Integer
        Get
            Return _VerlGrad
        End Get
    End Property
#End Region ' Properties

#Region " Methods "

    ''' <summary>
    ''' Speed must be stored before Init is called, because the injury grade depends on _Geschw.
    ''' </summary>
    Sub New(ByVal simsim As SimSimulation, _
            ByVal maxLenDisplay As Integer, _
            ByVal smStand As SimStand, _
            ByVal stnrName As String, _
            ByVal zeit As TimeSpan, _
            ByVal pos As Integer, _
            ByVal etpLg As Single)
        smsim = simsim

        ' Names longer than maxLenDisplay are passed to VornameKürzen with that limit; shorter
        ' ones are kept as they are.
        If stnrName.Length > maxLenDisplay Then
            _StNrName = smFunk.VornameKürzen(stnrName, maxLenDisplay)
        Else
            _StNrName = stnrName
        End If
        _Zeitpunkt = zeit
        _Pos = pos
        _Rückstand = smStand.RückstandLfd
        _Geschw = smStand.Geschwindigkeit
        Call Init(smStand, etpLg)
    End Sub

    ''' <summary>
    ''' Init can be called again; it recomputes the injury, time loss and group, and it sets
    ''' _EtpEnde only to True, never back to False.
    ''' </summary>
    Public Sub Init(ByVal smStand As SimStand, ByVal etpLg As Single)
        Dim sekProZehn As Single
        Dim fzgfolge As Integer
        Dim StNrText, StNrTeam As String
        Dim zufall, minZeit As Integer
        'StNr-Teamnummer, Kategorie?, fixer Zufall, Geschwindigkeit
        _VerlGrad = CInt(smFunk.NormVerteil(0) ^ 2 / 10000 * (1 + _Geschw / 300))
        If _VerlGrad > 3 Then _VerlGrad = 3

        ' In one mode the random spread comes from speed and the floor argument is 50. In the
        ' other mode the first two characters of the FührNull text for the start number are the
        ' key into TmFzgFolge, and the argument is 120.
        If smsim.EtpTypZf Then
            sekProZehn = smStand.Geschwindigkeit / 50 * 0.1
            minZeit = 50
        Else
            StNrText = smFunk.FührNull(3, smStand.StartNr)
            StNrTeam = StNrText.Substring(0, 2)
            fzgfolge = smsim.TmFzgFolge(StNrTeam) + 1
            sekProZehn = fzgfolge * 0.1    'fzgfolge in 10/s
            minZeit = 120
        End If
        ' The random spread grows by 30 % per injury grade and is offset by 10. For example, a
        ' draw of 2 with spread 0.4 and grade 1 gives 2 × 0.4 × 1.3 + 10 = 11.04, which rounds to
        ' 11.
        zufall = CInt(smFunk.NormVerteil(1) * sekProZehn * (1 + _VerlGrad * 0.3) + 10)
        ' A TimeSpan tick is 100 ns, so multiplying by 10,000,000 makes the MinWert result a
        ' number of seconds.
        _Zeitverlust = New TimeSpan(CLng(smFunk.MinWert(minZeit, zufall) * 10000000.0F))
        ' The group starts at 0 and can be changed later through the Gruppe property.
        _Grp = 0
        ' A crash within the simulation's end zone before the stage length is flagged as EtpEnde.
        If etpLg - smStand.KmStand < smsim.Endzone Then _EtpEnde = True
    End Sub

#End Region ' Methods

End Class
