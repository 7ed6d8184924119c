' SimPanne records one incident of a rider: a display name cut to a maximum length, the time, the
' position and the running gap taken from SimStand, plus a time loss worked out in Init. In time
' trials the loss grows with speed and is capped at 30 seconds. Otherwise it grows with the team's
' vehicle order, found from the start number, and is capped at 120 seconds.
Option Strict Off
Option Explicit On

Public Class SimPanne

    Private smsim As SimSimulation
    Private smFunk As New SmFunktionen

    Private _StNrName As String
    Public ReadOnly Property StNrName() As String
        Get
            Return _StNrName
        End Get
    End Property

    ''' <summary>
    ''' Nothing on a TimeSpan is TimeSpan.Zero.
    ''' </summary>
    Private _Zeitpunkt As TimeSpan = Nothing
    Public ReadOnly Property Zeitpunkt() As TimeSpan
        Get
            Return _Zeitpunkt
        End Get
    End Property

    Private _Grp As Integer
    Public Property Gruppe() As Integer
        Get
            Return _Grp
        End Get
        Set(ByVal value As Integer)
            _Grp = value
        End Set
    End Property


    Private _EtpEnde As Boolean
    Public ReadOnly Property EtpEnde() As Boolean
        Get
            Return _EtpEnde
        End Get
    End Property

    Private _Pos As Integer
    Public ReadOnly Property Position() As Integer
        Get
            Return _Pos
        End Get
    End Property

    Private _Rückstand As TimeSpan
    Public ReadOnly Property Rückstand() As TimeSpan
        Get
            Return _Rückstand
        End Get
    End Property

    Private _Zeitverlust As TimeSpan
    Public ReadOnly Property Zeitverlust() As TimeSpan
        Get
            Return _Zeitverlust
        End Get
    End Property


    ''' <summary>
    ''' smsim must be set before Init runs, because Init reads EtpTypZf and TmFzgFolge from it.
    ''' </summary>
    Sub New(ByVal simsim As SimSimulation, ByVal maxLenDisplay As Integer, ByVal smStand As SimStand, ByVal stnrName As String, ByVal zeit As TimeSpan, ByVal pos As Integer)
        smsim = simsim
        If stnrName.Length > maxLenDisplay Then
            _StNrName = smFunk.VornameKürzen(stnrName, maxLenDisplay)
        Else
            _StNrName = stnrName
        End If
        _Zeitpunkt = zeit

        _Pos = pos
        _Rückstand = smStand.RückstandLfd

        Init(smStand)
    End Sub

    Sub Init(ByVal smStand As SimStand)

        Dim schnVerlust As Single
        Dim minZeitVerlust As Integer

        Dim stNr3 As String
        Dim tmFolge As Integer

        If smsim.EtpTypZf Then
            schnVerlust = (smStand.Geschwindigkeit / 50.0F) * 0.1
            minZeitVerlust = 30

        Else
            stNr3 = smFunk.FührNull(3, smStand.StartNr)
            ' The first two characters of the FührNull(3, StartNr) string are the key into
            ' TmFzgFolge; adding 1 makes the first in order count as well.
            tmFolge = smsim.TmFzgFolge(stNr3.Substring(0, 2)) + 1
            schnVerlust = tmFolge * 0.1
            ' vereinfachtes Zufällige Panne, konnte noch verteilen
            minZeitVerlust = 120
        End If

        ' Seconds are converted to TimeSpan ticks (10,000,000 per second). Only the upper cap is
        ' enforced: min(cap, NormVerteil(0.6) × schnVerlust + 10).
        _Zeitverlust = New TimeSpan(CLng(smFunk.MinWert(minZeitVerlust, (smFunk.NormVerteil(0.6F) * schnVerlust) + 10) * 10000000))
        ' Nothing on an Integer sets 0.
        _Grp = Nothing


    End Sub

End Class
