''' <summary>
''' Maintains the stage sequence of a tour year in the EtFolge table, where each row links a stage
''' to a running day, an optional stage number and a start time. The private fields serve both as
''' input for inserts and updates and as output of the select methods, so a caller sets properties
''' before writing and reads them back after selecting. SelAllByJahrSortLfdTag opens a reader that
''' ReadNextAll walks row by row until Abschließen closes it. UpdEtpNrLfdTg reuses that same path to
''' collect the rows it renumbers, and DelByJahrEtpId calls it after deleting a stage to close the
''' gap. Most write methods roll back the caller's transaction when they fail.
''' </summary>
Public Class EtpFolge

    Private conn As OleDb.OleDbConnection
    Private trans As OleDb.OleDbTransaction
    Private dbBenutzer As New Benutzer
    Private sql As String
    Private cmd As OleDb.OleDbCommand
    Private rst As OleDb.OleDbDataReader
    Private rstFound As Boolean

    Private _EtpFoId As Long
    Private _Tourjahr As Integer
    Private _EtpId As Long
    Private _LfdTag As Integer
    Private _EtpNr As Integer
    Private _Startzeit As TimeSpan

    ''' <summary>
    ''' Read-only because the value only comes from the database through ReadNextAll; InsEtpFo does
    ''' not read back the generated id.
    ''' </summary>
    Public ReadOnly Property EtpFolgeId() As Long
        Get
            Return _EtpFoId
        End Get
    End Property

    Public Property TourJahr() As Integer
        Get
            Return _Tourjahr
        End Get
        Set(ByVal Value As Integer)
            _Tourjahr = Value
        End Set
    End Property

    Public Property EtappeId() As Long
        Get
            Return _EtpId
        End Get
        Set(ByVal Value As Long)
            _EtpId = Value
        End Set
    End Property

    Public Property EtappeNr() As Short
        Get
            Return CShort(_EtpNr)
        End Get
        Set(ByVal Value As Short)
            _EtpNr = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Integer but exposed as Byte, so the getter throws OverflowException when the
    ''' stored value lies outside 0 to 255, which the Integer argument of SelEtpIdTagByJahrLTag can
    ''' set.
    ''' </summary>
    Public Property LfdTag() As Byte
        Get
            Return CByte(_LfdTag)
        End Get
        Set(ByVal Value As Byte)
            _LfdTag = Value
        End Set
    End Property

    Public Property StartZeit() As TimeSpan
        Get
            Return _Startzeit
        End Get
        Set(ByVal Value As TimeSpan)
            _Startzeit = Value
        End Set
    End Property

    ''' <summary>
    ''' Passing False closes the reader but keeps the instance usable, which UpdEtpNrLfdTg relies on
    ''' to keep issuing commands after its read loop.
    ''' </summary>
    Public Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not rst Is Nothing Then
            rst.Close()
        End If
        If mitFinalize Then
            Me.Finalize()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the running day and tour year of a stage from the first matching row; the reader
    ''' stays open until Abschließen is called. Returns False and zeroes both fields when the stage
    ''' is not found.
    ''' </summary>
    Public Function SelTagJahrByEtpId( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction, _
                    ByVal etpId As Long) As Boolean
        Try
            sql = "SELECT EFTourJahr, EFlfdTag FROM EtFolge "
            sql += "WHERE EFEtappeId = ?"

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add( _
                "@EtpId", _
                OleDb.OleDbType.Integer) _
                .Value = etpId
            rst = cmd.ExecuteReader()
            rstFound = rst.Read
            If rstFound Then
                _LfdTag = rst.GetByte(rst.GetOrdinal("EFlfdTag"))
                _Tourjahr = rst.GetInt32(rst.GetOrdinal("EFTourJahr"))
            Else
                _LfdTag = 0
                _Tourjahr = 0
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try

        Return rstFound
    End Function


    ''' <summary>
    ''' Only opens the reader, ordered by running day, and returns True once it is open; the rows
    ''' are fetched with ReadNextAll.
    ''' </summary>
    Public Function SelAllByJahrSortLfdTag( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction, _
                    ByVal jahr As Integer) As Boolean

        Try
            sql = "SELECT EtpFolgeId, EFEtappeId, EFlfdTag, EFEtappeNr, EFStartZeit "
            sql += "FROM EtFolge WHERE EFTourjahr = ?"
            sql += " ORDER BY EFlfdTag"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add( _
                "@Tourjahr", _
                OleDb.OleDbType.Integer) _
                .Value = jahr
            rst = cmd.ExecuteReader
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the next row of the reader opened by SelAllByJahrSortLfdTag into the fields and
    ''' returns False at the end; the tour year field is not set here.
    ''' </summary>
    Public Function ReadNextAll() As Boolean

        Try
            rstFound = rst.Read
            If rstFound Then
                _EtpFoId = rst.GetInt32(rst.GetOrdinal("EtpFolgeId"))
                _EtpId = rst.GetInt32(rst.GetOrdinal("EFEtappeId"))
                _LfdTag = rst.GetByte(rst.GetOrdinal("EFlfdTag"))
                ' The start time column holds a date/time value; only its time of day is kept.
                _Startzeit = rst.GetDateTime(rst.GetOrdinal("EFStartZeit")).TimeOfDay
                ' A stage without a number is read as 0.
                If Not rst.IsDBNull(rst.GetOrdinal("EFEtappeNr")) Then
                    _EtpNr = rst.GetInt16(rst.GetOrdinal("EFEtappeNr"))
                Else
                    _EtpNr = 0
                End If
            Else
                _EtpFoId = 0
                _EtpId = 0
                _LfdTag = 0
                _EtpNr = 0
                ' Nothing assigned to a TimeSpan yields TimeSpan.Zero.
                _Startzeit = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Reads the stage that runs on a given day of a year, without a transaction. Year and day are
    ''' stored before the query, so they stay set even when no row matches and the other fields are
    ''' zeroed.
    ''' </summary>
    Public Function SelEtpIdTagByJahrLTag( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal jahr As Long, _
                    ByVal lfdTag As Integer) As Boolean

        conn = conDB

        _LfdTag = lfdTag
        _Tourjahr = jahr
        Try
            sql = "SELECT EFEtappeId, EFEtappeNr, EFStartZeit "
            sql += "FROM EtFolge WHERE EFTourjahr = ?"

            sql += " AND EFlfdTag = ?"

            cmd = New OleDb.OleDbCommand(sql, conn)
            cmd.Parameters.Add( _
                "@Tourjahr", _
                OleDb.OleDbType.Integer) _
                .Value = jahr
            cmd.Parameters.Add( _
                "@Tag", _
                OleDb.OleDbType.Integer) _
                .Value = lfdTag
            rst = cmd.ExecuteReader
            rstFound = rst.Read
            If rstFound Then
                _EtpId = rst.GetInt32(rst.GetOrdinal("EFEtappeId"))
                _EtpNr = rst.GetInt16(rst.GetOrdinal("EFEtappeNr"))
                _Startzeit = rst.GetDateTime(rst.GetOrdinal("EFStartZeit")).TimeOfDay
            Else
                _EtpId = 0
                _EtpNr = 0
                _Startzeit = Nothing
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Inserts one row built from the current field values. On failure it rolls back the passed
    ''' transaction, which the caller must then not commit.
    ''' </summary>
    Public Function InsEtpFo(ByVal conDB As OleDb.OleDbConnection, _
                             ByVal trans As OleDb.OleDbTransaction) As Boolean

        conn = conDB
        sql = "INSERT INTO EtFolge "
        sql += "(EFTourjahr, EFEtappeId, EFlfdTag, EFEtappeNr, EFStartZeit) "
        sql += "VALUES (?, ?, ?, ?, ?)"

        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add( _
                "@Tourjahr", _
                OleDb.OleDbType.Integer) _
                .Value = _Tourjahr

            cmd.Parameters.Add( _
                "@EtpId", _
                OleDb.OleDbType.Integer) _
                .Value = _EtpId

            cmd.Parameters.Add( _
                "@Tag", _
                OleDb.OleDbType.Integer) _
                .Value = _LfdTag

            cmd.Parameters.Add( _
                "@EtpNr", _
                OleDb.OleDbType.Integer) _
                .Value = _EtpNr

            ' The TimeSpan start time is passed as a DBTime parameter.
            cmd.Parameters.Add("@StZeit", OleDb.OleDbType.DBTime).Value = _Startzeit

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
    ''' Shifts the running day of every row of the year from lfdTag onward by plMinTg, and the stage
    ''' numbers of those rows by plMinNr. It first collects the rows through SelAllByJahrSortLfdTag
    ''' and ReadNextAll, then updates them one by one by EtpFolgeId inside the transaction.
    ''' </summary>
    Public Function UpdEtpNrLfdTg( _
                    ByVal conn As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction, _
                    ByVal jahr As Integer, _
                    ByVal lfdTag As Integer, _
                    ByVal plMinNr As Integer, _
                    ByVal plMinTg As Integer) As Boolean

        ' Both lists map a key (stage number or running day) to EtpFolgeId and stay sorted by that
        ' key; adding a duplicate key throws, so two affected rows with the same day or number
        ' make the whole call fail.
        Dim ltListKeysNr As SortedList = New SortedList()
        Dim ltListKeysTg As SortedList = New SortedList()

        Dim i As Integer
        Dim j As Integer

        Try
            If Not SelAllByJahrSortLfdTag(conn, trans, jahr) Then
                Throw New InvalidOperationException("EtFolge could not be read.")
            End If

            While ReadNextAll()
                ' Rows before the starting day are left untouched.
                If _LfdTag >= lfdTag Then
                    ltListKeysTg.Add(_LfdTag, _EtpFoId)
                    ' Stage numbers that are null arrive here as 0, so they are collected and
                    ' shifted as well.
                    If _EtpNr > -1 Then
                        ltListKeysNr.Add(_EtpNr, _EtpFoId)
                    End If
                End If
            End While

            ' The reader has to be closed before the UPDATE commands below can run on the same
            ' connection.
            Abschließen(False)

            rstFound = True

            For i = 0 To ltListKeysTg.Count - 1
                ' j starts at 0 and advances only when the current day entry's row also has a
                ' stage number, so the stage numbers are walked in their own sorted order
                ' alongside the day list.
                If ltListKeysNr.ContainsValue(ltListKeysTg.GetByIndex(i)) Then
                    sql = "UPDATE EtFolge SET EFEtappeNr = ?"
                    sql += " WHERE EtpFolgeId = ?"

                    cmd = New OleDb.OleDbCommand(sql, conn, trans)
                    cmd.Parameters.Add( _
                        "@EtpNr", _
                        OleDb.OleDbType.Integer) _
                        .Value = ltListKeysNr.GetKey(j) + plMinNr
                    cmd.Parameters.Add( _
                        "@EtpFoId", _
                        OleDb.OleDbType.Integer) _
                        .Value = ltListKeysNr.GetByIndex(j)
                    cmd.ExecuteNonQuery()

                    j += 1
                End If
                sql = "UPDATE EtFolge SET EFlfdTag = ?"
                sql += " WHERE EtpFolgeId = ?"

                cmd = New OleDb.OleDbCommand(sql, conn, trans)
                cmd.Parameters.Add( _
                    "@Tag", _
                    OleDb.OleDbType.Integer) _
                    .Value = ltListKeysTg.GetKey(i) + plMinTg
                cmd.Parameters.Add( _
                    "@EtpFoId", _
                    OleDb.OleDbType.Integer) _
                    .Value = ltListKeysTg.GetByIndex(i)
                cmd.ExecuteNonQuery()
            Next
        Catch e As Exception
            ' Any failure closes the reader and rolls back the caller's transaction before
            ' returning False.
            rstFound = False
            Abschließen(False)
            trans.Rollback()
            MsgBox(e.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Writes the current StartZeit field to every row of the given stage in the given year, so
    ''' StartZeit must be set beforehand. Rolls back the transaction on failure.
    ''' </summary>
    Public Function UpdStartZt( _
                    ByVal conn As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction, _
                    ByVal etpId As Long, _
                    ByVal jahr As Integer) As Boolean

        'Update Startzeit
        rstFound = True
        Try
            sql = "UPDATE EtFolge SET EFStartZeit = ?"
            sql += " WHERE EFEtappeId = ?"
            sql += " AND EFTourjahr = ?"

            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@StZeit", OleDb.OleDbType.DBTime).Value = _Startzeit
            cmd.Parameters.Add( _
                "@EtpId", _
                OleDb.OleDbType.Integer) _
                .Value = etpId
            cmd.Parameters.Add( _
                "@Tourjahr", _
                OleDb.OleDbType.Integer) _
                .Value = jahr
            cmd.ExecuteNonQuery()

        Catch e As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(e.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Removes a stage from a tour year and then closes the gap it leaves in the sequence. The rows
    ''' from lfdTag onward move back one day, and their stage numbers also drop by one unless
    ''' typeRuhTra is set.
    ''' </summary>
    Public Function DelByJahrEtpId( _
                    ByVal conDB As OleDb.OleDbConnection, _
                    ByVal trans As OleDb.OleDbTransaction, _
                    ByVal etpId As Long, _
                    ByVal jahr As Integer, _
                    ByVal typeRuhTra As Boolean, _
                    ByVal lfdTag As Integer) As Boolean

        Dim iAry As Integer
        Dim sql As String

        sql = "DELETE FROM EtFolge "
        sql += "WHERE EFEtappeId = ?"
        sql += " AND EFTourjahr = ?"

        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add( _
                "@EtpId", _
                OleDb.OleDbType.Integer) _
                .Value = etpId
            cmd.Parameters.Add( _
                "@Tourjahr", _
                OleDb.OleDbType.Integer) _
                .Value = jahr
            cmd.ExecuteNonQuery()
            ' typeRuhTra keeps the stage numbers unchanged (offset 0); otherwise every following
            ' number is reduced by 1.
            If typeRuhTra Then
                iAry = 0
            Else
                iAry = -1
            End If
            ' A day offset of -1 moves each later row back by one day; if renumbering fails,
            ' UpdEtpNrLfdTg has already rolled back the transaction, so the delete is undone too.
            If UpdEtpNrLfdTg(conDB, trans, jahr, lfdTag, iAry, -1) Then
                rstFound = True
            Else
                rstFound = False
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

End Class
