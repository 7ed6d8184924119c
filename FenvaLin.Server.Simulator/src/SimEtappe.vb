''' <summary>
''' Stage-level data. Unlike SimEtAb, the weather setters here store values unchanged.
''' </summary>
Public Class SimEtappe
#Region "Properties"
    ''' <summary>
    ''' Each field below is read and written only through its matching property or by fillSimEtp. A
    ''' new instance holds 0, Nothing for strings and a zero TimeSpan until one of those sets it.
    ''' </summary>
    Private _EtpId As Long
    Private _Typ As String
    ''' <summary>
    ''' The coefficient is kept as text, exactly as given, and no numeric parsing happens here.
    ''' </summary>
    Private _Coeff As String
    Private _SOId As Long
    Private _SOName As String
    Private _SOHöhe As Integer
    Private _ZOId As Long
    Private _ZOName As String
    Private _ZOHöhe As Integer
    Private _IstLg As Integer
    Private _NeutrLg As Integer
    Private _HDiff As Integer
    Private _HöheMax As Integer
    ''' <summary>
    ''' The map distances are stored here but exposed under the longer names KarteAbstandLgGr0 and
    ''' KarteAbstandBrGr50. fillSimEtp never fills them.
    ''' </summary>
    Private _KarteLg0 As Integer
    Private _KarteBr50 As Integer
    Private _Beschr As String
    ''' <summary>
    ''' The weather values accept any Integer, including negatives, because no setter checks a
    ''' range.
    ''' </summary>
    Private _Temp As Integer
    Private _Wolken As Integer
    Private _Regen As Integer
    Private _RQuote As Integer
    Private _Wind As Integer
    Private _WRicht As Integer
    ''' <summary>
    ''' Zero until fillSimEtp runs.
    ''' </summary>
    Private _Startzeit As New TimeSpan

    Public Property EtappeId() As Long
        Get
            Return _EtpId
        End Get
        Set(ByVal Value As Long)
            _EtpId = Value
        End Set
    End Property
    Public Property Typ() As String
        Get
            Return _Typ
        End Get
        Set(ByVal Value As String)
            _Typ = Value
        End Set
    End Property
    Public Property Coeff() As String
        Get
            Return _Coeff
        End Get
        Set(ByVal Value As String)
            _Coeff = Value
        End Set
    End Property
    ''' <summary>
    ''' The backing field _HDiff is the one fillSimEtp fills from the HoehenDiff value of the
    ''' database stage.
    ''' </summary>
    Public Property HöhenDiff() As Integer
        Get
            Return _HDiff
        End Get
        Set(ByVal Value As Integer)
            _HDiff = Value
        End Set
    End Property
    Public Property HöheMax() As Integer
        Get
            Return _HöheMax
        End Get
        Set(ByVal Value As Integer)
            _HöheMax = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter widens the Integer field to Long, so reading never loses data. Only the setter
    ''' can overflow.
    ''' </summary>
    Public Property KarteAbstandLgGr0() As Long
        Get
            Return _KarteLg0
        End Get
        Set(ByVal Value As Long)
            ' These Long properties, like IstLg and NeutrLg, store into Integer fields; a value
            ' outside the Int32 range throws OverflowException on assignment.
            _KarteLg0 = Value
        End Set
    End Property
    Public Property KarteAbstandBrGr50() As Long
        Get
            Return _KarteBr50
        End Get
        Set(ByVal Value As Long)
            _KarteBr50 = Value
        End Set
    End Property
    Public Property Beschreibung() As String
        Get
            Return _Beschr
        End Get
        Set(ByVal Value As String)
            _Beschr = Value
        End Set
    End Property

    Public Property StartOrtId() As Long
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
    Public Property ZielOrtId() As Long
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
    ''' <summary>
    ''' IstLg is filled by fillSimEtp. NeutrLg is not, so it stays 0 unless set here.
    ''' </summary>
    Public Property IstLg() As Long
        Get
            Return _IstLg
        End Get
        Set(ByVal Value As Long)
            _IstLg = Value
        End Set
    End Property
    Public Property NeutrLg() As Long
        Get
            Return _NeutrLg
        End Get
        Set(ByVal Value As Long)
            _NeutrLg = Value
        End Set
    End Property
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
            _Wolken = Value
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
    Public Property RQuote() As Integer
        Get
            Return _RQuote
        End Get
        Set(ByVal Value As Integer)
            _RQuote = Value
        End Set
    End Property
    Public Property Wind() As Integer
        Get
            Return _Wind
        End Get
        Set(ByVal Value As Integer)
            _Wind = Value
        End Set
    End Property
    Public Property WindRichtung() As Integer
        Get
            Return _WRicht
        End Get
        Set(ByVal Value As Integer)
            _WRicht = Value
        End Set
    End Property
    ''' <summary>
    ''' A start time set through this property is replaced when fillSimEtp runs afterwards, because
    ''' that method always recomputes the field.
    ''' </summary>
    Public Property Startzeit() As TimeSpan
        Get
            Return _Startzeit
        End Get
        Set(ByVal Value As TimeSpan)
            _Startzeit = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The constructor does no setup. Callers fill the object through fillSimEtp or the individual
    ''' setters.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies only id, type, coefficient, description, height difference, length and start time;
    ''' places, heights, neutral length and weather keep their defaults until set separately.
    ''' </summary>
    Public Sub fillSimEtp(ByVal dbEtp As DB_Daten.Etappe)
        ' A repeated call overwrites the copied fields with the new stage's values. Any field it
        ' does not copy keeps whatever an earlier setter stored, so an object reused across stages
        ' can mix data from both.
        _EtpId = dbEtp.EtappeId
        _Typ = dbEtp.Typ
        _Coeff = dbEtp.Coeff
        _Beschr = dbEtp.Beschreibung
        _HDiff = dbEtp.HoehenDiff
        _IstLg = dbEtp.IstLg
        ' Counts back from 17:00 by the riding time, e.g. 4:30 gives 12:30. A riding time above 17
        ' hours gives a negative TimeSpan rather than an exception.
        _Startzeit = New TimeSpan(17, 0, 0)
        ' TimeSpan.Subtract returns a new value rather than changing _Startzeit, so the result
        ' must be assigned back. Without that assignment the start time would stay at 17:00.
        _Startzeit = _Startzeit.Subtract(dbEtp.Fahrzeit)
    End Sub

    ''' <summary>
    ''' The body is empty, so calling init changes no field. It does not reset values set earlier.
    ''' </summary>
    Public Sub init()
    End Sub

End Class
