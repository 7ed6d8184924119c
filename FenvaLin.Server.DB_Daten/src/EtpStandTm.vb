' Maps rows of the SimStandTm table, keyed by SimId, TeamId and EFlfdTag, to a small team record.
' The record holds the stage id, total time and team premium. Reading works by opening a reader
' with a Sel method and then calling readNextAll until it returns False; writing uses the fields
' set through the properties. The methods share the sql, cmd, rst and rstFound fields, and
' failures appear as a message box plus a False result.
Imports OleDb

Public Class EtpStandTm
    Dim conn As OleDbConnection
    Dim sql As String
    Dim cmd As OleDbCommand
    Dim rst As OleDbDataReader
    Dim rstFound As Boolean

    Private _SimId As Long
    Private _TeamId As Long
    Private _EFlfdTag As Short
    Private _EtappeId As Long
    Private _GesZeitSek As Double
    Private _GesPrämieTm As Single

    Public Property SimId() As Long
        Get
            SimId = _SimId
        End Get
        Set(ByVal Value As Long)
            _SimId = Value
        End Set
    End Property

    Public Property TeamId() As Long
        Get
            TeamId = _TeamId
        End Get
        Set(ByVal Value As Long)
            _TeamId = Value
        End Set
    End Property

    Public Property EFlfdTag() As Short
        Get
            EFlfdTag = _EFlfdTag
        End Get
        Set(ByVal Value As Short)
            _EFlfdTag = Value
        End Set
    End Property

    Public Property EtappeId() As Long
        Get
            EtappeId = _EtappeId
        End Get
        Set(ByVal Value As Long)
            _EtappeId = Value
        End Set
    End Property

    Public Property GesZeitSek() As Double
        Get
            GesZeitSek = _GesZeitSek
        End Get
        Set(ByVal Value As Double)
            _GesZeitSek = Value
        End Set
    End Property

    Public Property GesPrämieTm() As Single
        Get
            GesPrämieTm = _GesPrämieTm
        End Get
        Set(ByVal Value As Single)
            _GesPrämieTm = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes any open reader. Finalize runs only when mitFinalize is True, so passing False just
    ''' closes the reader.
    ''' </summary>
    Public Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not (rst Is Nothing) Then rst.Close()
        If mitFinalize Then Me.Finalize()
    End Sub

    ''' <summary>
    ''' Opens a reader on the single team row for one simulation, day and TeamId, and leaves it in
    ''' rst for readNextAll.
    ''' </summary>
    Public Sub SelAllByKey(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                           ByVal simId As Long, ByVal teamId As Long, ByVal tag As Integer)
        Try
            sql = "SELECT * FROM SimStandTm" & _
                  " WHERE SimId = " & simId & _
                  " AND EFlfdTag = " & tag & _
                  " AND TeamId = " & teamId
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
        Catch excpt As Exception
            MsgBox(excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Selects all teams of one simulation and day ordered by GesZeitSek, so readNextAll returns
    ''' the fastest team first.
    ''' </summary>
    Public Sub SelAllBySimEtFoSortByZeit(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                                        ByVal simId As Long, ByVal tag As Integer)
        Try
            sql = "SELECT * FROM SimStandTm" & _
                  " WHERE SimId = " & simId & _
                  " AND EFlfdTag = " & tag & _
                  " ORDER BY GesZeitSek"
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
        Catch excpt As Exception
            MsgBox(excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row into the fields with no DBNull checks, so a null in any column throws
    ''' and returns False. After the last row, all six fields are reset to 0, including _EFlfdTag.
    ''' </summary>
    Public Function readNextAll() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _SimId = rst.GetInt32(rst.GetOrdinal("SimId"))
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _EFlfdTag = rst.GetByte(rst.GetOrdinal("EFlfdTag"))
                _EtappeId = rst.GetInt32(rst.GetOrdinal("EtappeId"))
                _GesZeitSek = rst.GetDouble(rst.GetOrdinal("GesZeitSek"))
                ' The database column GesPrämieTeam feeds GesPrämieTm.
                _GesPrämieTm = rst.GetFloat(rst.GetOrdinal("GesPrämieTeam"))
            Else
                _SimId = 0
                _TeamId = 0
                _EFlfdTag = 0
                _EtappeId = 0
                _GesZeitSek = 0
                _GesPrämieTm = 0
            End If
        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Deletes every team row of this simulation from day _EFlfdTag onward, for example days 3 and
    ''' later when _EFlfdTag is 3.
    ''' </summary>
    Public Function delSimStandTm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "DELETE FROM SimStandTm" & _
                  " WHERE SimId = " & _SimId & _
                  " AND EFlfdTag >= " & _EFlfdTag
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Inserts or updates the team row for the current key. An existing row gets only a new
    ''' GesZeitSek, and its EtappeId and GesPrämieTeam stay as they were. A missing row is inserted
    ''' with all six values. Both paths set True.
    ''' </summary>
    Public Function insSimStandTm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "SELECT SimId FROM SimStandTm" & _
                  " WHERE SimId = " & _SimId & _
                  " AND TeamId = " & _TeamId & _
                  " AND EFlfdTag = " & _EFlfdTag
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            ' In the update branch, the SQL is built and the reader is closed before the UPDATE
            ' command is created on the same connection.
            If rst.Read Then
                sql = "UPDATE SimStandTm SET " & _
                       "GesZeitSek = ?" & _
                " WHERE SimId = " & _SimId & _
                " AND TeamId = " & _TeamId & _
                " AND EFlfdTag = " & _EFlfdTag
                rstFound = True
                rst.Close()
                cmd = New OleDbCommand(sql, conDB, trans)
                cmd.Parameters.Add("@GesZeit", OleDbType.Double).Value = _GesZeitSek
                cmd.ExecuteNonQuery()
            Else
                rst.Close()
                ' The six ? markers are bound by position, in the order of the Add calls below.
                sql = "INSERT INTO SimStandTm" & _
                            " (SimId, TeamId, EFlfdTag, EtappeId, GesZeitSek, GesPrämieTeam)" & _
                            " VALUES (?, ?, ?, ?, ?, ?)"
                cmd = New OleDbCommand(sql, conDB, trans)
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@simId", OleDbType.Integer).Value = _SimId
                cmd.Parameters.Add("@TeamId", OleDbType.Integer).Value = _TeamId
                cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = _EFlfdTag
                cmd.Parameters.Add("@EtpId", OleDbType.Integer).Value = _EtappeId
                cmd.Parameters.Add("@GesZeit", OleDbType.Double).Value = _GesZeitSek
                cmd.Parameters.Add("@GesPräm", OleDbType.Single).Value = _GesPrämieTm
                cmd.ExecuteNonQuery()
                rstFound = True
            End If
        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

End Class
