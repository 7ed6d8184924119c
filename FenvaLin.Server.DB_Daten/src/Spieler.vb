' Reads and writes rows of the Spieler table over an OleDb connection passed in by the caller, and
' keeps the last result in private fields exposed as properties. The single-row lookups run a
' parameterised query, copy the first row into those fields and return whether a row existed.
' SelSplrBySimId instead opens a reader that readNextSpl then steps through row by row, and
' Abschließen closes it. The write methods run inside the caller's transaction and roll it back
' themselves on failure. Errors are caught and shown in a message box rather than rethrown.
Imports OleDb
Public Class Spieler

    Private conn As New OleDb.OleDbConnection
    Private sql As String
    Private cmd As OleDb.OleDbCommand
    ''' <summary>
    ''' Public, so callers can also read the reader left open by SelSplrBySimId, SelByTmIdSimId or
    ''' SelSpIdByBenIdSimId directly.
    ''' </summary>
    Public rst As OleDb.OleDbDataReader
    ''' <summary>
    ''' Shared result flag: each method overwrites it with its own success or found state and
    ''' returns it.
    ''' </summary>
    Private rstFound As Boolean

    Private _SpielerId As Long
    Private _BenId As Long
    Private _TeamId As Long
    Private _SpName As String
    Private _TeamName As String
    Private _Kurzform As String

    Public Property SpielerId() As Long
        Get
            Return _SpielerId
        End Get
        Set(ByVal value As Long)
            _SpielerId = value
        End Set
    End Property
    Public Property BenId() As Long
        Get
            Return _BenId
        End Get
        Set(ByVal value As Long)

        End Set
    End Property
    Public ReadOnly Property SpName() As String
        Get
            Return _SpName
        End Get
    End Property

    Public Property TeamId() As Long
        Get
            Return _TeamId
        End Get
        Set(ByVal value As Long)
            _TeamId = value
        End Set
    End Property
    Public ReadOnly Property TeamName() As String
        Get
            Return _TeamName
        End Get
    End Property
    Public ReadOnly Property Kurzform() As String
        Get
            Return _Kurzform
        End Get
    End Property

    ''' <summary>
    ''' Closes any reader still open on this object. The open-reader lookups need this before the
    ''' same connection can run another command.
    ''' </summary>
    Public Sub Abschließen()
        If Not rst Is Nothing Then
            rst.Close()
        End If
        Me.Finalize()
    End Sub

    ''' <summary>
    ''' Looks up the user name for a player by joining Spieler to Benutzer. It stores the name in
    ''' SpName, or Nothing when no row matches, and returns whether a row was found.
    ''' </summary>
    Public Function SelBenNameBySplrId(ByVal conDB As OleDbConnection, _
                                           ByVal spielerId As Long) As Boolean
        conn = conDB
        Try
            sql = "SELECT Benutzer.Name FROM Spieler INNER JOIN Benutzer " & _
                        "ON Spieler.BenutzerId = Benutzer.BenutzerId " & _
                        "WHERE SpielerId = ?"
            cmd = New OleDbCommand(sql, conn)
            ' OleDb binds parameters by position, not by name, so this single value fills the one
            ' placeholder. The Long id is sent as a 32-bit Integer.
            cmd.Parameters.Add("@spielerId", OleDbType.Integer).Value = spielerId
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            If rstFound Then
                _SpName = rst.GetString(rst.GetOrdinal("Name"))
            Else
                _SpName = Nothing
            End If
            rst.Close()
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Stores the player's TeamId, or 0 when the player row does not exist. A later updTeamId call
    ''' writes this same field back.
    ''' </summary>
    Public Function SelTeamIdBySpId(ByVal conDB As OleDbConnection, _
                                    ByVal spielerId As Long) As Boolean
        conn = conDB
        Try
            sql = "SELECT TeamId " & _
                  "FROM Spieler " & _
                  "WHERE SpielerId = ?"
            cmd = New OleDbCommand(sql, conn)
            cmd.Parameters.Add("@spielerId", OleDbType.Integer).Value = spielerId
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            If rstFound Then
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
            Else
                _TeamId = 0
            End If
            rst.Close()
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Fills TeamName and Kurzform for the player's team within one simulation, and sets both to
    ''' Nothing when nothing matches.
    ''' </summary>
    Public Function SelTeamNamenBySpIdSimId(ByVal conDB As OleDbConnection, _
                                             ByVal spielerId As Long, _
                                             ByVal simId As Long) As Boolean
        conn = conDB
        Try
            sql = "SELECT Team.TeamName, Team.Kurzform " & _
                  "FROM Spieler INNER JOIN Team " & _
                  "ON Spieler.TeamId = Team.TeamId " & _
                  "WHERE SimId = ? AND SpielerId = ?"
            cmd = New OleDbCommand(sql, conn)
            ' The parameters are added in the order of the placeholders (SimId first, then
            ' SpielerId), because OleDb matches them by position.
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
            cmd.Parameters.Add("@spielerId", OleDbType.Integer).Value = spielerId
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            If rstFound Then
                _TeamName = rst.GetString(rst.GetOrdinal("TeamName"))
                _Kurzform = rst.GetString(rst.GetOrdinal("Kurzform"))
            Else
                _TeamName = Nothing
                _Kurzform = Nothing
            End If
            rst.Close()
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Finds a player of the given team in the given simulation and keeps only the first matching
    ''' row's SpielerId, or 0 when none exists.
    ''' </summary>
    Public Function SelByTmIdSimId(ByVal conDB As OleDbConnection, _
                                        ByVal trans As OleDbTransaction, _
                                        ByVal teamId As Long, _
                                        ByVal simId As Long) As Boolean
        conn = conDB
        Try
            sql = "SELECT SpielerId " & _
                  "FROM Spieler " & _
                  "WHERE SimId = ? AND " & _
                  "TeamId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
            cmd.Parameters.Add("@teamId", OleDbType.Integer).Value = teamId
            ' Unlike the lookups above, the reader is not closed here. Abschließen must close it
            ' before this connection and transaction run another command.
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            If rstFound Then
                _SpielerId = rst.GetInt32(rst.GetOrdinal("SpielerId"))
            Else
                _SpielerId = 0
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Resolves the SpielerId a user has in a simulation, or 0 when that user has no player there.
    ''' The reader also stays open here until Abschließen.
    ''' </summary>
    Public Function SelSpIdByBenIdSimId(ByVal conDB As OleDbConnection, _
                                           ByVal simId As Long, _
                                           ByVal benId As Long) As Boolean
        conn = conDB
        Try
            sql = "SELECT SpielerId " & _
                  "FROM Spieler " & _
                  "WHERE SimId = ? AND " & _
                  "BenutzerId = ?"
            cmd = New OleDbCommand(sql, conn)
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
            cmd.Parameters.Add("@benId", OleDbType.Integer).Value = benId
            rst = cmd.ExecuteReader
            rstFound = rst.Read()
            If rstFound Then
                _SpielerId = rst.GetInt32(rst.GetOrdinal("SpielerId"))
            Else
                _SpielerId = 0
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Opens a reader over all players of a simulation with their user names, sorted by name. No
    ''' row is read yet; each readNextSpl call advances to the next one.
    ''' </summary>
    Public Sub SelSplrBySimId(ByVal conDB As OleDbConnection, _
                                  ByVal trans As OleDbTransaction, _
                                  ByVal simId As Long)
        conn = conDB
        Try
            sql = "SELECT Spieler.SpielerId, Spieler.BenutzerId, Benutzer.Name " & _
                  "FROM Spieler INNER JOIN Benutzer ON Spieler.BenutzerId = Benutzer.BenutzerId " & _
                  "WHERE SimId = ? " & _
                  "ORDER BY Benutzer.Name "
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the next row from the reader opened by SelSplrBySimId into SpielerId, BenId and
    ''' SpName. After the last row it clears those fields and returns False, so a Do While
    ''' readNextSpl loop ends cleanly.
    ''' </summary>
    Public Function readNextSpl() As Boolean
        Try
            rstFound = rst.Read()
            If rstFound Then
                _SpielerId = rst.GetInt32(rst.GetOrdinal("SpielerId"))
                _BenId = rst.GetInt32(rst.GetOrdinal("BenutzerId"))
                _SpName = rst.GetString(rst.GetOrdinal("Name"))
            Else
                _SpielerId = 0
                _BenId = 0
                _SpName = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Adds a player for a user in a simulation. Only BenutzerId and SimId are supplied, so TeamId
    ''' is left to the table.
    ''' </summary>
    Public Function insSplr(ByVal conDB As OleDbConnection, _
                               ByVal trans As OleDbTransaction, _
                               ByVal simId As Long, _
                               ByVal benId As Long) As Boolean
        conn = conDB
        sql = "INSERT INTO Spieler (BenutzerId, SimId) " & _
              "VALUES (?, ?)"
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@benId", OleDbType.Integer).Value = benId
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            ' After this rollback the transaction is finished, so a caller that gets False must
            ' not commit it or use it again.
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Writes the TeamId field onto the row of the SpielerId field. Both must be set first, through
    ''' the properties or a lookup, because neither is a parameter.
    ''' </summary>
    Public Function updTeamId(ByVal conDB As OleDbConnection, _
                                  ByVal trans As OleDbTransaction) As Boolean
        conn = conDB
        sql = "UPDATE Spieler " & _
              "SET TeamId = ? " & _
              "WHERE SpielerId = ?"
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@teamId", OleDbType.Integer).Value = _TeamId
            cmd.Parameters.Add("@spielerId", OleDbType.Integer).Value = _SpielerId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Sets the current SpielerId's team to 0, the same value the lookups store when no team is
    ''' found.
    ''' </summary>
    Public Function delTeamId(ByVal conDB As OleDbConnection, _
                                  ByVal trans As OleDbTransaction) As Boolean
        conn = conDB
        sql = "UPDATE Spieler " & _
              "SET TeamId = " & 0 & " " & _
              "WHERE SpielerId = ?"
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@spielerId", OleDbType.Integer).Value = _SpielerId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Deletes the player with the given id. Like the other writes, it rolls back the caller's
    ''' transaction when it fails.
    ''' </summary>
    Public Function delSplr(ByVal conDB As OleDbConnection, _
                            ByVal trans As OleDbTransaction, _
                            ByVal splrId As Long) As Boolean
        conn = conDB
        sql = "DELETE FROM Spieler " & _
              "WHERE SpielerId = ?"
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@splrId", OleDbType.Integer).Value = splrId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
End Class
