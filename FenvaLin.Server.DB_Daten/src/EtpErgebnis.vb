''' <summary>
''' Keeps one simulated stage result (simulation, team, start number, running day, stage and total
''' time in seconds) and moves it to and from the SimEtpErgebnis table over OleDb. For reading,
''' SelAllBySimEtFoSortByZeit opens a reader that ReadNextAll steps through one row at a time,
''' copying each row into the fields, and Abschließen closes it when done. For writing, the caller
''' sets the properties first, then calls InsSimErgebnis to insert or update, or DelSimErgebnis to
''' delete, inside a caller-supplied transaction. Every method catches its own exceptions, shows
''' them in a message box and reports failure through its return value.
''' </summary>
Public Class EtpErgebnis

    Private conn As OleDb.OleDbConnection
    Private sql As String
    Private cmd As OleDb.OleDbCommand
    ''' <summary>
    ''' Shared by the selecting and reading methods: the reader stays open between
    ''' SelAllBySimEtFoSortByZeit and the ReadNextAll calls that consume it.
    ''' </summary>
    Private rst As OleDb.OleDbDataReader
    Private rstFound As Boolean

    Private _SimId As Long
    Private _TeamId As Long
    Private _StartNr As Integer
    Private _EFlfdTag As Short
    Private _EtappeId As Long
    Private _GesZeitSek As Double

    Public Property SimId() As Long
        Get
            Return _SimId
        End Get
        Set(ByVal Value As Long)
            _SimId = Value
        End Set
    End Property

    Public Property TeamId() As Long
        Get
            Return _TeamId
        End Get
        Set(ByVal Value As Long)
            _TeamId = Value
        End Set
    End Property

    Public Property StartNr() As Integer
        Get
            Return _StartNr
        End Get
        Set(ByVal Value As Integer)
            _StartNr = Value
        End Set
    End Property

    Public Property EFlfdTag() As Short
        Get
            Return _EFlfdTag
        End Get
        Set(ByVal Value As Short)
            _EFlfdTag = Value
        End Set
    End Property

    Public Property EtappeId() As Long
        Get
            Return _EtappeId
        End Get
        Set(ByVal Value As Long)
            _EtappeId = Value
        End Set
    End Property

    Public Property GesZeitSek() As Double
        Get
            Return _GesZeitSek
        End Get
        Set(ByVal Value As Double)
            _GesZeitSek = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes the reader left open by SelAllBySimEtFoSortByZeit; call it once ReadNextAll has
    ''' returned False, before the connection is used for other commands.
    ''' </summary>
    Public Sub Abschließen()

        If Not rst Is Nothing Then
            rst.Close()
        End If
        Me.Finalize()
    End Sub

    ''' <summary>
    ''' Opens a reader over one simulation day's results, fastest total time first, and returns
    ''' nothing; success only shows when ReadNextAll later returns rows.
    ''' </summary>
    Public Sub SelAllBySimEtFoSortByZeit( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal simId As Long, _
                    ByVal tag As Integer)

        conn = conDB
        Try
            sql = "SELECT * FROM SimEtpErgebnis "
            sql += "WHERE SimId = ? "
            sql += "AND EFlfdTag = ? "
            sql += "ORDER BY GesZeitSek"

            cmd = New OleDb.OleDbCommand(sql, conn)
            ' OleDb binds "?" placeholders by position, not by name, so parameters must be added
            ' in the order they appear in the SQL text.
            cmd.Parameters.Add( _
                "@simId", _
                OleDb.OleDbType.Integer) _
                .Value = simId
            cmd.Parameters.Add( _
                "@lfdTag", _
                OleDb.OleDbType.Integer) _
                .Value = tag
            ' The reader is deliberately left open for ReadNextAll; if this call fails, rst keeps
            ' whatever it held before.
            rst = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Advances the open reader by one row and copies TeamId, EtappeId, GesZeitSek and StartNr into
    ''' the fields; SimId and EFlfdTag are not touched. Returns False at the end of the rows, and
    ''' also when no reader is open, because the resulting exception is caught.
    ''' </summary>
    Public Function ReadNextAll() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _EtappeId = rst.GetInt32(rst.GetOrdinal("EtappeId"))
                _GesZeitSek = rst.GetDouble(rst.GetOrdinal("GesZeitSek"))
                ' The StartNr column is read as a 16-bit value and widened into the Integer field.
                _StartNr = rst.GetInt16(rst.GetOrdinal("StartNr"))
            Else
                ' At the end of the rows the fields are zeroed, so a caller reading past the last
                ' row sees 0 rather than the last row's values.
                _TeamId = 0
                _EtappeId = 0
                _GesZeitSek = 0.0
                _StartNr = 0
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Upserts the result held in the fields: a row matching SimId, TeamId, StartNr and EFlfdTag
    ''' gets its total time updated, otherwise a new row is inserted. Returns True when either path
    ''' completes.
    ''' </summary>
    Public Function InsSimErgebnis( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction) As Boolean

        Try
            sql = "SELECT SimId FROM SimEtpErgebnis "
            sql += "WHERE SimId = ? "
            sql += "AND TeamId = ? "
            sql += "AND StartNr = ? "
            sql += "AND EFlfdTag = ?"

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add( _
                "@simId", _
                OleDb.OleDbType.Integer) _
                .Value = _SimId
            cmd.Parameters.Add( _
                "@TTId", _
                OleDb.OleDbType.Integer) _
                .Value = _TeamId
            cmd.Parameters.Add( _
                "@StartNr", _
                OleDb.OleDbType.Integer) _
                .Value = _StartNr
            cmd.Parameters.Add( _
                "@lfdTag", _
                OleDb.OleDbType.SmallInt) _
                .Value = _EFlfdTag
            rst = cmd.ExecuteReader()

            ' One matching row is enough to pick the update path; the rows themselves are never
            ' read.
            If rst.Read Then

                ' The reader has to be closed before another command runs on the same connection.
                rst.Close()
                ' Only GesZeitSek changes on an existing row; a different EtappeId in the fields
                ' is not written.
                sql = "UPDATE SimEtpErgebnis SET "
                sql += "GesZeitSek = ? "
                sql += "WHERE SimId = ? "
                sql += "AND TeamId = ? "
                sql += "AND StartNr = ? "
                sql += "AND EFlfdTag = ?"

                cmd = New OleDb.OleDbCommand(sql, conDB, trans)
                cmd.Parameters.Add( _
                    "@GesZeit", _
                    OleDb.OleDbType.Double) _
                    .Value = _GesZeitSek
                cmd.Parameters.Add( _
                    "@simId", _
                    OleDb.OleDbType.Integer) _
                    .Value = Me.SimId
                cmd.Parameters.Add( _
                    "@TTId", _
                    OleDb.OleDbType.Integer) _
                    .Value = _TeamId
                cmd.Parameters.Add( _
                    "@StartNr", _
                    OleDb.OleDbType.Integer) _
                    .Value = _StartNr
                cmd.Parameters.Add( _
                    "@lfdTag", _
                    OleDb.OleDbType.SmallInt) _
                    .Value = _EFlfdTag
                cmd.ExecuteNonQuery()

                rst.Close()
            Else
                rst.Close()
                sql = "INSERT INTO SimEtpErgebnis "
                ' The column order here fixes the order of the six parameters added below.
                sql += "(SimId, TeamId, EFlfdTag, EtappeId, GesZeitSek, StartNr) "
                sql += "VALUES (?, ?, ?, ?, ?, ?)"

                cmd = New OleDb.OleDbCommand(sql, conDB, trans)
                cmd.Parameters.Clear()
                cmd.Parameters.Add( _
                    "@simId", _
                    OleDb.OleDbType.Integer) _
                    .Value = _SimId
                cmd.Parameters.Add( _
                    "@TTId", _
                    OleDb.OleDbType.Integer) _
                    .Value = _TeamId
                cmd.Parameters.Add( _
                    "@lfdTag", _
                    OleDb.OleDbType.SmallInt) _
                    .Value = _EFlfdTag
                cmd.Parameters.Add( _
                    "@EtpId", _
                    OleDb.OleDbType.Integer) _
                    .Value = _EtappeId
                cmd.Parameters.Add( _
                    "@GesZeit", _
                    OleDb.OleDbType.Double) _
                    .Value = _GesZeitSek
                cmd.Parameters.Add( _
                    "@StartNr", _
                    OleDb.OleDbType.Integer) _
                    .Value = _StartNr

                cmd.ExecuteNonQuery()
            End If

            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Deletes every result of the simulation from day EFlfdTag onward; for example, with EFlfdTag
    ''' = 3 the rows for days 3, 4, 5 and later are removed. SimId and EFlfdTag must be set before
    ''' the call.
    ''' </summary>
    Public Function DelSimErgebnis( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction) As Boolean

        Try
            sql = "DELETE FROM SimEtpErgebnis "
            sql += "WHERE SimId = ? "
            sql += "AND EFlfdTag >= ?"

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add( _
                "@simId", _
                OleDb.OleDbType.Integer) _
                .Value = _SimId
            cmd.Parameters.Add( _
                "@lfdTag", _
                OleDb.OleDbType.SmallInt) _
                .Value = _EFlfdTag
            cmd.ExecuteNonQuery()

            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
End Class
