' SimSimTeam holds one team's state during a simulated race: identity, colours, flags, prize
' money, gaps, a running mean of rider positions and an alarm code merged from letters. addPrämie
' reads prize rows through DB_Daten.Prämie on the connection given to the constructor and adds the
' amount of the first row whose place range covers a position. addFirstFhrPos must start each mean
' of positions before addFhrPos adds to it.
Imports OleDb
Imports System.Data.SqlClient

Public Class SimSimTeam

#Region "Variable"
    Private conn As OleDbConnection
    ''' <summary>
    ''' One query object is reused for every addPrämie call; each call closes it with
    ''' Abschließen(True).
    ''' </summary>
    Dim dbPrämie As New DB_Daten.Prämie

#End Region

#Region "Variable laufendes Rennen"

#End Region


#Region "Daten für Prämie"


#End Region

#Region "Daten für Sieg"


#End Region

#Region "Daten für Aufgeben"
    Private _TmId As Long
    Public ReadOnly Property TeamId() As Long
        Get
            Return _TmId
        End Get
    End Property

    Private _TmAbk As String
    Public Property [TeamAbk]() As String
        Get
            Return _TmAbk
        End Get
        Set(ByVal value As String)
            _TmAbk = value
        End Set
    End Property
    Private _TmName As String
    Public Property [TeamName]() As String
        Get
            Return _TmName
        End Get
        Set(ByVal value As String)
            _TmName = value
        End Set
    End Property
    Private _TeamAktiv As Boolean
    Public Property TeamAktiv() As Boolean
        Get
            Return _TeamAktiv
        End Get
        Set(ByVal value As Boolean)
            _TeamAktiv = value
        End Set
    End Property
    Private _TeamSpr As Boolean
    Public Property TeamSpr() As Boolean
        Get
            Return _TeamSpr
        End Get
        Set(ByVal value As Boolean)
            _TeamSpr = value
        End Set
    End Property
    Private _TmStNr As String
    Public Property TStartNr() As String
        Get
            Return _TmStNr
        End Get
        Set(ByVal value As String)
            _TmStNr = value
        End Set
    End Property
    Private _TeamJForm As Single
    Public Property TeamJForm() As Single
        Get
            Return _TeamJForm
        End Get
        Set(ByVal value As Single)
            _TeamJForm = value
        End Set
    End Property
    Private _AvgGeschw As Single
    Public Property AvgGeschw() As Single
        Get
            Return _AvgGeschw
        End Get
        Set(ByVal value As Single)
            _AvgGeschw = value
        End Set
    End Property
    ''' <summary>
    ''' A blank means no alarm; the setter and setAlarmHD treat " " as the empty state.
    ''' </summary>
    Private _AlarmHD As String = " "
    Public Property AlarmHD() As String
        Get
            Return _AlarmHD
        End Get
        Set(ByVal value As String)
            ' Assigning " " clears the alarm; any other value is merged, so assigning "H" while
            ' "D" is set yields "B".
            If value = " " Then
                _AlarmHD = " "
            Else
                _AlarmHD = setAlarmHD(_AlarmHD, value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Merge rule: a blank target takes plus; "H" with "D", or "D" with "H", becomes "B"; plus "B"
    ''' always gives "B"; everything else keeps the target, so "B" plus "H" stays "B" and "H" plus
    ''' "H" stays "H".
    ''' </summary>
    Public Function setAlarmHD(ByVal ziel As String, ByVal plus As String) As String
        If ziel = " " Then
            ziel = plus
        ElseIf ziel = "H" And plus = "D" Then
            ziel = "B"
        ElseIf ziel = "D" And plus = "H" Then
            ziel = "B"
        ElseIf plus = "B" Then
            ziel = "B"
        End If
        Return ziel
    End Function


    Private _StrSeite As String
    Public Property StrSeite() As String
        Get
            Return _StrSeite
        End Get
        Set(ByVal value As String)
            _StrSeite = value
        End Set
    End Property
    Private _TmPosAnzFhr As Integer
    Public ReadOnly Property TmPosAnzFhr() As Integer
        Get
            Return _TmPosAnzFhr
        End Get
    End Property
    Private _TmPosDsKm As Single
    Public ReadOnly Property TmPosDsKm() As Single
        Get
            Return _TmPosDsKm
        End Get
    End Property
    ''' <summary>
    ''' Resets count and mean, then adds the first position.
    ''' </summary>
    Public Sub addFirstFhrPos(ByVal KmStand As Single)
        _TmPosAnzFhr = 0
        _TmPosDsKm = 0
        addFhrPos(KmStand)
    End Sub
    ''' <summary>
    ''' Incremental mean: a mean of 100 over 2 riders plus 130 gives (200 + 130) / 3 = 110.
    ''' </summary>
    Public Sub addFhrPos(ByVal KmStand As Single)
        _TmPosDsKm *= _TmPosAnzFhr
        _TmPosAnzFhr += 1
        _TmPosDsKm = (_TmPosDsKm + KmStand) / _TmPosAnzFhr

    End Sub

    ''' <summary>
    ''' Colours are kept in the order they were added; the default property makes team(i) return
    ''' Trikot(i), and an index out of range throws from ArrayList.
    ''' </summary>
    Private _Trikot As New ArrayList

    Default Public ReadOnly Property Trikot(ByVal i As Integer) As String
        Get
            Return _Trikot.Item(i)
        End Get
    End Property

    Private _Hose As New ArrayList
    Public ReadOnly Property Hose(ByVal i As Integer) As String
        Get
            Return _Hose.Item(i)
        End Get
    End Property

    Private _PlVt As Integer
    ''' <summary>
    '''Getter/Setter Platz
    ''' </summary>
    Public Property PlatzVortag() As Integer
        Get
            Return _PlVt
        End Get
        Set(ByVal value As Integer)
            _PlVt = value
        End Set
    End Property

    Private _TeamPrämie As Integer
    Public Property TeamPrämie() As Integer
        Get
            Return _TeamPrämie
        End Get
        Set(ByVal value As Integer)
            _TeamPrämie = value
        End Set
    End Property


    Private _SumPrämie As Integer
    Public Property SumPrämie() As Integer
        Get
            Return _SumPrämie
        End Get
        Set(ByVal value As Integer)
            _SumPrämie = value
        End Set
    End Property

    Private _GesZtVtg As Double
    Public Property GesZtVtgSek() As Double
        Get
            Return _GesZtVtg
        End Get
        Set(ByVal value As Double)
            _GesZtVtg = value
        End Set
    End Property

    Private _RückStSek As Single
    Public Property Rueckstand() As Single
        Get
            Return _RückStSek
        End Get
        Set(ByVal value As Single)
            _RückStSek = value
        End Set
    End Property
    Private _RückVtgSek As Single
    Public Property RueckstandVortag() As Single
        Get
            Return _RückVtgSek
        End Get
        Set(ByVal value As Single)
            _RückVtgSek = value
        End Set
    End Property

    ''' <summary>
    ''' The connection is kept for addPrämie's queries.
    ''' </summary>
    Sub New(ByVal conDB As OleDbConnection, ByVal smsim As SimSimulation, ByVal teamId As Long)

        conn = conDB
        _TmId = teamId
    End Sub
    Public Sub addTrikot(ByVal farbe As String)
        _Trikot.Add(farbe)
    End Sub
    Public Sub addHose(ByVal farbe As String)
        _Hose.Add(farbe)
    End Sub
#End Region
    ''' <summary>
    ''' Selects prize rows by vers and kat inside the given transaction, then adds the amount of the
    ''' first row whose PlatzVon..PlatzBis covers pos, at most once. With ranges 1–3 and 4–10 and
    ''' pos 5, only the second row's amount is added. The return value is the negated select result.
    ''' </summary>
    Public Function addPrämie(ByVal trans As OleDbTransaction, ByVal vers As Integer, ByVal kat As String, ByVal pos As Integer) As Boolean
        Dim ergebnis As Boolean = dbPrämie.SelPräByVNrKatSrtPkt(conn, trans, vers, kat)
        While dbPrämie.readNextPräm
            If pos >= dbPrämie.PlatzVon And pos <= dbPrämie.PlatzBis Then
                _TeamPrämie += dbPrämie.Betrag
                Exit While
            End If
        End While
        ' Runs whether or not a row matched, so the query is closed on every path that gets past
        ' the select.
        dbPrämie.Abschließen(True)
        Return Not ergebnis
    End Function
End Class
