''' <summary>
''' Holds the per-tour state of one rider in a race simulation: identity and start number, role
''' flags (Ro*), daily task flags (Aufg*), supply codes, form, weight, power values and the previous
''' day's standings. The constructor copies a DB_Daten.TourTeilnehmer row and at once derives form,
''' power values and an injury value. For that reason the SimSimulation passed in must already
''' supply AvgLstFla and AvgLstBrg. Several setters keep derived state in step: RolleChef, AufgSieg
''' and PositionVortag jointly maintain AufgKeineFührung, the two Versorgung codes set the matching
''' Bedarf flag, and AufgSpr marks the rider's team through the simulation. For each stage,
''' setAufgaben, setTagesformZiel and setGewichtZiel update tasks, form and weight, and addPrämie
''' adds prize money read from the database for a placing.
''' </summary>
Public Class SimTT

    Private conn As OleDb.OleDbConnection
    Private dbAllgemein As New DB_Daten.Allgemein
    Private dbFahrer As New DB_Daten.Fahrer
    Private dbTT As New DB_Daten.TourTeilnehmer
    ''' <summary>
    ''' Reused by every addPrämie call: each call selects into it, reads its rows and then closes
    ''' it.
    ''' </summary>
    Private dbPrämie As New DB_Daten.Prämie
    ''' <summary>
    ''' Assigned by the constructor before setLeistung runs; setLeistung reads the field averages
    ''' from it, and the AufgSpr setter looks up the team through it.
    ''' </summary>
    Private smsim As SimSimulation
    Private smTeam As SimSimTeam
    Private smFunk As New SmFunktionen

    Private _FahrerId As Int64
    Property FahrerId() As Int64
        Get
            Return _FahrerId
        End Get
        Set(ByVal Value As Int64)
            _FahrerId = Value
        End Set
    End Property


    Private _TTId As Int64
    Property TTId() As Int64
        Get
            Return _TTId
        End Get
        Set(ByVal Value As Int64)
            _TTId = Value
        End Set
    End Property

    Private _TeamId As Int64
    Property TeamId() As Int64
        Get
            Return _TeamId
        End Get
        Set(ByVal Value As Int64)
            _TeamId = Value
        End Set
    End Property

    Private _StartNr As Int32
    Property StartNr() As Int32
        Get
            Return _StartNr
        End Get
        Set(ByVal Value As Int32)
            _StartNr = Value
        End Set
    End Property

    Private _FhrName As String
    Property FhrName() As String
        Get
            Return _FhrName
        End Get
        Set(ByVal Value As String)
            _FhrName = Value
        End Set
    End Property

    Private _Nat As String
    Property Nat() As String
        Get
            Return _Nat
        End Get
        Set(ByVal Value As String)
            _Nat = Value
        End Set
    End Property

    Private _Jahrgang As Int32
    Private _GebMonat As Int32
    Property GebMonat() As Int32
        Get
            Return _GebMonat
        End Get
        Set(ByVal Value As Int32)
            _GebMonat = Value
        End Set
    End Property
    Property Jahrgang() As Int32
        Get
            Return _Jahrgang
        End Get
        Set(ByVal Value As Int32)
            _Jahrgang = Value

        End Set
    End Property

    Private _DebutJahr As Int32
    Property DebutJahr() As Int32
        Get
            Return _DebutJahr
        End Get
        Set(ByVal Value As Int32)
            _DebutJahr = Value
        End Set
    End Property

    Private _Naw As Boolean
    Property Naw() As Boolean
        Get
            Return _Naw
        End Get
        Set(ByVal Value As Boolean)
            _Naw = Value
        End Set
    End Property

    Private _RoChf As Boolean
    Property RolleChef() As Boolean
        Get
            Return _RoChf
        End Get
        Set(ByVal Value As Boolean)
            _RoChf = Value
            ' AufgKeineFührung stays True while RolleChef, AufgSieg or PositionVortag = 1 holds,
            ' and is cleared only when all three are off. Assigning AufgKeineFührung directly
            ' sidesteps this until one of those three setters runs again.
            If _RoChf = True Then
                _AufgKeineFührung = True
            Else
                If _AufgSieg = False And _PosVTg <> 1 Then
                    _AufgKeineFührung = False
                End If
            End If
        End Set
    End Property

    Private _RoAdj As Boolean
    Property RoAdjudant() As Boolean
        Get
            Return _RoAdj
        End Get
        Set(ByVal Value As Boolean)
            _RoAdj = Value
        End Set
    End Property

    Private _RoZtf As Boolean
    Property RoZeitfahrer() As Boolean
        Get
            Return _RoZtf
        End Get
        Set(ByVal Value As Boolean)
            _RoZtf = Value
        End Set
    End Property

    Private _RoSpr As Boolean
    Property RoSprinter() As Boolean
        Get
            Return _RoSpr
        End Get
        Set(ByVal Value As Boolean)
            _RoSpr = Value
        End Set
    End Property

    Private _RoSpH As Boolean
    Property RoSprHelfer() As Boolean
        Get
            Return _RoSpH
        End Get
        Set(ByVal Value As Boolean)
            _RoSpH = Value
        End Set
    End Property

    Private _RoKlt As Boolean
    Property RoKletterer() As Boolean
        Get
            Return _RoKlt
        End Get
        Set(ByVal Value As Boolean)
            _RoKlt = Value
        End Set
    End Property

    Private _RoAus As Boolean
    Property RoAusreisser() As Boolean
        Get
            Return _RoAus
        End Get
        Set(ByVal Value As Boolean)
            _RoAus = Value
        End Set
    End Property

    Private _RoTmp As Boolean
    Property RoTempo() As Boolean
        Get
            Return _RoTmp
        End Get
        Set(ByVal Value As Boolean)
            _RoTmp = Value
        End Set
    End Property

    Private _RoVrf As Boolean
    Property RoVerfolger() As Boolean
        Get
            Return _RoVrf
        End Get
        Set(ByVal Value As Boolean)
            _RoVrf = Value
        End Set
    End Property

    Private _RoWT As Boolean
    Property RoWT() As Boolean
        Get
            Return _RoWT
        End Get
        Set(ByVal Value As Boolean)
            _RoWT = Value
        End Set
    End Property

    Private _AufgSieg As Boolean
    Property AufgSieg() As Boolean
        Get
            Return _AufgSieg
        End Get
        Set(ByVal Value As Boolean)
            _AufgSieg = Value
            If _AufgSieg = True Then
                _AufgKeineFührung = True
            Else
                ' Same rule as in RolleChef: the flag is cleared only if the rider is not leader
                ' and was not first the previous day.
                If _RoChf = False And _PosVTg <> 1 Then
                    _AufgKeineFührung = False
                End If
            End If
        End Set
    End Property

    Private _AufgWT As Boolean
    Property AufgWT() As Boolean
        Get
            Return _AufgWT
        End Get
        Set(ByVal Value As Boolean)
            _AufgWT = Value
        End Set
    End Property

    Private _AufgScho As Boolean
    Property AufgSchonen() As Boolean
        Get
            Return _AufgScho
        End Get
        Set(ByVal Value As Boolean)
            _AufgScho = Value
        End Set
    End Property

    Private _AufgKrs As Boolean
    Property AufgKreisel() As Boolean
        Get
            Return _AufgKrs
        End Get
        Set(ByVal Value As Boolean)
            _AufgKrs = Value
        End Set
    End Property

    Private _VVBedarf As Boolean
    Property VVBedarf() As Boolean
        Get
            Return _VVBedarf
        End Get
        Set(ByVal Value As Boolean)
            _VVBedarf = Value
        End Set
    End Property

    Private _FLBedarf As Boolean
    Property FLBedarf() As Boolean
        Get
            Return _FLBedarf
        End Get
        Set(ByVal Value As Boolean)
            _FLBedarf = Value
        End Set
    End Property

    ''' <summary>
    ''' Indices 0 to 3. The setter stores 0 in place of the rider's own StartNr, so the rider never
    ''' appears in its own list.
    ''' </summary>
    Private _VVEmpf(3) As Int32
    Default Property VVEmpf(ByVal i As Integer) As Int32
        Get
            Return _VVEmpf(i)
        End Get
        Set(ByVal Value As Int32)
            If Value <> StartNr Then
                _VVEmpf(i) = Value
            Else
                _VVEmpf(i) = 0
            End If
        End Set
    End Property

    Private _VVBring As Int32
    Property VVBring() As Int32
        Get
            Return _VVBring
        End Get
        Set(ByVal Value As Int32)
            _VVBring = Value
        End Set
    End Property

    Private _VersorgungVV As String
    Property VersorgungVV() As String
        Get
            Return _VersorgungVV
        End Get
        Set(ByVal Value As String)
            ' Only the codes a, s and z set VVBedarf; any other code clears it. For example, "m"
            ' leaves VVBedarf False here, but in VersorgungFL "m" does set FLBedarf.
            If Value = "a" Or Value = "s" Or Value = "z" Then
                _VVBedarf = True
            Else
                _VVBedarf = False
            End If
            _VersorgungVV = Value
        End Set
    End Property

    Private _VersorgungFL As String
    Property VersorgungFL() As String
        Get
            Return _VersorgungFL
        End Get
        Set(ByVal Value As String)
            If Value = "a" Or Value = "m" Or Value = "s" Or Value = "z" Then
                _FLBedarf = True
            Else
                _FLBedarf = False
            End If
            _VersorgungFL = Value

        End Set
    End Property

    ''' <summary>
    ''' Slots 0 to 5. Assigning a number already held in a lower slot leaves the target slot
    ''' unchanged, and assigning the rider's own StartNr stores 0. Example: with slot 0 = 12,
    ''' setting VfFahrer(2) = 12 keeps slot 2's old value. Higher slots are not checked.
    ''' </summary>
    Private _VfFahrer(5) As Int32
    Property VfFahrer(ByVal pos As Integer) As Int32
        Get
            Return _VfFahrer(pos)
        End Get
        Set(ByVal Value As Int32)
            If Value <> StartNr Then
                If pos > 0 Then
                    For i As Integer = 0 To pos - 1
                        If VfFahrer(i) = Value Then
                            Exit Property
                        End If
                    Next
                End If
                _VfFahrer(pos) = Value
            Else
                _VfFahrer(pos) = 0
            End If
        End Set
    End Property

    Private _AufgAdj As Boolean
    Property AufgAdj() As Boolean
        Get
            Return _AufgAdj
        End Get
        Set(ByVal Value As Boolean)
            _AufgAdj = Value
        End Set
    End Property

    Private _AufgSpr As Boolean
    Property AufgSpr() As Boolean
        Get
            Return _AufgSpr
        End Get
        Set(ByVal Value As Boolean)
            _AufgSpr = Value
            ' Needs smsim to be set and TeamObjKeyId to return a team for _TeamId. Setting False
            ' leaves the team's TeamSpr as it is.
            If _AufgSpr = True Then
                smTeam = smsim.TeamObjKeyId(_TeamId)
                smTeam.TeamSpr = True
            End If
        End Set
    End Property

    Private _AufgSpH As Boolean
    Property AufgSpH() As Boolean
        Get
            Return _AufgSpH
        End Get
        Set(ByVal Value As Boolean)
            _AufgSpH = Value
        End Set
    End Property

    Private _AufgPl As Boolean
    Property AufgPl() As Boolean
        Get
            Return _AufgPl
        End Get
        Set(ByVal Value As Boolean)
            _AufgPl = Value
        End Set
    End Property

    Private _AufgZt As Boolean
    Property AufgZt() As Boolean
        Get
            Return _AufgZt
        End Get
        Set(ByVal Value As Boolean)
            _AufgZt = Value
        End Set
    End Property

    Private _AufgAusr As Boolean
    Property AufgAusr() As Boolean
        Get
            Return _AufgAusr
        End Get
        Set(ByVal Value As Boolean)
            _AufgAusr = Value
        End Set
    End Property

    Private _AufgAusrJ As Boolean
    Property AufgAusrJ() As Boolean
        Get
            Return _AufgAusrJ
        End Get
        Set(ByVal Value As Boolean)
            _AufgAusrJ = Value
        End Set
    End Property

    Private _AufgVerf As Boolean
    Property AufgVerf() As Boolean
        Get
            Return _AufgVerf
        End Get
        Set(ByVal Value As Boolean)
            _AufgVerf = Value
        End Set
    End Property

    Private _AufgVerfJ As Boolean
    Property AufgVerfJ() As Boolean
        Get
            Return _AufgVerfJ
        End Get
        Set(ByVal Value As Boolean)
            _AufgVerfJ = Value
        End Set
    End Property

    Private _AufgTmp As Boolean
    Property AufgTmp() As Boolean
        Get
            Return _AufgTmp
        End Get
        Set(ByVal Value As Boolean)
            _AufgTmp = Value
        End Set
    End Property

    Private _AufgZug As Boolean
    Property AufgZug() As Boolean
        Get
            Return _AufgZug
        End Get
        Set(ByVal Value As Boolean)
            _AufgZug = Value
        End Set
    End Property

    Private _AufgKeineFührung As Boolean
    Property AufgKeineFührung() As Boolean
        Get
            Return _AufgKeineFührung
        End Get
        Set(ByVal Value As Boolean)
            _AufgKeineFührung = Value
        End Set
    End Property

    Private _Gewicht As Single
    Property Gewicht() As Single
        Get
            Return _Gewicht
        End Get
        Set(ByVal Value As Single)
            _Gewicht = Value
        End Set
    End Property

    Private _Größe As Int32
    Property Größe() As Int32
        Get
            Return _Größe
        End Get
        Set(ByVal Value As Int32)
            _Größe = Value
        End Set
    End Property

    Private _FormJahr As Single
    Property FormJahr() As Single
        Get
            Return _FormJahr
        End Get
        Set(ByVal Value As Single)
            _FormJahr = Value
        End Set
    End Property

    Private _FormTag As Single
    Property FormTag() As Single
        Get
            Return _FormTag
        End Get
        Set(ByVal Value As Single)
            ' Values outside 75 to 120 are damped: above 120 only a quarter of the excess is kept,
            ' and below 75 only a sixth of the shortfall. Example: 140 becomes 125 and 63 becomes
            ' 73.
            If Value > 120 Then
                Value = (Value - 120) / 4 + 120
            ElseIf Value < 75 Then
                Value = (Value - 75) / 6 + 75
            End If
            _FormTag = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the field directly, so the setter's damping is skipped. For example, 76 minus 5 gives
    ''' 71, not a damped value.
    ''' </summary>
    Sub FormTagReduz(ByVal abzug As Single)
        _FormTag = _FormTag - abzug
    End Sub

    ''' <summary>
    ''' Maximum power for flat, climbing and sprint; setLeistung sets all three.
    ''' </summary>
    Private _MaxLstFla As Int32
    Private _MaxLstBrg As Int32
    Private _MaxLstSpr As Int32

    Private _AvgLstFla As Int32
    ReadOnly Property AvgLeistFla() As Int32
        Get
            Return _AvgLstFla
        End Get
    End Property

    Private _AvgLstBrg As Int32
    ReadOnly Property AvgLeistBrg() As Int32
        Get
            Return _AvgLstBrg
        End Get
    End Property

    Private _VorrStart As Int32
    Property VorrangStart() As Int32
        Get
            Return _VorrStart
        End Get
        Set(ByVal Value As Int32)
            _VorrStart = Value
        End Set
    End Property

    Private _RoteStNr As Boolean
    Property RoteStNr() As Boolean
        Get
            Return _RoteStNr
        End Get
        Set(ByVal Value As Boolean)
            _RoteStNr = Value
        End Set
    End Property

    Private _Verletzung As Int32
    Property Verletzung() As Int32
        Get
            Return _Verletzung
        End Get
        Set(ByVal Value As Int32)
            _Verletzung = Value
        End Set
    End Property

    Private _DnaDns As String
    Property DnaDns() As String
        Get
            Return _DnaDns
        End Get
        Set(ByVal Value As String)
            _DnaDns = Value
        End Set
    End Property

    Private _PosVTg As Int32
    Property PositionVortag() As Int32
        Get
            Return _PosVTg
        End Get
        Set(ByVal Value As Int32)
            _PosVTg = Value
            ' Same rule as in RolleChef: being first the previous day forces AufgKeineFührung on.
            If _PosVTg = 1 Then
                _AufgKeineFührung = True
            Else
                If _RoChf = False And _AufgSieg = False Then
                    _AufgKeineFührung = False
                End If
            End If
        End Set
    End Property

    Private _GesZtVTgSek As Double
    Property GesZeitVTgSek() As Double
        Get
            Return _GesZtVTgSek
        End Get
        Set(ByVal Value As Double)
            _GesZtVTgSek = Value
        End Set
    End Property

    Private _RückVTgSek As Single
    Property RückVTgSek() As Single
        Get
            Return _RückVTgSek
        End Get
        Set(ByVal Value As Single)
            _RückVTgSek = Value
        End Set
    End Property

    Private _PktSprVTg As Double
    Property PunkteSprintVortag() As Double
        Get
            Return _PktSprVTg
        End Get
        Set(ByVal Value As Double)
            _PktSprVTg = Value
        End Set
    End Property

    Private _PktBrgVTg As Double
    Property PunkteBergVortag() As Double
        Get
            Return _PktBrgVTg
        End Get
        Set(ByVal Value As Double)
            _PktBrgVTg = Value
        End Set
    End Property

    Private _PktAggrSum As Int32
    Property PunkteAggrSum() As Int32
        Get
            Return _PktAggrSum
        End Get
        Set(ByVal Value As Int32)
            _PktAggrSum = Value
        End Set
    End Property

    Private _SuPräm As Int32
    Property SummePraemie() As Int64
        Get
            Return _SuPräm
        End Get
        Set(ByVal Value As Int64)
            _SuPräm = Value
        End Set
    End Property

    ''' <summary>
    ''' Role flags go straight into the fields, so AufgKeineFührung is not derived here. RoWT is not
    ''' loaded and starts False.
    ''' </summary>
    Sub New(ByVal conDB As OleDb.OleDbConnection, ByVal sim As SimSimulation, ByVal dbTT As DB_Daten.TourTeilnehmer)
        conn = conDB
        smsim = sim
        _TTId = dbTT.TTId
        _TeamId = dbTT.TeamId
        _FahrerId = dbTT.FahrerId
        _StartNr = dbTT.StartNr
        _RoChf = dbTT.RolleChef
        _RoAdj = dbTT.RoAdjudant
        _RoSpr = dbTT.RoSprinter
        _RoSpH = dbTT.RoSprHelfer
        _RoKlt = dbTT.RoKletterer
        _RoAus = dbTT.RoAusreisser
        _RoTmp = dbTT.RoTempo
        _RoVrf = dbTT.RoVerfolger
        _RoZtf = dbTT.RoZeitfahrer
        _Gewicht = dbTT.Gewicht
        _FormJahr = dbTT.FormJahr
        ' Skips the FormTag damping: the starting form is FormJahr minus 10, plus a fifth of the
        ' NormVerteil(0.5) result.
        _FormTag = _FormJahr + smFunk.NormVerteil(0.5) / 5 - 10
        setLeistung()
        ' Implicit conversion rounds the floating result to Int32.
        _Verletzung = smFunk.NormVerteil(0) / 100 - 0.45
        If dbTT.VorrangStart = 0 Then
            _VorrStart = 0
        Else
            _VorrStart = dbTT.VorrangStart
        End If
    End Sub

    ''' <summary>
    ''' Each value is a base plus a rounded NormVerteil term, then one role adjustment. Each
    ''' If/ElseIf chain applies only the first role that matches, so a rider flagged both
    ''' RoZeitfahrer and RoAusreisser gets +15 on flat, not +25.
    ''' </summary>
    Sub setLeistung()
        ' With FormJahr 100 the base is 400 before the random term. The result then passes through
        ' MaxWert with 320 and MinWert with 480, in that order.
        _MaxLstFla = _FormJahr * 4 + CInt(smFunk.NormVerteil(1) * 1.6 - 80)
        If _RoZtf = True Or _RoTmp = True Then
            _MaxLstFla = _MaxLstFla + 15
        ElseIf _RoAus = True Or _RoVrf = True Then
            _MaxLstFla = _MaxLstFla + 10
        ElseIf _RoChf = True Or _RoAdj = True Then
            _MaxLstFla = _MaxLstFla + 5
        End If
        _MaxLstFla = smFunk.MaxWert(_MaxLstFla, 320)
        _MaxLstFla = smFunk.MinWert(_MaxLstFla, 480)
        _MaxLstBrg = _FormJahr * 4 + CInt(smFunk.NormVerteil(1) * 1.6 - 80)
        If _RoKlt = True Then
            _MaxLstBrg = _MaxLstBrg + 15
        ElseIf _RoChf = True Then
            _MaxLstBrg = _MaxLstBrg + 10
        ElseIf _RoWT = True Or _RoAdj = True Then
            _MaxLstBrg = _MaxLstBrg + 5
        ElseIf _RoSpH = True Or _RoZtf = True Or _RoVrf = True Then
            _MaxLstBrg = _MaxLstBrg - 2
        ElseIf _RoSpr = True Then
            _MaxLstBrg = _MaxLstBrg - 5
        End If
        _MaxLstBrg = smFunk.MaxWert(_MaxLstBrg, 320)
        _MaxLstBrg = smFunk.MinWert(_MaxLstBrg, 480)
        ' The sprint maximum does not depend on FormJahr; it starts from 500, and its bounds are
        ' 400 and 600.
        _MaxLstSpr = 500 + CInt(smFunk.NormVerteil(1) * 2 - 100)
        If _RoSpr = True Then
            _MaxLstSpr = _MaxLstSpr + 15
        ElseIf _RoSpH = True Then
            _MaxLstSpr = _MaxLstSpr + 10
        ElseIf _RoAus = True Or _RoVrf = True Then
            _MaxLstSpr = _MaxLstSpr + 5
        ElseIf _RoWT = True Then
            _MaxLstSpr = _MaxLstSpr - 5
        ElseIf _RoKlt = True Then
            _MaxLstSpr = _MaxLstSpr - 10
        End If
        _MaxLstSpr = smFunk.MaxWert(_MaxLstSpr, 400)
        _MaxLstSpr = smFunk.MinWert(_MaxLstSpr, 600)
        ' The averages are taken relative to the simulation's field averages. They then pass
        ' through MaxWert and MinWert with that average minus 20 and plus 20.
        _AvgLstFla = smsim.AvgLstFla + CInt(smFunk.NormVerteil(1) * 0.4 - 20)
        If _RoChf = True Or _RoZtf = True Or _RoTmp = True Then
            _AvgLstFla = _AvgLstFla + 15
        ElseIf _RoAdj = True Or _RoAus = True Or _RoVrf = True Then
            _AvgLstFla = _AvgLstFla + 10
        ElseIf _RoKlt = True Then
            _AvgLstFla = _AvgLstFla + 5
        ElseIf _RoSpr = True Or _RoSpH = True Then
            _AvgLstFla = _AvgLstFla - 2
        End If
        _AvgLstFla = smFunk.MaxWert(_AvgLstFla, smsim.AvgLstFla - 20)
        _AvgLstFla = smFunk.MinWert(_AvgLstFla, smsim.AvgLstFla + 20)

        _AvgLstBrg = smsim.AvgLstBrg + CInt(smFunk.NormVerteil(1) * 0.4 - 20)
        If _RoKlt = True Then
            _AvgLstBrg = _AvgLstBrg + 15
        ElseIf _RoChf = True Then
            _AvgLstBrg = _AvgLstBrg + 10
        ElseIf _RoWT = True Or _RoAdj = True Then
            _AvgLstBrg = _AvgLstBrg + 5
        ElseIf _RoZtf = True Or _RoVrf = True Then
            _AvgLstBrg = _AvgLstBrg - 2
        ElseIf _RoSpH = True Then
            _AvgLstBrg = _AvgLstBrg - 4
        ElseIf _RoSpr = True Then
            _AvgLstBrg = _AvgLstBrg - 7
        End If
        _AvgLstBrg = smFunk.MaxWert(_AvgLstBrg, smsim.AvgLstBrg - 20)
        _AvgLstBrg = smFunk.MinWert(_AvgLstBrg, smsim.AvgLstBrg + 20)
    End Sub

    ''' <summary>
    ''' Each call lowers weight by 0.6 percent: 70 becomes 69.58, and ten calls give about 65.9.
    ''' </summary>
    Sub setGewichtZiel()
        _Gewicht = _Gewicht * 0.994
    End Sub

    Sub setTagesformZiel(ByVal smStand As SimStand)
        ' The value goes through the FormTag setter, so it is damped outside 75 to 120. The load
        ' term falls harder on lighter riders: with PunkteAggr 2000 it is 2 × 1.1 = 2.2 at 60 kg
        ' but 2 × 0.9 = 1.8 at 80 kg.
        FormTag = _FormTag + 0.1 + smFunk.NormVerteil(0.5) / 20 - 2.5 - (smStand.PunkteAggr / 1000) * (1 + (70 - _Gewicht) / 100)
        ' A negative Kapazität removes a hundredth of itself again, and again through the setter.
        ' For example, −50 costs another 0.5 before damping.
        If smStand.Kapazität < 0 Then FormTag = _FormTag + smStand.Kapazität / 100
    End Sub

    ''' <summary>
    ''' The parameter shadows the smsim field of the same name.
    ''' </summary>
    Sub setAufgaben(ByVal smsim As SimSimulation)

        ' Assigned through the property so that AufgKeineFührung follows the leader role.
        AufgSieg = _RoChf

        ' On time-trial stages only RoZeitfahrer riders get AufgZt, and on "fzh" climbers get it
        ' too. "ehg" and "emt" copy roles into tasks.
        If smsim.EtpTypZf = True Then
            _AufgZt = _RoZtf
            If smsim.EtpTyp = "fzh" Then
                If _RoKlt = True Then _AufgZt = True
            End If
        ElseIf smsim.EtpTyp = "ehg" Then
            _AufgAdj = _RoAdj
            _AufgPl = _RoKlt
            _AufgAusr = _RoAus
            _AufgVerf = _RoVrf
        ElseIf smsim.EtpTyp = "emt" Then
            _AufgAdj = _RoAdj
            _AufgPl = _RoKlt
        End If
        ' The previous day's leader gets AufgZt and AufgPl and loses the sprint, breakaway, chase,
        ' tempo and WT tasks. Every other rider has Adj, Spr, SpH, Ausr and Verf reset from the
        ' roles, which overwrites the stage branch above. Writing _AufgSpr directly here does not
        ' trigger the property's team update.
        If _PosVTg = 1 Then
            _AufgZt = True
            _AufgPl = True
            _AufgSpr = False
            _AufgSpH = False
            _AufgAusr = False
            _AufgVerf = False
            _AufgTmp = False
            _AufgWT = False
        Else
            _AufgAdj = _RoAdj
            _AufgSpr = _RoSpr
            _AufgSpH = _RoSpH
            _AufgAusr = _RoAus
            _AufgVerf = _RoVrf
        End If
    End Sub

    ''' <summary>
    ''' Runs without a transaction and discards the success flag.
    ''' </summary>
    Sub addPrämie(ByVal vers As Int32, ByVal kat As String, ByVal pos As Int32)
        addPrämie(Nothing, vers, kat, pos)
    End Sub

    ''' <summary>
    ''' Adds the Betrag of the first prize row whose PlatzVon–PlatzBis range contains pos. For
    ''' example, with ranges 1–1 and 2–5, pos 3 adds the second row's amount. _SuPräm keeps growing
    ''' across calls. The function returns True when SelPräByVNrKatSrtPkt returned False, which is
    ''' the case in which rows are read.
    ''' </summary>
    Function addPrämie(ByVal trans As OleDb.OleDbTransaction, ByVal vers As Int32, ByVal kat As String, ByVal pos As Int32) As Boolean
        ' Replaces the connection passed to the constructor with a new one from ConnectToAccess.
        conn = DB_Daten.Allgemein.ConnectToAccess
        Dim vRc As Boolean = dbPrämie.SelPräByVNrKatSrtPkt(conn, trans, vers, kat)
        If vRc = False Then
            Do While dbPrämie.readNextPräm()
                If pos >= dbPrämie.PlatzVon And pos <= dbPrämie.PlatzBis Then
                    _SuPräm = _SuPräm + dbPrämie.Betrag
                    Exit Do
                End If
            Loop
        Else
        End If
        ' dbPrämie is closed whether or not the select succeeded.
        If Not dbPrämie Is Nothing Then
            dbPrämie.Abschließen(True)
        End If
        Return Not vRc
    End Function

End Class
