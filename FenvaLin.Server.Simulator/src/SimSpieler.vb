' Carries one player's record together with the team it belongs to, as five independent read/write
' properties with no validation or derived values.
Imports System
Imports OleDb
Imports System.Windows.Forms


Public Class SimSpieler

    Dim conn As OleDbConnection

    ''' <summary>
    ''' Until assigned, this and TeamId read as 0 and the string properties as Nothing, so callers
    ''' cannot tell an unset id from an id of zero.
    ''' </summary>
    Public Property SpielerId() As Long
        Get
            Return _SpielerId
        End Get
        Set(ByVal Value As Long)
            _SpielerId = Value
        End Set
    End Property
    Private _SpielerId As Long

    Public Property SpName() As String
        Get
            Return _SpName
        End Get
        Set(ByVal Value As String)
            _SpName = Value
        End Set
    End Property
    Private _SpName As String

    ''' <summary>
    ''' Nothing ties TeamId to TeamAbk or TeamName, and setting one leaves the others unchanged, so
    ''' the caller must keep them consistent.
    ''' </summary>
    Public Property TeamId() As Long
        Get
            Return _TeamId
        End Get
        Set(ByVal Value As Long)
            _TeamId = Value
        End Set
    End Property
    Private _TeamId As Long

    Public Property TeamAbk() As String
        Get
            Return _TeamAbk
        End Get
        Set(ByVal Value As String)
            _TeamAbk = Value
        End Set
    End Property
    Private _TeamAbk As String

    Public Property TeamName() As String
        Get
            Return _TeamName
        End Get
        Set(ByVal Value As String)
            _TeamName = Value
        End Set
    End Property
    Private _TeamName As String

End Class
