''' <summary>
''' Holds one stage section's data copied from a database record, together with weather values that
''' are randomized around given inputs. InitSimEtAb copies the section record. InitWind loads the
''' wind-strength and wind-direction lookup tables, and StrWind and StrWRicht index into those
''' tables, so it must run first. The setters for Wolken, Wind and WindRichtung do not store the
''' value they receive: each adds an offset taken from smFunk.NormVerteil. Wolken also reads Regen
''' and RQuote, so those two must be set beforehand. When a SimSimulation is supplied, InitSimEtAb
''' can set its Endzone.
''' </summary>
Public Class SimEtAb
#Region "Member"
    Private conn As New OleDb.OleDbConnection
    Private dbTyp As New FenvaLin.Server.DB_Daten.Typ
    Private dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein

    Private smsim As SimSimulation
    Private smFunk As New SmFunktionen

#End Region
#Region "Properties"
    Private _EtAbId As Long
    Private _LfdNr As Integer
    Private _SOId As Long
    Private _SOName As String
    Private _SOHöhe As Integer
    Private _ZOId As Long
    Private _ZOName As String
    Private _ZOHöhe As Integer

    Private _HDiff As Integer
    Private _PlKurv As Integer
    Private _IstLg As Integer
    Private _NeutrLg As Integer
    Private _kmSt As Integer

    Private _Temp As Integer
    Private _Wolken As Integer
    Private _Regen As Integer
    Private _RQuote As Integer

    Private _Status As String
    ''' <summary>
    ''' Descriptions of the wind-strength table, indexed in parallel with _arrWindStW.
    ''' </summary>
    Private _arrWindStB As New ArrayList
    ''' <summary>
    ''' Numeric thresholds of the wind-strength table, compared with _Wind in StrWind.
    ''' </summary>
    Private _arrWindStW As New ArrayList
    ''' <summary>
    ''' Descriptions of the wind-direction table, indexed in parallel with _arrWindRiW.
    ''' </summary>
    Private _arrWindRiB As New ArrayList
    ''' <summary>
    ''' Direction thresholds stored as Single, compared with the shifted angle in StrWRicht.
    ''' </summary>
    Private _arrWindRiW As New ArrayList
    Private _Wind As Integer
    Private _strWind As String
    Private _WRicht As Integer
    Private _strWRicht As String
    Private _ZZ As String
    Private _BW As String
    Private _BWvoraus As Boolean
    Private _SW As String
    Private _SWvoraus As Boolean
    Private _SWNr As Integer
    Private _PW As String
    Private _VV As String
#End Region
    Public Property EtAbId() As Long
        Get
            Return _EtAbId
        End Get
        Set(ByVal Value As Long)
            _EtAbId = Value
        End Set
    End Property
    Public Property EtAbLfdNr() As Integer
        Get
            Return _LfdNr
        End Get
        Set(ByVal Value As Integer)
            _LfdNr = Value
        End Set
    End Property
    Public Property SOId() As Long
        Get
            Return _SOId
        End Get
        Set(ByVal Value As Long)
            _SOId = Value
        End Set
    End Property
    Public Property SOName() As String
        Get
            Return _SOName
        End Get
        Set(ByVal Value As String)
            _SOName = Value
        End Set
    End Property
    Public Property SOHöhe() As Integer
        Get
            Return _SOHöhe
        End Get
        Set(ByVal Value As Integer)
            _SOHöhe = Value
        End Set
    End Property
    Public Property ZOId() As Long
        Get
            Return _ZOId
        End Get
        Set(ByVal Value As Long)
            _ZOId = Value
        End Set
    End Property
    Public Property ZOName() As String
        Get
            Return _ZOName
        End Get
        Set(ByVal Value As String)
            _ZOName = Value
        End Set
    End Property
    Public Property ZOHöhe() As Integer
        Get
            Return _ZOHöhe
        End Get
        Set(ByVal Value As Integer)
            _ZOHöhe = Value
        End Set
    End Property
    Public Property HDiff() As Integer
        Get
            Return _HDiff
        End Get
        Set(ByVal Value As Integer)
            _HDiff = Value
        End Set
    End Property
    Public Property PlanKurven() As Integer
        Get
            Return _PlKurv
        End Get
        Set(ByVal Value As Integer)
            _PlKurv = Value
        End Set
    End Property
    Public Property IstLg() As Integer
        Get
            Return _IstLg
        End Get
        Set(ByVal Value As Integer)
            _IstLg = Value
        End Set
    End Property
    Public Property NeutrLg() As Integer
        Get
            Return _NeutrLg
        End Get
        Set(ByVal Value As Integer)
            _NeutrLg = Value
        End Set
    End Property
    Public Property KmStand() As Integer
        Get
            Return _kmSt
        End Get
        Set(ByVal Value As Integer)
            _kmSt = Value
        End Set
    End Property
    '-----------------------------------------------------------
    Public Property Temperatur() As Integer
        Get
            Return _Temp
        End Get
        Set(ByVal Value As Integer)
            _Temp = Value
        End Set
    End Property
    Public Property Wolken() As Integer
        Get
            Return _Wolken
        End Get
        Set(ByVal Value As Integer)
            ' When Regen is positive, the incoming value is ignored and clouds become Regen + 2,
            ' so Regen must be assigned before Wolken.
            If _Regen > 0 Then
                _Wolken = _Regen + 2
            Else
                ' CInt rounds to the nearest even integer on .5. For example, NormVerteil
                ' returning 60 gives 60 / 20 - 3 = 0, and the value passes through unchanged.
                _Wolken = Value + CInt(smFunk.NormVerteil(1) / 20 - 3)
            End If
            _Wolken = smFunk.MinWert(_Wolken, 8)
            ' This line reads _RQuote, so RQuote must also be set before Wolken for the result to
            ' reflect it.
            _Wolken = smFunk.MaxWert(_Wolken, _RQuote / 12, 0)
        End Set
    End Property
    Public Property RQuote() As Integer
        Get
            Return _RQuote
        End Get
        Set(ByVal Value As Integer)
            _RQuote = Value
        End Set
    End Property
    Public Property Regen() As Integer
        Get
            Return _Regen
        End Get
        Set(ByVal Value As Integer)
            _Regen = Value
        End Set
    End Property
    Public Property Wind() As Integer
        Get
            Return _Wind
        End Get
        Set(ByVal Value As Integer)
            ' For example, NormVerteil returning 50 gives 50 / 5 - 10.1 = -0.1, which CInt turns
            ' into 0, leaving the wind equal to Value.
            _Wind = Value + CInt(smFunk.NormVerteil(1) / 5 - 10.1)
            _Wind = smFunk.MinWert(_Wind, 65)
            _Wind = smFunk.MaxWert(_Wind, 0)
        End Set
    End Property
    Public ReadOnly Property StrWind() As String
        Get
            ' The default label uses description 0. It applies when _Wind exceeds none of
            ' thresholds 0 to 6.
            _strWind = "0 - " & _arrWindStB(0)
            ' The scan starts at threshold 6 and reads description i + 1, so at least 7 thresholds
            ' and 8 descriptions must have been loaded by InitWind.
            Dim i As Integer = 6
            Do
                ' The downward scan stops at the highest index whose threshold is below _Wind. For
                ' example, if _Wind exceeds thresholds 0 to 3 only, the result is "4 - " followed
                ' by description 4.
                If _Wind > _arrWindStW(i) Then
                    _strWind = i + 1 & " - " & _arrWindStB(i + 1)
                    Exit Do
                End If
                i = i - 1
            Loop Until i < 0
            Return _strWind
        End Get
    End Property
    Public Property WindRichtung() As Integer
        Get
            Return _WRicht
        End Get
        Set(ByVal Value As Integer)
            ' NormVerteil(0) is used here, unlike the wind strength. For example, a result of 50
            ' gives 50 / 4 - 12.5 = 0, so the direction stays at Value.
            _WRicht = Value + CInt(smFunk.NormVerteil(0) / 4 - 12.5)
            ' Only a single 360-degree correction is applied. For example, Value 350 with an
            ' offset of +15 gives 365, which becomes 5.
            If _WRicht > 359 Then
                _WRicht = _WRicht - 360
            ElseIf _WRicht < 0 Then
                _WRicht = _WRicht + 360
            End If
        End Set
    End Property
    Public ReadOnly Property StrWRicht() As String
        Get
            Dim i As Integer
            ' Subtracting 11.25, half of the 22.5-degree width of each of 16 sectors, moves the
            ' comparison point so each threshold marks a sector edge.
            Dim j As Single = _WRicht - 11.25
            For i = 0 To 15
                ' Needs InitWind with at least 16 ascending thresholds. If none exceeds j, the
                ' first sector (north) is used.
                If j < _arrWindRiW(i) Then
                    _strWRicht = _WRicht & " Grad - " & _arrWindRiB(i)
                    Exit For
                End If
            Next
            ' When the loop finishes without Exit For, i ends at 16, and this branch falls back to
            ' description 0.
            If i > 15 Then
                _strWRicht = _WRicht & " Grad - " & _arrWindRiB(0)
            End If
            Return _strWRicht
        End Get
    End Property
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal Value As String)
            _Status = Value
        End Set
    End Property
    Public Property ZwZeit() As String
        Get
            Return _ZZ
        End Get
        Set(ByVal Value As String)
            _ZZ = Value
        End Set
    End Property
    Public Property BergWertung() As String
        Get
            Return _BW
        End Get
        Set(ByVal Value As String)
            _BW = Value
        End Set
    End Property
    Public Property BWvoraus() As Boolean
        Get
            Return _BWvoraus
        End Get
        Set(ByVal Value As Boolean)
            _BWvoraus = Value
        End Set
    End Property
    Public Property SprintWertung() As String
        Get
            Return _SW
        End Get
        Set(ByVal Value As String)
            _SW = Value
        End Set
    End Property
    Public Property SWvoraus() As Boolean
        Get
            Return _SWvoraus
        End Get
        Set(ByVal Value As Boolean)
            _SWvoraus = Value
        End Set
    End Property
    Public Property SprWertungNr() As Integer
        Get
            Return _SWNr
        End Get
        Set(ByVal Value As Integer)
            _SWNr = Value
        End Set
    End Property
    Public Property PraemienWertung() As String
        Get
            Return _PW
        End Get
        Set(ByVal Value As String)
            _PW = Value
        End Set
    End Property
    Public Property Verpflegung() As String
        Get
            Return _VV
        End Get
        Set(ByVal Value As String)
            _VV = Value
        End Set
    End Property

    ''' <summary>
    ''' Used when the section belongs to a running simulation, so InitSimEtAb can change
    ''' smsim.Endzone.
    ''' </summary>
    Public Sub New(ByVal conDB As OleDb.OleDbConnection, ByVal simsim As SimSimulation, ByVal etabId As Long)
        conn = conDB
        smsim = simsim
        _EtAbId = etabId
    End Sub
    ''' <summary>
    ''' Leaves smsim as Nothing, so InitSimEtAb skips the Endzone change for sections built this
    ''' way.
    ''' </summary>
    Public Sub New(ByVal conDB As OleDb.OleDbConnection, ByVal etabId As Long)
        conn = conDB
        _EtAbId = etabId
    End Sub
    Public Sub InitSimEtAb(ByVal dbEtAb As DB_Daten.EtpAbschnitt)
        _EtAbId = dbEtAb.EtAbId
        _HDiff = dbEtAb.HoehenDiff
        _PlKurv = dbEtAb.PlanKurven
        _IstLg = dbEtAb.IstLg
        ' A zero or negative NeutrLg in the record keeps the value this object already had.
        If dbEtAb.NeutrLg > 0 Then
            _NeutrLg = dbEtAb.NeutrLg
        End If
        _kmSt = dbEtAb.KmStand
        _ZZ = dbEtAb.ZwZeitNr
        _SW = dbEtAb.PSKategorie
        _BW = dbEtAb.PBKategorie
        ' Endzone is reset only when the mountain category has exactly three characters, the
        ' second is "l" (case-sensitive), and a simulation was supplied. Any other category leaves
        ' Endzone unchanged.
        If _BW.Length = 3 Then
            If Not smsim Is Nothing Then
                If _BW.Substring(1, 1) = "l" Then
                    smsim.Endzone = 0
                End If
            End If
        End If
        _PW = dbEtAb.PWKategorie
        _VV = dbEtAb.VerpflAufnahme
        _Status = dbEtAb.Status
    End Sub
    ''' <summary>
    ''' Must run before StrWind or StrWRicht is read. The four lists are only ever appended to, so
    ''' the indexes used by those properties assume a single call.
    ''' </summary>
    Public Sub InitWind(ByVal conDB As OleDb.OleDbConnection)
        conn = conDB
        ' Wind-strength rows are read through dbTyp, with each row adding a description and a
        ' threshold in parallel. Abschließen closes the read before the next query starts.
        dbTyp.selABWbyOK(conn, "klm", "wnd")
        Do While dbTyp.ReadNextABW
            _arrWindStB.Add(dbTyp.Beschreibung)
            _arrWindStW.Add(dbTyp.Wert)
        Loop
        dbTyp.Abschließen(False)

        dbTyp.selABWbyOK(conn, "klm", "wir")
        Do While dbTyp.ReadNextABW
            _arrWindRiB.Add(dbTyp.Beschreibung)
            ' Direction values are converted to Single here so that StrWRicht compares them
            ' against the Single angle j.
            _arrWindRiW.Add(CSng(dbTyp.Wert))
        Loop
        dbTyp.Abschließen(False)
    End Sub
End Class
