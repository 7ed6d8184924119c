' Loads, lists, inserts, updates and deletes rows of the OleDb table Team, mirroring one row in
' private fields exposed as properties. Lookups by TeamId or by year plus start number read the
' first matching row straight into the fields, while SelAllByJahr, SelNamenByNamSortNam and
' SelJahreSortJahr leave a reader open in rst for the ReadNext methods to walk row by row.
' Command, reader and found flag are instance state shared by all calls, so one instance drives
' one open reader at a time, and that reader must be closed with Abschließen or by reading past
' the last row. insAll and updAll write the fields back, and delTeam removes the team's
' TourTeilnehmer rows through dbTT before the team row. Errors are shown in a message box and
' reported as a False return rather than thrown.
#Region "Imports"
Imports OleDb

#End Region

Public Class Team
#Region "Declarations"
    ''' <summary>
    ''' Holds the connection last passed to a method that assigns it; the trans-taking list methods
    ''' and the write methods use their own parameter instead.
    ''' </summary>
    Private conn As New OleDbConnection
    ''' <summary>
    ''' Helper instance used only by delTeam to list and delete the team's TourTeilnehmer rows.
    ''' </summary>
    Private dbTT As New TourTeilnehmer
    Private sql As String
    Private cmd As OleDbCommand
    ''' <summary>
    ''' Shared between the Sel methods that open it and the ReadNext methods and Abschließen that
    ''' read and close it; a new Sel call overwrites it without closing the previous reader.
    ''' </summary>
    Private rst As OleDbDataReader
    ''' <summary>
    ''' Result of the most recent read or write, returned by every Boolean method.
    ''' </summary>
    Private rstFound As Boolean
    Private _TeamId As Long
    Private _TJahr As Integer
    Private _TeamAbk As String
    Private _TeamName As String
    Private _TStartNr As Integer
    Private _TNation As String
    ''' <summary>
    ''' Filled by SelAllByTmId with exactly four entries (Farbe1 to Farbe4); insAll and updAll read
    ''' indexes 0 to 3.
    ''' </summary>
    Private _Trikot As New ArrayList
    ''' <summary>
    ''' Two entries (Hose1, Hose2) after SelAllByTmId.
    ''' </summary>
    Private _Hose As New ArrayList
    Private _TrikotBild As String
    ''' <summary>
    ''' Two entries (Sponsor1, Sponsor2) after SelAllByTmId.
    ''' </summary>
    Private _Sponsor As New ArrayList
    Private _UCI As String
    Private _Strategie As Integer
    Private _Status As String
    Private _PlTeam As Integer

#End Region

