''' <summary>
''' Keeps the scoring state of one stage section in a simulation: point and bonus tables that are
''' filled in order, and the results recorded against a finishing position. The mountain and sprint
''' classes fill ArrayLists through CreateTblPkt and CreateTblBonus. Their AddTTPkt methods later
''' read the entry for a 1-based position and store the given object in a SortedList keyed by the
''' negated value, so index 0 of each sorted list holds the largest award. SimEtAbZZ keeps objects
''' in a SortedList keyed by TimeSpan, so index 0 holds the shortest time. The tables must be filled
''' before positions are added, because positions beyond the table length are ignored.
''' </summary>
Public Class SimEtAbBW
#Region "Member"
    Private _arrPunkte As New ArrayList
    ''' <summary>
    ''' Keys are negated point values and values are the objects passed to addTTPkt, so ascending
    ''' key order runs from the highest award to the lowest.
    ''' </summary>
    Private _slBWPunkte As New SortedList
    Private _kmStand As Single
    Private _BWdoppelt As Boolean
#End Region
    Public ReadOnly Property ArrPunkte() As ArrayList
        Get
            Return _arrPunkte
        End Get
    End Property
    ''' <summary>
    ''' i is 0-based. GetRange returns a one-element view over _arrPunkte rather than a copy, and it
    ''' throws when i is outside the list.
    ''' </summary>
    Default Public ReadOnly Property EtAbBWPunkte(ByVal i As Integer) As ArrayList
        Get
            Return _arrPunkte.GetRange(i, 1)
        End Get
    End Property

    Public Sub CreateTblPkt(ByVal punkte As Integer, ByVal doppelt As Boolean)
        ' Doubling happens before storage, so a table entry of 10 is stored as 20 and later read
        ' back by addTTPkt as 20.
        If doppelt Then punkte *= 2
        _arrPunkte.Add(punkte)
    End Sub

    Public ReadOnly Property EtAbBWListePkt() As SortedList
        Get
            Return _slBWPunkte
        End Get
    End Property
    Public ReadOnly Property EtAbBWObjIdxPl(ByVal i As Integer) As Object
        Get
            ' An index past the end returns Nothing instead of throwing, so callers can loop
            ' upward until they get Nothing.
            If _slBWPunkte.Count >= i + 1 Then
                Return _slBWPunkte.GetByIndex(i)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property EtAbBWPktIdxPl(ByVal i As Integer) As Object
        Get
            If _slBWPunkte.Count >= i + 1 Then
                Return _slBWPunkte.GetKey(i)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' pos is 1-based and is read at pos - 1. For example, with table [10, 6, 4], pos 2 reads 6 and
    ''' stores the object under key -6. Positions past the table are ignored.
    ''' </summary>
    Public Sub addTTPkt(ByVal pos As Integer, ByVal smTT As Object)
        If pos <= _arrPunkte.Count Then
            Dim p As Integer = -_arrPunkte.Item(pos - 1)
            ' SortedList keys must be unique, so a second object for the same point value only
            ' shows a message box and is not stored. This also happens when two positions in the
            ' table have equal points.
            If _slBWPunkte.ContainsKey(p) Then
                MsgBox("Fehler Punktevergabe")
            Else
                _slBWPunkte.Add(p, smTT)
            End If
        End If
    End Sub
    Public Property KmStand() As Single
        Get
            Return _kmStand
        End Get
        Set(ByVal Value As Single)
            _kmStand = Value
        End Set
    End Property
    Public Property BWdoppelt() As Boolean
        Get
            Return _BWdoppelt
        End Get
        Set(ByVal Value As Boolean)
            _BWdoppelt = Value
        End Set
    End Property

    Public Sub New(ByVal km As Single)
        _kmStand = km
    End Sub
End Class

Public Class SimEtAbPW
#Region "Properties"
    Public Property PWNr() As Byte
        Get
            Return 0
        End Get
        Set(ByVal Value As Byte)
        End Set
    End Property
    Public Property KmStand() As Long
        Get
            Return 0
        End Get
        Set(ByVal Value As Long)
        End Set
    End Property
#End Region

    Public Sub New()
    End Sub

    Public Sub Init()
    End Sub
End Class

Public Class SimEtAbSW
#Region "Member"
    Private _arrPunkte As New ArrayList
    Private _arrBonus As New ArrayList
    ''' <summary>
    ''' Same scheme as the mountain list: negated points as keys, so the highest award sorts first.
    ''' </summary>
    Private _slSWPunkte As New SortedList
    ''' <summary>
    ''' Bonus awards are kept apart from points, keyed by negated bonus value in the same way.
    ''' </summary>
    Private _slSWBonus As New SortedList
    Private _kmStand As Single
#End Region
    Public ReadOnly Property ArrPunkte() As ArrayList
        Get
            Return _arrPunkte
        End Get
    End Property
    Default Public ReadOnly Property EtAbSWPunkte(ByVal i As Integer) As ArrayList
        Get
            Return _arrPunkte.GetRange(i, 1)
        End Get
    End Property
    Public ReadOnly Property ArrBonus() As ArrayList
        Get
            Return _arrBonus
        End Get
    End Property
    Public ReadOnly Property EtAbSWBonus(ByVal i As Integer) As ArrayList
        Get
            Return _arrBonus.GetRange(i, 1)
        End Get
    End Property
    Public Sub CreateTblPkt(ByVal punkte As Integer)
        _arrPunkte.Add(punkte)
    End Sub
    Public Sub CreateTblBonus(ByVal bonus As Integer)
        _arrBonus.Add(bonus)
    End Sub

    Public ReadOnly Property EtAbSWListePkt() As SortedList
        Get
            Return _slSWPunkte
        End Get
    End Property
    Public ReadOnly Property EtAbSWObjIdxPl(ByVal i As Integer) As Object
        Get
            If _slSWPunkte.Count >= i + 1 Then
                Return _slSWPunkte.GetByIndex(i)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 instead of Nothing when out of range. The key is negated, so the awarded points
    ''' are the negative of the result.
    ''' </summary>
    Public ReadOnly Property EtAbSWPktIdxPl(ByVal i As Integer) As Integer
        Get
            If _slSWPunkte.Count >= i + 1 Then
                Return _slSWPunkte.GetKey(i)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property EtAbSWListeBonus() As SortedList
        Get
            Return _slSWBonus
        End Get
    End Property
    Public ReadOnly Property EtAbSWObjIdxBon(ByVal i As Integer) As Object
        Get
            If _slSWBonus.Count >= i + 1 Then
                Return _slSWBonus.GetByIndex(i)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property EtAbSWBonIdxPl(ByVal i As Integer) As Integer
        Get
            If _slSWBonus.Count >= i + 1 Then
                Return _slSWBonus.GetKey(i)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Bonus entries are only considered when pos is also within the points table, because both
    ''' branches sit inside the first length check.
    ''' </summary>
    Public Sub AddTTPkt(ByVal pos As Integer, ByVal smTT As Object, ByVal nurBonus As Boolean)
        If pos <= _arrPunkte.Count Then
            If Not nurBonus Then
                ' Only positive points are recorded. Zero entries leave the object out of the
                ' points list, and nurBonus skips that list altogether.
                If _arrPunkte.Item(pos - 1) > 0 Then
                    _slSWPunkte.Add(-_arrPunkte.Item(pos - 1), smTT)
                End If
            End If
            ' No duplicate check is made here, so two positions with the same bonus value make
            ' SortedList.Add throw an ArgumentException. For example, bonus table [6, 4] at pos 1
            ' stores the object under key -6.
            If pos <= _arrBonus.Count Then
                _slSWBonus.Add(-_arrBonus.Item(pos - 1), smTT)
            End If
        End If
    End Sub
    Public Property KmStand() As Single
        Get
            Return _kmStand
        End Get
        Set(ByVal Value As Single)
            _kmStand = Value
        End Set
    End Property
    Public Sub New(ByVal km As Single)
        _kmStand = km
    End Sub
End Class

Public Class SimEtAbZZ
#Region "Member"
    ''' <summary>
    ''' TimeSpan keys sort ascending, so GetByIndex(0) returns the object with the shortest recorded
    ''' time.
    ''' </summary>
    Private _slZZzeit As New SortedList
    Private _ZzGruppeAlt As TimeSpan = New TimeSpan(0)
    Private _GruppeNrALt As Integer
    Private _zZNr As String
    Private _kmStand As Single
    Private _DisplayVollst As Boolean = False
    Private _ZZVollst As Boolean
#End Region


    Public ReadOnly Property EtAbZZListeZt() As SortedList
        Get
            Return _slZZzeit
        End Get
    End Property
    Default Public ReadOnly Property EtAbZZIdxZt(ByVal i As Integer) As Object
        Get
            If _slZZzeit.Count >= i + 1 Then
                Return _slZZzeit.GetByIndex(i)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Sub addTTZZ(ByVal zeit As TimeSpan, ByVal smZZ As Object)
        ' The value check stops the same object from being entered twice. Two different objects
        ' with an equal time still clash on the key, and Add then throws.
        If Not _slZZzeit.ContainsValue(smZZ) Then
            _slZZzeit.Add(zeit, smZZ)
        End If
    End Sub
    Public Property ZzGruppeAlt() As TimeSpan
        Get
            Return _ZzGruppeAlt
        End Get
        Set(ByVal Value As TimeSpan)
            _ZzGruppeAlt = Value
        End Set
    End Property
    Public Property GruppeNrAlt() As Integer
        Get
            Return _GruppeNrALt
        End Get
        Set(ByVal Value As Integer)
            _GruppeNrALt = Value
        End Set
    End Property
    Public Property ZZNr() As String
        Get
            Return _zZNr
        End Get
        Set(ByVal Value As String)
            _zZNr = Value
        End Set
    End Property
    Public Property KmStand() As Single
        Get
            Return _kmStand
        End Get
        Set(ByVal Value As Single)
            _kmStand = Value
        End Set
    End Property
    Public Property DisplayVollst() As Boolean
        Get
            Return _DisplayVollst
        End Get
        Set(ByVal Value As Boolean)
            _DisplayVollst = Value
        End Set
    End Property
    Public Property ZZVollst() As Boolean
        Get
            Return _ZZVollst
        End Get
        Set(ByVal Value As Boolean)
            _ZZVollst = Value
        End Set
    End Property

    Public Sub New(ByVal nr As Integer, ByVal km As Single)
        ' The Integer nr is converted implicitly to the String field, so 3 becomes "3".
        _zZNr = nr
        _kmStand = km
    End Sub
End Class
