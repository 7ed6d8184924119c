' Handles rows of the StrAbschnitt table, each a section of an Etappe abschnitt with a start and
' end point, length, kilometre position and surface data, mirrored in private fields. The select
' methods open a reader on the caller's connection and transaction, ReadNextAll copies one row at
' a time into the fields, and Abschließen closes the reader before the next command. insStrAb
' writes the current field values as a new row. ctrlDelByEAId uses these pieces together to delete
' every section of one Etappe abschnitt, then any points no remaining section still uses.
' corrKurve and corrIstLg recompute a stored section's curve and length from neighbouring values.
Imports OleDb
Public Class StrAbschnitt

    Private conn As New OleDb.OleDbConnection
    Private sql As String
    Private cmd As OleDb.OleDbCommand
    Private rst As OleDbDataReader
    Private rstFound As Boolean
    ''' <summary>
    ''' Used by ctrlDelByEAId to delete points that no section refers to any more.
    ''' </summary>
    Private dbStrPu As New StrPunkt
    Private _SAId As Long
    Private _EAId As Long
    Private _StPId As Long
    Private _ZiPId As Long
    Private _IstLg As Integer
    Private _kmSt As Integer
    Private _Breit As Integer
    Private _Belag As Integer
    Private _Neig As Integer
    Private _Umgeb As String
    Private _Kurve As Integer
    Private _Richt As Integer
    ''' <summary>
    ''' Counts from the last ctrlDelByEAId run: sections deleted and points deleted.
    ''' </summary>
    Private _cntSAdel As Integer
    Private _cntSPdel As Integer

    Public ReadOnly Property StrAbId() As Long
        Get
            Return _SAId
        End Get
    End Property
    Public Property EtAbId() As Long
        Get
            Return _EAId
        End Get
        Set(ByVal value As Long)
            _EAId = value
        End Set
    End Property
    Public Property StartPuId() As Long
        Get
            Return _StPId
        End Get
        Set(ByVal value As Long)
            _StPId = value
        End Set
    End Property
    Public Property ZielPuId() As Long
        Get
            Return _ZiPId
        End Get
        Set(ByVal value As Long)
            _ZiPId = value
        End Set
    End Property
    Public Property IstLg() As Integer
        Get
            Return _IstLg
        End Get
        Set(ByVal value As Integer)
            _IstLg = value
        End Set
    End Property
    Public Property KmStand() As Integer
        Get
            Return _kmSt
        End Get
        Set(ByVal value As Integer)
            _kmSt = value
        End Set
    End Property
    Public Property Breite() As Integer
        Get
            Return _Breit
        End Get
        Set(ByVal value As Integer)
            _Breit = value
        End Set
    End Property
    Public Property Belag() As Integer
        Get
            Return _Belag
        End Get
        Set(ByVal value As Integer)
            _Belag = value
        End Set
    End Property
    Public Property Neigung() As Integer
        Get
            Return _Neig
        End Get
        Set(ByVal value As Integer)
            _Neig = value
        End Set
    End Property
    Public Property Umgebung() As String
        Get
            Return _Umgeb
        End Get
        Set(ByVal value As String)
            _Umgeb = value
        End Set
    End Property
    Public Property Kurve() As Integer
        Get
            Return _Kurve
        End Get
        Set(ByVal value As Integer)
            _Kurve = value
        End Set
    End Property
    Public Property Richtung() As Integer
        Get
            Return _Richt
        End Get
        Set(ByVal value As Integer)
            _Richt = value
        End Set
    End Property

    Public ReadOnly Property cntSAdel() As Integer
        Get
            Return _cntSAdel
        End Get
    End Property
    Public ReadOnly Property cntSPdel() As Integer
        Get
            Return _cntSPdel
        End Get
    End Property

    ''' <summary>
    ''' Closes the open reader. With False the object stays usable, and ctrlDelByEAId relies on this
    ''' between its commands; True also runs Finalize.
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
    ''' Selects one section by its Etappe abschnitt and section id and loads it at once through
    ''' ReadNextAll. If no row matches, the fields end up zeroed, including EtAbId.
    ''' </summary>
    Public Sub SelByEtAbIdSAId(ByVal conDB As OleDbConnection, _
                               ByVal trans As OleDbTransaction, _
                               ByVal etabId As Long, _
                               ByVal strAbId As Long)
        _EAId = etabId
        conn = conDB
        Try
            sql = "SELECT * " & _
                  "FROM StrAbschnitt " & _
                  "WHERE StrEAId = ?" & _
                  " AND StrAId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@etabId", OleDbType.Integer).Value = etabId
            cmd.Parameters.Add("@strAbId", OleDbType.Integer).Value = strAbId
            rst = cmd.ExecuteReader
            Me.ReadNextAll()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a reader over the sections of an Etappe abschnitt whose id is greater than strAbId,
    ''' ordered by kilometre position, descending when desc is True. The rows are read afterwards
    ''' with ReadNextAll.
    ''' </summary>
    Public Sub SelByEtAbIdSAIdSortKmSt(ByVal conn As OleDbConnection, _
                                       ByVal trans As OleDbTransaction, _
                                       ByVal etabId As Long, _
                                       ByVal strAbId As Long, _
                                       ByVal desc As Boolean)
        _EAId = etabId
        Try
            sql = "SELECT * " & _
                  "FROM StrAbschnitt " & _
                  "WHERE StrEAId = ?" & _
                  " AND StrAId > ?" & _
                  " ORDER BY StrKmStand"
            If desc Then
                sql = sql & " DESC"
            End If
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@etabId", OleDbType.Integer).Value = etabId
            cmd.Parameters.Add("@strAbId", OleDbType.Integer).Value = strAbId
            rst = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a reader over every section of one Etappe abschnitt, in no fixed order, for
    ''' ReadNextAll to step through.
    ''' </summary>
    Public Sub selByEtAbId(ByVal conn As OleDbConnection, _
                           ByVal trans As OleDbTransaction, _
                           ByVal etabId As Long)
        _EAId = etabId
        Try
            sql = "SELECT * " & _
                  "FROM StrAbschnitt " & _
                  "WHERE StrEAId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@etabId", OleDbType.Integer).Value = etabId
            rst = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns whether any section still starts or ends at point pId. The same value fills both
    ''' placeholders because OleDb binds by position. The reader stays open, so the caller must call
    ''' Abschließen.
    ''' </summary>
    Public Function SelBySPId_OR_ZPId(ByVal conn As OleDbConnection, _
                                           ByVal trans As OleDbTransaction, _
                                           ByVal pId As Long) As Boolean
        Try
            sql = "SELECT * " & _
                  "FROM StrAbschnitt " & _
                  "WHERE SAStartPId = ?" & _
                  " Or SAZielPId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@startPId", OleDbType.Integer).Value = pId
            cmd.Parameters.Add("@zielPId", OleDbType.Integer).Value = pId
            rst = cmd.ExecuteReader
            rstFound = rst.Read
        Catch ex As Exception
            ' After an error the point counts as still in use, so the callers do not delete it.
            rstFound = True
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Copies the next reader row into the fields. Width, surface, gradient, curve and direction
    ''' are read as 16-bit values, while ids, length and kilometre position are read as 32-bit
    ''' values. At the end of the rows every field is reset to 0 or Nothing and False is returned.
    ''' </summary>
    Public Function ReadNextAll() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _SAId = rst.GetInt32(rst.GetOrdinal("StrAId"))
                _EAId = rst.GetInt32(rst.GetOrdinal("StrEAId"))
                _StPId = rst.GetInt32(rst.GetOrdinal("SAStartPId"))
                _ZiPId = rst.GetInt32(rst.GetOrdinal("SAZielPId"))
                _IstLg = rst.GetInt32(rst.GetOrdinal("StrIstLg"))
                _kmSt = rst.GetInt32(rst.GetOrdinal("StrKmStand"))
                _Breit = rst.GetInt16(rst.GetOrdinal("StrBreite"))
                _Belag = rst.GetInt16(rst.GetOrdinal("StrBelag"))
                _Neig = rst.GetInt16(rst.GetOrdinal("StrNeigung"))
                _Umgeb = rst.GetString(rst.GetOrdinal("StrUmgebung"))
                _Kurve = rst.GetInt16(rst.GetOrdinal("StrKurve"))
                _Richt = rst.GetInt16(rst.GetOrdinal("StrRichtung"))
            Else
                _SAId = 0
                _EAId = 0
                _StPId = 0
                _ZiPId = 0
                _IstLg = 0
                _kmSt = 0
                _Breit = 0
                _Belag = 0
                _Neig = 0
                _Umgeb = Nothing
                _Kurve = 0
                _Richt = 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Inserts a new section from the current field values. The section id itself is not part of
    ''' the insert.
    ''' </summary>
    Public Function insStrAb(ByVal conDB As OleDbConnection, _
                             ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO StrAbschnitt (StrEAId, SAStartPId, " & _
                  "SAZielPId, StrIstLg, StrKmStand, StrBreite, StrBelag, " & _
                  "StrNeigung, StrUmgebung, StrKurve, StrRichtung) " & _
                  "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            ' The Add calls below must follow the column list order exactly, because OleDb fills
            ' the ? placeholders by position. The SmallInt and Integer types match the 16- and
            ' 32-bit reads in ReadNextAll.
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@EAId", OleDbType.Integer).Value = _EAId
            cmd.Parameters.Add("@StPId", OleDbType.Integer).Value = _StPId
            cmd.Parameters.Add("@ZiPId", OleDbType.Integer).Value = _ZiPId
            cmd.Parameters.Add("@IstLg", OleDbType.Integer).Value = _IstLg
            cmd.Parameters.Add("@kmSt", OleDbType.Integer).Value = _kmSt
            cmd.Parameters.Add("@Breit", OleDbType.SmallInt).Value = _Breit
            cmd.Parameters.Add("@Belag", OleDbType.SmallInt).Value = _Belag
            cmd.Parameters.Add("@Neig", OleDbType.SmallInt).Value = _Neig
            cmd.Parameters.Add("@Umgeb", OleDbType.Char).Value = _Umgeb
            cmd.Parameters.Add("@Kurve", OleDbType.SmallInt).Value = _Kurve
            cmd.Parameters.Add("@Richt", OleDbType.SmallInt).Value = _Richt
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Deletes all sections of one Etappe abschnitt, then each start or end point that no remaining
    ''' section uses. It returns False as soon as a section or point deletion fails.
    ''' </summary>
    Public Function ctrlDelByEAId(ByVal conn As OleDbConnection, _
                                       ByVal trans As OleDbTransaction, _
                                       ByVal eaId As Long) As Boolean
        ' Fixed buffers of 4096 entries hold the id, start point and end point of each section,
        ' one index per section.
        Dim arrIdsSA As Array = Array.CreateInstance(GetType(Long), 4096)
        Dim arrIdsStPu As Array = Array.CreateInstance(GetType(Long), 4096)
        Dim arrIdsZiPu As Array = Array.CreateInstance(GetType(Long), 4096)
        Dim cntSAit As Long
        ' Remembers the points already deleted. For example, sections 1→2 and 2→3 share point 2,
        ' so the second visit to point 2 is skipped instead of deleting it twice.
        Dim delPu As New System.Collections.Generic.List(Of Long)
        Dim found As Boolean
        Dim cntSA As Integer
        Dim i As Integer
        Dim t As Integer
        Try
            found = True
            Me.selByEtAbId(conn, trans, eaId)
            cntSA = 0
            ' All ids are collected before any deletion, because the reader must be closed before
            ' the same connection can run the delete commands.
            Do While Me.ReadNextAll()
                arrIdsSA(cntSA) = _SAId
                arrIdsStPu(cntSA) = _StPId
                arrIdsZiPu(cntSA) = _ZiPId
                cntSA = cntSA + 1
            Loop
            Me.Abschließen(False)
            _cntSAdel = 0
            For i = 0 To cntSA - 1 Step +1
                found = Me.delByStrAbId(conn, trans, arrIdsSA(i))
                If Not found Then Exit For
                Me.Abschließen(False)
            Next
            ' After a full loop i equals cntSA. After Exit For it is the index of the failed
            ' section, which is also the count deleted before it. For example, a failure on the
            ' second of three sections gives 1.
            _cntSAdel = i
            _cntSPdel = 0
            For i = 0 To cntSA - 1 Step +1
                ' Pass 1 checks the section's start point and pass 2 its end point.
                For t = 1 To 2 Step +1
                    Select Case t
                        Case 1
                            cntSAit = arrIdsStPu(i)
                        Case 2
                            cntSAit = arrIdsZiPu(i)
                    End Select
                    ' A point is deleted only if it was not deleted already and no remaining
                    ' section still references it. This check runs after all sections are gone, so
                    ' only points used by other Etappe abschnitte survive.
                    If Not delPu.Contains(cntSAit) AndAlso Not Me.SelBySPId_OR_ZPId(conn, trans, cntSAit) Then
                        ' The lookup's reader is closed before the point delete runs on the same
                        ' connection.
                        Me.Abschließen(False)
                        If Not dbStrPu.delByStrPuId(conn, trans, cntSAit) Then
                            found = False
                            Exit Try
                        End If
                        delPu.Add(cntSAit)
                        _cntSPdel = _cntSPdel + 1
                    Else
                        Me.Abschließen(False)
                    End If
                Next
            Next
            Me.Abschließen(False)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return found
    End Function
    ''' <summary>
    ''' Deletes one section by id. It does not roll back the transaction on failure and leaves that
    ''' to the caller.
    ''' </summary>
    Public Function delByStrAbId(ByVal conn As OleDbConnection, _
                                 ByVal trans As OleDbTransaction, _
                                 ByVal saId As Long) As Boolean
        sql = "DELETE FROM StrAbschnitt " & _
              "WHERE StrAId = ?"
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@saId", OleDbType.Integer).Value = saId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Recomputes a section's curve value from its length and the change between lastRicht and its
    ''' own direction, and writes it back only if it changed. It returns False when the section does
    ''' not exist.
    ''' </summary>
    Public Function corrKurve(ByVal conDB As OleDbConnection, _
                              ByVal trans As OleDbTransaction, _
                              ByVal strAbId As Long, _
                              ByVal lastRicht As Integer) As Boolean
        conn = conDB
        Dim sql As String
        Dim KurveSend As Boolean
        rst.Close()
        Try

            sql = "SELECT StrIstLg, StrKurve, StrRichtung FROM StrAbschnitt " & _
                  "WHERE StrAId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@strAbId", OleDbType.Integer).Value = strAbId
            rst = cmd.ExecuteReader()
            If rst.Read Then
                Dim lastKurve As Integer = rst.GetInt16(rst.GetOrdinal("StrKurve"))
                Dim Kurve As Integer
                Dim Richt As Integer = rst.GetInt16(rst.GetOrdinal("StrRichtung"))
                Dim istLg As Integer = rst.GetInt32(rst.GetOrdinal("StrIstLg"))
                If Not Richt = lastRicht Then
                    ' This is istLg divided by the direction difference taken as degrees and
                    ' converted to radians. For example, istLg 100 with directions 30 and 20 gives
                    ' 100 / 10 × 180 / π ≈ 572.96, and CInt turns that into 573. The result is
                    ' capped at 2500 below, and equal directions give 0.
                    Kurve = CInt(istLg / Math.Abs(Richt - lastRicht) * 180 / Math.PI)
                    If Kurve > 2500 Then
                        Kurve = 2500
                    End If
                Else
                    Kurve = 0
                End If
                If Not lastKurve = Kurve Then
                    KurveSend = True
                End If
                If KurveSend Then
                    ' The reader is closed before the UPDATE because the connection cannot run a
                    ' command while it is open.
                    rst.Close()
                    sql = "UPDATE StrAbschnitt SET " & _
                          "StrKurve = ? " & _
                          "WHERE StrAId = ?"
                    cmd = New OleDbCommand(sql, conn, trans)
                    cmd.Parameters.Add("@Kurve", OleDbType.Integer).Value = Kurve
                    cmd.Parameters.Add("@strAbId", OleDbType.Integer).Value = strAbId
                    cmd.ExecuteNonQuery()
                    rstFound = True
                End If
                rstFound = True
            Else
                rstFound = False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        rst.Close()
        Return rstFound
    End Function
    ''' <summary>
    ''' Sets a section's length to its kilometre position minus lastKm. For example, StrKmStand 1250
    ''' with lastKm 1000 gives 250. The value is stored in IstLg and written to the row, and the
    ''' method returns False when the section does not exist.
    ''' </summary>
    Public Function corrIstLg(ByVal conDB As OleDbConnection, _
                              ByVal trans As OleDbTransaction, _
                              ByVal strAbId As Long, _
                              ByVal lastKm As Integer) As Boolean
        conn = conDB
        rst.Close()
        Try

            Dim sql As String = "SELECT StrIstLg, StrKmStand FROM StrAbschnitt " & _
                                 "WHERE StrAId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@strAbId", OleDbType.Integer).Value = strAbId
            rst = cmd.ExecuteReader()
            If rst.Read Then
                Dim istLg As Integer
                istLg = rst.GetInt32(rst.GetOrdinal("StrKmStand")) - lastKm
                _IstLg = istLg
                ' The read is finished, so the reader is closed to free the connection for the
                ' UPDATE that follows.
                rst.Close()
                sql = "UPDATE StrAbschnitt SET StrIstLg = ? " & _
                      "WHERE StrAId = ?"
                cmd = New OleDbCommand(sql, conn, trans)
                cmd.Parameters.Add("@IstLg", OleDbType.Integer).Value = istLg
                cmd.Parameters.Add("@strAbId", OleDbType.Integer).Value = strAbId
                cmd.ExecuteNonQuery()
                rstFound = True
            Else
                rstFound = False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        rst.Close()
        Return rstFound
    End Function
End Class