#Region "Properties"
    Public Property TeamId() As Long
        Get
            Return _TeamId
        End Get
        Set(ByVal Value As Long)
            _TeamId = Value
        End Set
    End Property
    Public Property TourJahr() As Integer
        Get
            Return _TJahr
        End Get
        Set(ByVal Value As Integer)
            _TJahr = Value
        End Set
    End Property
    Public Property TeamAbk() As String
        Get
            Return _TeamAbk
        End Get
        Set(ByVal Value As String)
            _TeamAbk = Value
        End Set
    End Property
    Public Property TeamName() As String
        Get
            Return _TeamName
        End Get
        Set(ByVal Value As String)
            _TeamName = Value
        End Set
    End Property
    Public Property TStartNr() As Integer
        Get
            Return _TStartNr
        End Get
        Set(ByVal Value As Integer)
            _TStartNr = Value
        End Set
    End Property
    Public Property Nation() As String
        Get
            Return _TNation
        End Get
        Set(ByVal Value As String)
            _TNation = Value
        End Set
    End Property
    Public Property TrikotBild() As String
        Get
            Return _TrikotBild
        End Get
        Set(ByVal Value As String)
            _TrikotBild = Value
        End Set
    End Property
    ''' <summary>
    ''' As the default property, team(0) returns the same value as team.Trikot(0); an index beyond
    ''' the entries loaded so far throws ArgumentOutOfRangeException from the ArrayList.
    ''' </summary>
    Default Public Property Trikot(ByVal i As Integer) As String
        Get
            Return _Trikot(i)
        End Get
        Set(ByVal Value As String)
            _Trikot(i) = Value
        End Set
    End Property
    Public Property Hose(ByVal i As Integer) As String
        Get
            Return _Hose(i)
        End Get
        Set(ByVal Value As String)
            _Hose(i) = Value
        End Set
    End Property
    Public Property Sponsor(ByVal i As Integer) As String
        Get
            Return _Sponsor(i)
        End Get
        Set(ByVal Value As String)
            _Sponsor(i) = Value
        End Set
    End Property
    Public Property UCI() As String
        Get
            Return _UCI
        End Get
        Set(ByVal Value As String)
            _UCI = Value
        End Set
    End Property
    Public Property Strategie() As Integer
        Get
            Return _Strategie
        End Get
        Set(ByVal Value As Integer)
            _Strategie = Value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal Value As String)
            _Status = Value
        End Set
    End Property
    Public Property PlatzTeam() As Integer
        Get
            Return _PlTeam
        End Get
        Set(ByVal Value As Integer)
            _PlTeam = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Needed after SelAllByTmId and SelNamenByTmId, which leave their reader open, and after
    ''' stopping a ReadNext loop early; with mitFinalize True it also calls Finalize.
    ''' </summary>
    Public Sub Abschließen(Optional ByVal mitFinalize As Boolean = False)
        If Not (rst Is Nothing) Then
            rst.Close()
        End If
        If mitFinalize Then
            Finalize()
        End If
    End Sub
    ''' <summary>
    ''' Reads the first row for teamId into every field and returns True, or resets the scalar
    ''' fields and returns False. The reader stays open afterwards, so call Abschließen before the
    ''' next command on the same connection.
    ''' </summary>
    Public Function SelAllByTmId(ByVal conDB As OleDbConnection, ByVal teamId As Long) As Boolean
        conn = conDB
        Try
            ' select all values
            sql = "SELECT * FROM Team " & _
                   "WHERE TeamId = " & teamId
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            ' The lists are cleared before the found check, so after a miss they are empty and
            ' insAll or updAll would fail on index 0.
            _Trikot.Clear()
            _Hose.Clear()
            _Sponsor.Clear()
            ' if found, set  values
            If rstFound Then
                _TeamId = teamId
                ' GetInt16 needs a 16-bit column; another type throws InvalidCastException, which
                ' the catch turns into a False return.
                _TJahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                ' Kurzform, TeamName, Herkunft, UCI and Status are read without an IsDBNull check,
                ' so a NULL in any of them throws and ends in the catch with the fields partly
                ' filled.
                _TeamAbk = rst.GetString(rst.GetOrdinal("Kurzform"))
                _TeamName = rst.GetString(rst.GetOrdinal("TeamName"))
                _TStartNr = rst.GetInt16(rst.GetOrdinal("TStartNr"))
                _TNation = rst.GetString(rst.GetOrdinal("Herkunft"))
                ' Nullable colour, Hose, Sponsor and picture columns become empty strings, which
                ' keeps every list at its fixed length whatever the row holds.
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe1")) Then
                    _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe1")))
                Else
                    _Trikot.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe2")) Then
                    _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe2")))
                Else
                    _Trikot.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe3")) Then
                    _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe3")))
                Else
                    _Trikot.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe4")) Then
                    _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe4")))
                Else
                    _Trikot.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Hose1")) Then
                    _Hose.Add(rst.GetString(rst.GetOrdinal("Hose1")))
                Else
                    _Hose.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Hose2")) Then
                    _Hose.Add(rst.GetString(rst.GetOrdinal("Hose2")))
                Else
                    _Hose.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("TrikotBild")) Then
                    _TrikotBild = rst.GetString(rst.GetOrdinal("TrikotBild"))
                Else
                    _TrikotBild = ""
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Sponsor1")) Then
                    _Sponsor.Add(rst.GetString(rst.GetOrdinal("Sponsor1")))
                Else
                    _Sponsor.Add("")
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("Sponsor2")) Then
                    _Sponsor.Add(rst.GetString(rst.GetOrdinal("Sponsor2")))
                Else
                    _Sponsor.Add("")
                End If
                _UCI = rst.GetString(rst.GetOrdinal("UCI"))
                If Not rst.IsDBNull(rst.GetOrdinal("Strategie")) Then
                    _Strategie = rst.GetInt16(rst.GetOrdinal("Strategie"))
                Else
                    _Strategie = 0
                End If
                ' GetByte limits PlatzTeam to 0 to 255.
                _PlTeam = rst.GetByte(rst.GetOrdinal("PlatzTeam"))
                _Status = rst.GetString(rst.GetOrdinal("Status"))
            Else
                ' _UCI and _TrikotBild are not reset here and keep values from an earlier call.
                _TeamId = 0
                _TJahr = 0
                _TeamAbk = Nothing
                _TeamName = Nothing
                _TStartNr = 0
                _TNation = Nothing
                _Strategie = 0
                _PlTeam = 0
                _Status = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Loads only TeamName and Kurzform; the reader stays open like in SelAllByTmId, and TeamId in
    ''' the fields is not changed.
    ''' </summary>
    Public Function SelNamenByTmId(ByVal conDB As OleDbConnection, ByVal teamId As Long) As Boolean
        conn = conDB
        Try
            ' select all values
            sql = "SELECT TeamName, " & _
                   "Kurzform " & _
                   "FROM Team " & _
                   "WHERE TeamId = " & teamId
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            ' if found, set  values
            If rstFound Then
                _TeamAbk = rst.GetString(rst.GetOrdinal("Kurzform"))
                _TeamName = rst.GetString(rst.GetOrdinal("TeamName"))
            Else
                _TeamAbk = Nothing
                _TeamName = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Opens a reader over all teams of one year within trans without reading a row; step through
    ''' it with ReadNextTmId, which closes it after the last row.
    ''' </summary>
    Public Sub SelAllByJahr(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                ByVal jahr As Int16)
        conn = conDB
        Try
            sql = "SELECT * FROM Team " & _
                  "WHERE TourJahr = " & jahr
            cmd = New OleDbCommand(sql, conn, trans)
            rst = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the TeamId of the team with a given start number in a year and closes its reader
    ''' itself; if several rows match, only the first one read is used.
    ''' </summary>
    Public Function SelTmIdByJahrStNr(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                ByVal jahr As Int16, ByVal tmStNr As Integer) As Boolean
        conn = conDB
        Try
            sql = "SELECT TeamId FROM Team " & _
                  "WHERE TourJahr = " & jahr & _
                  " AND TStartNr = " & tmStNr
            cmd = New OleDbCommand(sql, conn, trans)
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            If rstFound Then
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
            Else
                _TeamId = 0
            End If
            ' Closing here frees the connection for the caller's next command; after an exception
            ' this close is skipped.
            rst.Close()
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Lists teams whose name begins with tName, ordered by name then year; read the rows with
    ''' ReadNextNamen.
    ''' </summary>
    Public Sub SelNamenByNamSortNam(ByVal conn As OleDbConnection, _
        ByVal trans As OleDbTransaction, ByVal tName As String)
        Try
            ' all values
            sql = "SELECT TeamId, " & _
                  "Tourjahr, " & _
                   "TeamName, " & _
                   "Kurzform, " & _
                   "Status, " & _
                   "Herkunft, " & _
                   "TStartNr " & _
                   "FROM Team" & _
                   " WHERE TeamName LIKE ?" & _
                   " ORDER BY TeamName, Tourjahr"
            cmd = New OleDbCommand(sql, conn, trans)
            ' OleDb binds the ? marker by position, not by the name @name. tName "Te" becomes
            ' "Te%" and matches any name starting with Te; an empty tName becomes "%" and matches
            ' every non-NULL name.
            cmd.Parameters.Add("@name", OleDbType.VarChar).Value = tName & "%"
            rst = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lists TourJahr and Status of every team, one row per team, so a year appears once for each
    ''' of its teams; read with ReadNextJahr.
    ''' </summary>
    Public Sub SelJahreSortJahr(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction)
        Try
            sql = "SELECT Tourjahr, Status FROM Team ORDER BY Tourjahr"
            cmd = New OleDbCommand(sql, conn, trans)
            rst = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Needs a reader whose query includes TeamId, as SelAllByJahr provides; on the row past the
    ''' last it sets TeamId to 0 and closes the reader.
    ''' </summary>
    Public Function ReadNextTmId() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
            Else
                _TeamId = 0
                rst.Close()
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Fits the reader from SelJahreSortJahr; after the last row it resets TourJahr and Status and
    ''' closes the reader.
    ''' </summary>
    Public Function ReadNextJahr() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _TJahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                _Status = rst.GetString(rst.GetOrdinal("Status"))
            Else
                _TJahr = 0
                _Status = Nothing
                rst.Close()
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Fits the reader from SelNamenByNamSortNam. Unlike the other ReadNext methods it does not
    ''' close the reader after the last row, so the caller closes it with Abschließen.
    ''' </summary>
    Public Function ReadNextNamen() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _TeamAbk = rst.GetString(rst.GetOrdinal("Kurzform"))
                _TeamName = rst.GetString(rst.GetOrdinal("TeamName"))
                _TJahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                _Status = rst.GetString(rst.GetOrdinal("Status"))
                _TNation = rst.GetString(rst.GetOrdinal("Herkunft"))
                _TStartNr = rst.GetInt16(rst.GetOrdinal("TStartNr"))
            Else
                _TeamId = 0
                _TeamAbk = Nothing
                _TeamName = Nothing
                _TJahr = 0
                _Status = Nothing
                _TNation = Nothing
                _TStartNr = 0
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Inserts a new row from the fields; TeamId, Strategie, Status and PlatzTeam are not written,
    ''' and TeamId in the fields is not updated from the insert. The Trikot, Hose and Sponsor lists
    ''' must already hold four, two and two entries, or the index access throws and the method
    ''' returns False.
    ''' </summary>
    Public Function insAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO Team (Tourjahr, " & _
                  "TeamName, " & _
                  "Kurzform, " & _
                  "TStartNr, " & _
                  "UCI, " & _
                  "Herkunft, " & _
                  "Farbe1, " & _
                  "Farbe2, " & _
                  "Farbe3, " & _
                  "Farbe4, " & _
                  "Hose1, " & _
                  "Hose2, " & _
                  "Sponsor1, " & _
                  "Sponsor2, " & _
                  "TrikotBild) VALUES " & _
                  "(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            ' Parameters are matched to the ? markers purely by order, so this sequence must stay
            ' identical to the column list above.
            cmd.Parameters.Add("@jahr", OleDbType.SmallInt).Value = _TJahr
            cmd.Parameters.Add("@name", OleDbType.Char).Value = _TeamName
            cmd.Parameters.Add("@kurz", OleDbType.Char).Value = _TeamAbk
            cmd.Parameters.Add("@stnr", OleDbType.SmallInt).Value = _TStartNr
            cmd.Parameters.Add("@uci", OleDbType.Char).Value = _UCI
            cmd.Parameters.Add("@nat", OleDbType.Char).Value = _TNation
            cmd.Parameters.Add("@f1", OleDbType.Char).Value = _Trikot(0)
            cmd.Parameters.Add("@f2", OleDbType.Char).Value = _Trikot(1)
            cmd.Parameters.Add("@f3", OleDbType.Char).Value = _Trikot(2)
            cmd.Parameters.Add("@f4", OleDbType.Char).Value = _Trikot(3)
            cmd.Parameters.Add("@h1", OleDbType.Char).Value = _Hose(0)
            cmd.Parameters.Add("@h2", OleDbType.Char).Value = _Hose(1)
            cmd.Parameters.Add("@sp1", OleDbType.Char).Value = _Sponsor(0)
            cmd.Parameters.Add("@sp2", OleDbType.Char).Value = _Sponsor(1)
            cmd.Parameters.Add("@datei", OleDbType.Char).Value = _TrikotBild
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Overwrites the row with _TeamId from the same fields insAll writes. It returns True whenever
    ''' the statement runs, also when no row has that TeamId, since the affected-row count is not
    ''' checked.
    ''' </summary>
    Public Function updAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        sql = "UPDATE Team " & _
              "SET Tourjahr = ?, " & _
              "TeamName = ?, " & _
              "Kurzform = ?, " & _
              "TStartNr = ?, " & _
              "UCI = ?, " & _
              "Herkunft = ?, " & _
              "Farbe1 = ?, " & _
              "Farbe2 = ?, " & _
              "Farbe3 = ?, " & _
              "Farbe4 = ?, " & _
              "Hose1 = ?, " & _
              "Hose2 = ?, " & _
              "Sponsor1 = ?, " & _
              "Sponsor2 = ?, " & _
              "TrikotBild = ? " & _
              "WHERE TeamId = ?"
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add("@jahr", OleDbType.SmallInt).Value = _TJahr
            cmd.Parameters.Add("@name", OleDbType.Char).Value = _TeamName
            cmd.Parameters.Add("@kurz", OleDbType.Char).Value = _TeamAbk
            cmd.Parameters.Add("@stnr", OleDbType.SmallInt).Value = _TStartNr
            cmd.Parameters.Add("@uci", OleDbType.Char).Value = _UCI
            cmd.Parameters.Add("@nat", OleDbType.Char).Value = _TNation
            cmd.Parameters.Add("@f1", OleDbType.Char).Value = _Trikot(0)
            cmd.Parameters.Add("@f2", OleDbType.Char).Value = _Trikot(1)
            cmd.Parameters.Add("@f3", OleDbType.Char).Value = _Trikot(2)
            cmd.Parameters.Add("@f4", OleDbType.Char).Value = _Trikot(3)
            cmd.Parameters.Add("@h1", OleDbType.Char).Value = _Hose(0)
            cmd.Parameters.Add("@h2", OleDbType.Char).Value = _Hose(1)
            cmd.Parameters.Add("@sp1", OleDbType.Char).Value = _Sponsor(0)
            cmd.Parameters.Add("@sp2", OleDbType.Char).Value = _Sponsor(1)
            cmd.Parameters.Add("@datei", OleDbType.Char).Value = _TrikotBild
            ' The id is added last because WHERE TeamId = ? is the sixteenth marker.
            cmd.Parameters.Add("@id", OleDbType.Integer).Value = _TeamId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Writes only Status for _TeamId; like updAll it returns True even when no row matched.
    ''' </summary>
    Public Function updStatus(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        sql = "UPDATE Team " & _
              "SET Status = ? " & _
              "WHERE TeamId = ?"
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add("@status", OleDbType.Char).Value = _Status
            cmd.Parameters.Add("@id", OleDbType.Integer).Value = _TeamId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Deletes the team with _TeamId and the TourTeilnehmer rows found for it, all inside trans. On
    ''' any error the catch rolls back trans itself, so after a False return the caller's
    ''' transaction is already ended.
    ''' </summary>
    Public Function delTeam(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        ' Ids are collected first so the dbTT reader can be closed before delTT runs commands on
        ' the same connection, which an OleDb connection with an open reader refuses.
        Dim ttList As New SortedList
        Dim i As Integer
        conn = conDB
        ' delete the team's TT first 
        Try
            ' get the TN's
            dbTT.SelAllByTmIdSortStNr(conn, trans, _TeamId)
            Do While dbTT.readNextAll = True
                ' SortedList.Add throws on a repeated TTId, which leads to the rollback below; the
                ' deletes then run in ascending TTId order.
                ttList.Add(dbTT.TTId, dbTT.TTId)
            Loop
            dbTT.Abschließen(False)
            For i = 0 To ttList.Count - 1
                dbTT.TTId = ttList.GetKey(i)
                dbTT.delTT(conn, trans)
            Next
            ' delete the team
            sql = "DELETE FROM Team " & _
                  "WHERE TeamID = " & _TeamId
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return rstFound
    End Function
#End Region
End Class
