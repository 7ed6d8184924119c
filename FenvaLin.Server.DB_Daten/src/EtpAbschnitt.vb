' Loads and stores rows of the EtAbschnitt table through OleDb, holding one row at a time in
' private fields that the public properties expose. The Sel methods build a query and open a data
' reader in the shared rst field. Some of them read the first row at once; the rest leave the loop
' to the caller, who advances rst with the ReadNext function that matches the selected columns.
' InsEtAbDiv adds a row, and the Upd and Del methods change or remove the row named by the id they
' are given, inside the caller's transaction. Because sql, cmd, rst and rstFound are shared by all
' methods, one instance serves one open reader at a time, and Abschließen closes it. Most methods
' catch exceptions, show them in a message box and return False instead of throwing.
Option Strict Off
Option Explicit On 
Imports System.Data
Imports OleDb
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class EtpAbschnitt

    ''' <summary>
    ''' Only SelEtpIdByOrt reads this field. Every other method receives its transaction as a
    ''' parameter of the same name, which hides this field inside that method.
    ''' </summary>
    Dim trans As OleDbTransaction

    Private dbEtappe As New Etappe

	''' <summary>
	''' Working state shared by all query methods: each call overwrites sql and cmd with its own
	''' statement, so their values only describe the most recent call.
	''' </summary>
	Dim sql As String
    Dim cmd As OleDbCommand
	''' <summary>
	''' Open data reader of the last Sel call, public so callers can loop over it. A new Sel call
	''' replaces the reference, so the caller must finish reading the previous result first and
	''' close it with Abschließen.
	''' </summary>
	Public rst As OleDb.OleDbDataReader
	''' <summary>
	''' Outcome of the last read or write, returned by the functions. It is False after any caught
	''' exception and after a read past the last row.
	''' </summary>
	Dim rstFound As Boolean

    ''' <summary>
    ''' Each field mirrors one EtAbschnitt column, as mapped in ReadNextAll. Several are Long
    ''' although the columns are read with GetInt32, and the matching properties narrow them back
    ''' with CInt.
    ''' </summary>
    Private _EtpId As Long
    Private _EtAbId As Long
    Private _FoNr As Long
    Private _SOId As Long
    Private _ZOId As Long
    Private _PlanLg As Long
    Private _KalkLg As Long
    Private _NeutrLg As Integer
    Private _IstLg As Long
    Private _kmSt As Long
    Private _HDiff As Integer
    Private _FZeit As Integer
    Private _Status As String
    Private _PlKurv As Integer
    Private _PlHöhW As Integer
    Private _PlBreit As Integer
    Private _PlBelag As Integer
    Private _PlUmg As String
    Private _PBKat As String
    Private _PSKat As String
    Private _PWKat As String
    Private _ZZ As String
    Private _VA As String
    Private _Richt As Integer
    Private _EAIdRef As Long
    Private _Kuppe As Boolean
    Private _Senke As Boolean
    Private _ReBog As Boolean
    Private _LiBog As Boolean
    Private _BogenRW As Boolean
    Private _Kuppe2 As Boolean
    Private _Senke2 As Boolean
    Private _ReBog2 As Boolean
    Private _LiBog2 As Boolean

    ''' <summary>
    ''' Read-only, because only the select and read methods set the id. After a read finds no row,
    ''' it is 0.
    ''' </summary>
    Public ReadOnly Property EtAbId() As Long
        Get
            Return _EtAbId
        End Get
    End Property

    Public Property EtappeId() As Long
        Get
            Return _EtpId
        End Get
        Set(ByVal value As Long)
            _EtpId = value
        End Set
    End Property

    Public Property EtAbFolgeNr() As Long
        Get
            Return _FoNr
        End Get
        Set(ByVal value As Long)
            _FoNr = value
        End Set
    End Property

    Public Property StartOrtId() As Long
        Get
            Return _SOId
        End Get
        Set(ByVal value As Long)
            _SOId = value
        End Set
    End Property

    Public Property ZielOrtId() As Long
        Get
            Return _ZOId
        End Get
        Set(ByVal value As Long)
            _ZOId = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the Long field with CInt. A value outside the Integer range would raise
    ''' an OverflowException here, but every writer of _PlanLg supplies a 32-bit value.
    ''' </summary>
    Public Property PlanLg() As Integer
        Get
            Return CInt(_PlanLg)
        End Get
        Set(ByVal value As Integer)
            _PlanLg = value
        End Set
    End Property

    Public Property KalkLg() As Integer
        Get
            Return CInt(_KalkLg)
        End Get
        Set(ByVal value As Integer)
            _KalkLg = value
        End Set
    End Property

    Public Property NeutrLg() As Integer
        Get
            Return _NeutrLg
        End Get
        Set(ByVal value As Integer)
            _NeutrLg = value
        End Set
    End Property

    Public Property IstLg() As Integer
        Get
            Return CInt(_IstLg)
        End Get
        Set(ByVal value As Integer)
            _IstLg = value
        End Set
    End Property

    ''' <summary>
    ''' UpdIstLg0 and UpdkmSt store their Long argument in _kmSt unchanged. A km value above
    ''' Integer.MaxValue passed there would make this getter throw on CInt.
    ''' </summary>
    Public Property KmStand() As Integer
        Get
            Return CInt(_kmSt)
        End Get
        Set(ByVal value As Integer)
            _kmSt = value
        End Set
    End Property

    Public Property HoehenDiff() As Integer
        Get
            Return _HDiff
        End Get
        Set(ByVal value As Integer)
            _HDiff = value
        End Set
    End Property

    Public Property Fahrzeit() As Integer
        Get
            Return _FZeit
        End Get
        Set(ByVal value As Integer)
            _FZeit = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property

    Public Property PlanKurven() As Integer
        Get
            Return _PlKurv
        End Get
        Set(ByVal value As Integer)
            _PlKurv = value
        End Set
    End Property

    Public Property PlanHoehenW() As Integer
        Get
            Return _PlHöhW
        End Get
        Set(ByVal value As Integer)
            _PlHöhW = value
        End Set
    End Property

    Public Property PlanBreite() As Integer
        Get
            Return _PlBreit
        End Get
        Set(ByVal value As Integer)
            _PlBreit = value
        End Set
    End Property

    Public Property PlanBelag() As Integer
        Get
            Return _PlBelag
        End Get
        Set(ByVal value As Integer)
            _PlBelag = value
        End Set
    End Property

    Public Property PlanUmgebung() As String
        Get
            Return _PlUmg
        End Get
        Set(ByVal value As String)
            _PlUmg = value
        End Set
    End Property

    Public Property PBKategorie() As String
        Get
            Return _PBKat
        End Get
        Set(ByVal value As String)
            _PBKat = value
        End Set
    End Property

    Public Property PSKategorie() As String
        Get
            Return _PSKat
        End Get
        Set(ByVal value As String)
            _PSKat = value
        End Set
    End Property

    Public Property PWKategorie() As String
        Get
            Return _PWKat
        End Get
        Set(ByVal value As String)
            _PWKat = value
        End Set
    End Property

    Public Property ZwZeitNr() As String
        Get
            Return _ZZ
        End Get
        Set(ByVal value As String)
            _ZZ = value
        End Set
    End Property

    Public Property VerpflAufnahme() As String
        Get
            Return _VA
        End Get
        Set(ByVal value As String)
            _VA = value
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

    Public Property EtAbRefId() As Long
        Get
            Return _EAIdRef
        End Get
        Set(ByVal value As Long)
            _EAIdRef = value
        End Set
    End Property

    Public Property EAmitKuppe() As Boolean
        Get
            Return _Kuppe
        End Get
        Set(ByVal value As Boolean)
            _Kuppe = value
        End Set
    End Property

    Public Property EAmitKuppe2() As Boolean
        Get
            Return _Kuppe2
        End Get
        Set(ByVal value As Boolean)
            _Kuppe2 = value
        End Set
    End Property

    Public Property EAmitSenke() As Boolean
        Get
            Return _Senke
        End Get
        Set(ByVal value As Boolean)
            _Senke = value
        End Set
    End Property

    Public Property EAmitSenke2() As Boolean
        Get
            Return _Senke2
        End Get
        Set(ByVal value As Boolean)
            _Senke2 = value
        End Set
    End Property

    Public Property EAReBogen() As Boolean
        Get
            Return _ReBog
        End Get
        Set(ByVal value As Boolean)
            _ReBog = value
        End Set
    End Property

    Public Property EAReBogen2() As Boolean
        Get
            Return _ReBog2
        End Get
        Set(ByVal value As Boolean)
            _ReBog2 = value
        End Set
    End Property

    Public Property EALiBogen() As Boolean
        Get
            Return _LiBog
        End Get
        Set(ByVal value As Boolean)
            _LiBog = value
        End Set
    End Property

    Public Property EALiBogen2() As Boolean
        Get
            Return _LiBog2
        End Get
        Set(ByVal value As Boolean)
            _LiBog2 = value
        End Set
    End Property

    Public Property EABogenRW() As Boolean
        Get
            Return _BogenRW
        End Get
        Set(ByVal value As Boolean)
            _BogenRW = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the open reader, if any, so the connection can run the next command. The rst
    ''' reference itself is kept.
    ''' </summary>
    Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not rst Is Nothing Then rst.Close()
        If mitFinalize Then Finalize()
    End Sub

    ''' <summary>
    ''' Opens the reader and immediately loads its first row into the fields through ReadNextAll. It
    ''' returns True only if a row with this id exists; otherwise all fields are reset. The reader
    ''' stays open in rst afterwards.
    ''' </summary>
    Function SelAllByEtAbId(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etabId As Long) As Boolean
        Try
            ' The numeric id is concatenated as text. For example, 42 gives "SELECT * FROM
            ' EtAbschnitt WHERE EtAbId = 42".
            sql = "SELECT * FROM EtAbschnitt WHERE EtAbId = " & etabId
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

            rstFound = ReadNextAll()

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Only opens the reader; no row is loaded yet. The caller loops with ReadNextAll, which works
    ''' because the query returns every column ReadNextAll asks for by name.
    ''' </summary>
    Sub SelAllByRefId(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal refId As Long)
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAIdRef = " & refId
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a reader over all 'mod' sections of one stage in ascending km order, for the caller to
    ''' walk with ReadNextAll.
    ''' </summary>
    Sub SelAllByEtpIdModSortKm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long)
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeId = " & etpId & " AND EAStatus = 'mod' ORDER BY EAkmStand"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The strict "&gt;" excludes the section at exactly kmSt; SelAllByEtpIdKmModSortKmDESC
    ''' includes it with "&lt;=". For example, with sections at 4000, 5000 and 6000 and kmSt 5000,
    ''' this query yields 6000 only, while the DESC variant yields 5000 and then 4000.
    ''' </summary>
    Sub SelAllByEtpIdKmModSortKm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long, ByVal kmSt As Long)
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeId = " & etpId & _
                  " AND EAStatus = 'mod' AND EAkmStand > " & kmSt & " ORDER BY EAkmStand"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Walks backwards from kmSt: the first row read is the 'mod' section at or just below kmSt,
    ''' and each later row lies further back.
    ''' </summary>
    Sub SelAllByEtpIdKmModSortKmDESC(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long, ByVal kmSt As Long)
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeId = " & etpId & _
                  " AND EAStatus = 'mod' AND EAkmStand <= " & kmSt & " ORDER BY EAkmStand DESC"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Selects only EtAbId, so the caller must read it with ReadNextEAid. ReadNextAll would fail on
    ''' the first missing column, show the error and return False.
    ''' </summary>
    Sub SelEtAbIdByStatErs(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction)
        Try
            sql = "SELECT EtAbId FROM EtAbschnitt WHERE EAStatus = 'ers' "
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Like SelAllByEtpIdKmModSortKm, but every status except 'ers' qualifies, so 'neu' and any
    ''' other value are included.
    ''' </summary>
    Sub SelAllByEtpIdKmNoErsSortKm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long, ByVal kmSt As Long)
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeId = " & etpId & _
                  " AND EAStatus <> 'ers' " & " AND EAkmStand > " & kmSt & " ORDER BY EAkmStand"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both edited ('mod') and newly inserted ('neu') sections are returned, merged in one
    ''' ascending km order.
    ''' </summary>
    Sub SelAllByEtpIdModNeuSortKm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long)
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeId = " & etpId & _
                  " AND (EAStatus = 'mod' OR EAStatus = 'neu') ORDER BY EAkmStand"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The result comes from ordering by EAkmStand, not by EAFolgeNr, so the loaded FolgeNr is that
    ''' of the section farthest along the stage. If the stage has no sections, _FoNr becomes 0 but
    ''' _EtAbId keeps its previous value, unlike SelLastEtAbByEtpId, which zeroes both.
    ''' </summary>
    Function SelHighFoNrByEtpId(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long) As Boolean
        Try
            sql = "SELECT EtAbId, EAFolgeNr FROM EtAbschnitt" & _
                  " WHERE EAEtappeId = " & etpId & " ORDER BY EAkmStand DESC"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader
            ' Only the first row is read. The reader stays open in rst, positioned on that row,
            ' until Abschließen closes it.
            rstFound = rst.Read
            If rstFound = True Then
                _FoNr = rst.GetInt32(rst.GetOrdinal("EAFolgeNr"))
                _EtAbId = rst.GetInt32(rst.GetOrdinal("EtAbId"))
            Else
                _FoNr = 0L
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Same lookup as SelHighFoNrByEtpId, but limited to 'neu' and 'mod' sections. On an empty
    ''' result both the FolgeNr and the id are reset to 0.
    ''' </summary>
    Function SelLastEtAbByEtpId(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal etpId As Long) As Boolean
        Try
            sql = "SELECT EtAbId, EAFolgeNr FROM EtAbschnitt" & _
                  " WHERE EAEtappeId = " & etpId & " AND (EAStatus = 'neu' OR EAStatus = 'mod') ORDER BY EAkmStand DESC"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

            rstFound = rst.Read
            If rstFound Then
                _FoNr = rst.GetInt32(rst.GetOrdinal("EAFolgeNr"))
                _EtAbId = rst.GetInt32(rst.GetOrdinal("EtAbId"))
            Else
                _FoNr = 0L
                _EtAbId = 0L
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Loads the first section of the stage whose EAFolgeNr equals foNr. Any further matching rows
    ''' stay available on rst for ReadNextAll.
    ''' </summary>
    Function SelAllByEtpIDFoNr(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                               ByVal etpId As Long, ByVal foNr As Long) As Boolean
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeId = " & etpId & " AND EAFolgeNr = " & foNr
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

            rstFound = ReadNextAll()

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Looks for another 'mod' section that runs between the same start and target places,
    ''' excluding eaId itself. Because of ORDER BY EtAbId DESC, the row loaded first is the one with
    ''' the highest id; for example, of ids 7 and 12, id 12 is loaded.
    ''' </summary>
    Function SelAllBySOZO(ByVal conDB As OleDbConnection, _
                          ByVal trans As OleDbTransaction, _
                          ByVal soId As Long, _
                          ByVal zoId As Long, _
                          ByVal eaId As Long) As Boolean
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAStartOrtID = " & soId & " AND EAZielOrtID = " & zoId & _
                  " AND EtAbID <> " & eaId & " AND EAStatus = 'mod' ORDER BY EtAbId DESC"

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

            rstFound = ReadNextAll()

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Loads the nearest preceding section that is not 'ers': the strict "&lt;" and the descending
    ''' order put the highest km below kmStand first. For example, with sections at 3000, 4500 and
    ''' 5000 and kmStand 5000, the section at 4500 is loaded.
    ''' </summary>
    Function SelAll_LastEtAB(ByVal conDB As OleDbConnection, _
                             ByVal trans As OleDbTransaction, _
                             ByVal etpId As Long, _
                             ByVal kmStand As Long) As Boolean
        Try
            sql = "SELECT * FROM EtAbschnitt WHERE EAEtappeID = " & etpId & _
                    " AND EAkmStand < " & kmStand & " AND EAStatus <> 'ers' ORDER BY EAkmStand DESC"

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

            rstFound = ReadNextAll()

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Advances rst by one row and copies every column into the fields. The reader must come from a
    ''' SELECT * query, because each column is looked up by name. The typed getters must match the
    ''' column types exactly, and a NULL in a column read without an IsDBNull check throws. Either
    ''' failure is caught, shown and returned as False.
    ''' </summary>
    Function ReadNextAll() As Boolean
        Try
            rstFound = rst.Read
            If rstFound = True Then
                _EtAbId = rst.GetInt32(rst.GetOrdinal("EtAbId"))
                _EtpId = rst.GetInt32(rst.GetOrdinal("EAEtappeId"))
                _FoNr = rst.GetInt32(rst.GetOrdinal("EAFolgeNr"))
                _SOId = rst.GetInt32(rst.GetOrdinal("EAStartOrtId"))
                _ZOId = rst.GetInt32(rst.GetOrdinal("EAZielOrtId"))
                _PlanLg = rst.GetInt32(rst.GetOrdinal("EAPlanLg"))
                _KalkLg = rst.GetInt32(rst.GetOrdinal("EAKalkLg"))
                ' EANeutrLg, EAHöheDiff and the other GetInt16 columns must be 16-bit integers in
                ' the table; a wider column type raises InvalidCastException.
                _NeutrLg = rst.GetInt16(rst.GetOrdinal("EANeutrLg"))
                _IstLg = rst.GetInt32(rst.GetOrdinal("EAIstLg"))
                _kmSt = rst.GetInt32(rst.GetOrdinal("EAkmStand"))
                _HDiff = rst.GetInt16(rst.GetOrdinal("EAHöheDiff"))
                ' EAFahrZeit may be NULL, for example on rows inserted by InsEtAbDiv, which does
                ' not set it. NULL is read as 0.
                If Not rst.IsDBNull(rst.GetOrdinal("EAFahrZeit")) Then
                    _FZeit = rst.GetInt16(rst.GetOrdinal("EAFahrZeit"))
                Else
                    _FZeit = 0
                End If
                _Status = rst.GetString(rst.GetOrdinal("EAStatus"))
                ' EAPlanKurven and EAPlanBelag are read as single bytes, so the columns must be
                ' byte-sized; values fit 0 to 255.
                _PlKurv = rst.GetByte(rst.GetOrdinal("EAPlanKurven"))
                _PlHöhW = rst.GetInt16(rst.GetOrdinal("EAPlanHöhenW"))
                _PlBreit = rst.GetInt16(rst.GetOrdinal("EAPlanBreite"))
                _PlBelag = rst.GetByte(rst.GetOrdinal("EAPlanBelag"))
                _PlUmg = rst.GetString(rst.GetOrdinal("EAPlanUmgebung"))
                ' The nullable text columns fall back to a single space, not an empty string. This
                ' is the same placeholder the end-of-data branch and ReadNextKarte use, so callers
                ' see NULL and "no row" alike.
                If Not rst.IsDBNull(rst.GetOrdinal("EAPBKategorie")) Then
                    _PBKat = rst.GetString(rst.GetOrdinal("EAPBKategorie"))
                Else
                    _PBKat = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAPSKategorie")) Then
                    _PSKat = rst.GetString(rst.GetOrdinal("EAPSKategorie"))
                Else
                    _PSKat = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAPWKategorie")) Then
                    _PWKat = rst.GetString(rst.GetOrdinal("EAPWKategorie"))
                Else
                    _PWKat = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAZZ")) Then
                    _ZZ = rst.GetString(rst.GetOrdinal("EAZZ"))
                Else
                    _ZZ = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAVA")) Then
                    _VA = rst.GetString(rst.GetOrdinal("EAVA"))
                Else
                    _VA = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EARichtung")) Then
                    _Richt = rst.GetInt16(rst.GetOrdinal("EARichtung"))
                Else
                    _Richt = 0
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAIdRef")) Then
                    _EAIdRef = rst.GetInt32(rst.GetOrdinal("EAIdRef"))
                Else
                    _EAIdRef = 0L
                End If
                ' The Boolean columns have no NULL check; a NULL there throws and ends the read as
                ' a failure.
                _Kuppe = rst.GetBoolean(rst.GetOrdinal("EAmitKuppe"))
                _Senke = rst.GetBoolean(rst.GetOrdinal("EAmitSenke"))
                _ReBog = rst.GetBoolean(rst.GetOrdinal("EAReBogen"))
                _LiBog = rst.GetBoolean(rst.GetOrdinal("EALiBogen"))
                _Kuppe2 = rst.GetBoolean(rst.GetOrdinal("EAmitKuppe2"))
                _Senke2 = rst.GetBoolean(rst.GetOrdinal("EAmitSenke2"))
                _ReBog2 = rst.GetBoolean(rst.GetOrdinal("EAReBogen2"))
                _LiBog2 = rst.GetBoolean(rst.GetOrdinal("EALiBogen2"))
                _BogenRW = rst.GetBoolean(rst.GetOrdinal("EABogenRW"))
            Else
                _EtAbId = 0L
                _EtpId = 0L
                _FoNr = 0L
                _SOId = 0L
                _ZOId = 0L
                _PlanLg = 0L
                _KalkLg = 0L
                _NeutrLg = 0
                _IstLg = 0L
                _kmSt = 0L
                _HDiff = 0
                _FZeit = 0
                _Status = " "
                _PlKurv = 0
                _PlHöhW = 0
                _PlBreit = 0
                _PlBelag = 0
                _PlUmg = " "
                _PBKat = " "
                _PSKat = " "
                _PWKat = " "
                _ZZ = " "
                _VA = " "
                _Richt = 0
                _EAIdRef = 0L
                _Kuppe = False
                _Senke = False
                _ReBog = False
                _LiBog = False
                _Kuppe2 = False
                _Senke2 = False
                _ReBog2 = False
                _LiBog2 = False
                _BogenRW = False
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Pairs with SelEtAbIdByStatErs and reads only the id. There is no Try block, so an exception
    ''' here, such as rst being Nothing after a failed select, reaches the caller.
    ''' </summary>
    Function ReadNextEAid() As Boolean
        rstFound = rst.Read
        If rstFound = True Then
            _EtAbId = rst.GetInt32(rst.GetOrdinal("EtAbId"))
        Else
            _EtAbId = 0L
        End If
        Return rstFound
    End Function

    ''' <summary>
    ''' Changes only _FZeit, leaving the other fields as they were. It works on any reader whose
    ''' query includes EAFahrZeit, such as the SELECT * queries, but not on SelEtAbIdByEtpId.
    ''' </summary>
    Function ReadNextFahrzeit() As Boolean
        Try
            rstFound = rst.Read
            If rstFound = True Then
                If Not rst.IsDBNull(rst.GetOrdinal("EAFahrZeit")) Then
                    _FZeit = rst.GetInt16(rst.GetOrdinal("EAFahrZeit"))
                Else
                    _FZeit = 0
                End If
            Else
                _FZeit = 0
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' The command gets no transaction. If conDB already has a pending local transaction, ADO.NET
    ''' refuses to execute the command, so this must run outside one. The selected columns are
    ''' exactly those ReadNextKarte reads.
    ''' </summary>
    Sub SelEtAbIdByEtpId(ByVal conDB As OleDbConnection, ByVal etpId As Long) ' Für alle Karten einer Etappe
        Try
            sql = "SELECT EtAbId, EAStartOrtId, EAZielOrtId, EAHöheDiff, EAIstLg, EAPlanKurven, EAPBKategorie, EAPSKategorie, EAPWKategorie, EAZZ, EAVA FROM EtAbschnitt" & _
                  " WHERE EAEtappeId = " & etpId & " AND EAStatus = 'mod'"
            cmd = New OleDb.OleDbCommand(sql, conDB)
            rst = cmd.ExecuteReader

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the columns selected by SelEtAbIdByEtpId. Fields outside that list, such as the
    ''' stage id or the km value, are left untouched in both branches.
    ''' </summary>
    Function ReadNextKarte() As Boolean ' Für alle Karten einer Etappe
        Try
            rstFound = rst.Read
            If rstFound = True Then
                _EtAbId = rst.GetInt32(rst.GetOrdinal("EtAbId"))
                _SOId = rst.GetInt32(rst.GetOrdinal("EAStartOrtId"))
                _ZOId = rst.GetInt32(rst.GetOrdinal("EAZielOrtId"))
                _IstLg = rst.GetInt32(rst.GetOrdinal("EAIstLg"))
                _HDiff = rst.GetInt16(rst.GetOrdinal("EAHöheDiff"))
                _PlKurv = rst.GetByte(rst.GetOrdinal("EAPlanKurven"))
                If Not rst.IsDBNull(rst.GetOrdinal("EAPBKategorie")) Then
                    _PBKat = rst.GetString(rst.GetOrdinal("EAPBKategorie"))
                Else
                    _PBKat = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAPWKategorie")) Then
                    _PWKat = rst.GetString(rst.GetOrdinal("EAPWKategorie"))
                Else
                    _PWKat = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAPSKategorie")) Then
                    _PSKat = rst.GetString(rst.GetOrdinal("EAPSKategorie"))
                Else
                    _PSKat = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAZZ")) Then
                    _ZZ = rst.GetString(rst.GetOrdinal("EAZZ"))
                Else
                    _ZZ = " "
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("EAVA")) Then
                    _VA = rst.GetString(rst.GetOrdinal("EAVA"))
                Else
                    _VA = " "
                End If

            Else
                _EtAbId = 0L
                _SOId = 0L
                _ZOId = 0L
                _IstLg = 0L
                _HDiff = 0
                _PlKurv = 0
                _PBKat = " "
                _PSKat = " "
                _PWKat = " "
                _ZZ = " "
                _VA = " "
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Reads only the first section that starts or ends at the place. With no ORDER BY, which
    ''' section that is depends on the database. On no match the fields keep their previous values
    ''' and False is returned.
    ''' </summary>
    Function SelEtpIdByOrt(ByVal conDB As OleDbConnection, ByVal ortId As Long) As Boolean
        Try
            sql = "SELECT EAEtappeId,EtAbId FROM EtAbschnitt WHERE EAStartOrtID = " & ortId & " OR EAZielOrtID = " & ortId

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader

            rstFound = rst.Read
            If rstFound Then
                _EtpId = rst.GetInt32(rst.GetOrdinal("EAEtappeId"))
                _EtAbId = rst.GetInt32(rst.GetOrdinal("EtAbId"))
            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' OleDb binds "?" placeholders by position, not by name, so the order of the Add calls must
    ''' match the column list. IstLg is always inserted as 0 and Status as 'neu'. Travel time,
    ''' categories, flags and the reference id are not set. The new EtAbId is not read back, so
    ''' _EtAbId is unchanged.
    ''' </summary>
    Function InsEtAbDiv(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO EtAbschnitt" & _
                  " (EAEtappeId, EAFolgeNr, EAStartOrtId, EAZielOrtId, EAPlanLg, EAKalkLg, EANeutrLg, EAIstLg, EAkmStand, EAHöheDiff, EAStatus," & _
                  " EAPlanKurven, EAPlanHöhenW, EAPlanBreite, EAPlanBelag, EAPlanUmgebung)" & _
                  " VALUES" & _
                  " (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"

            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@EtpId", OleDb.OleDbType.Integer).Value = _EtpId
            cmd.Parameters.Add("@FoNr", OleDb.OleDbType.Integer).Value = _FoNr
            cmd.Parameters.Add("@SOId", OleDb.OleDbType.Integer).Value = _SOId
            cmd.Parameters.Add("@ZSOId", OleDb.OleDbType.Integer).Value = _ZOId
            cmd.Parameters.Add("@PlanLg", OleDb.OleDbType.Integer).Value = _PlanLg
            cmd.Parameters.Add("@KalkLg", OleDb.OleDbType.Integer).Value = _KalkLg
            cmd.Parameters.Add("@NeutrLg", OleDb.OleDbType.Integer).Value = _NeutrLg
            cmd.Parameters.Add("@IstLg", OleDb.OleDbType.Integer).Value = 0
            cmd.Parameters.Add("@kmSt", OleDb.OleDbType.Integer).Value = _kmSt
            cmd.Parameters.Add("@HDiff", OleDb.OleDbType.SmallInt).Value = _HDiff
            cmd.Parameters.Add("@Status", OleDb.OleDbType.Char).Value = "neu"
            cmd.Parameters.Add("@PlKurv", OleDb.OleDbType.SmallInt).Value = _PlKurv
            cmd.Parameters.Add("@PlHöhW", OleDb.OleDbType.SmallInt).Value = _PlHöhW
            cmd.Parameters.Add("@PlBreit", OleDb.OleDbType.SmallInt).Value = _PlBreit
            cmd.Parameters.Add("@PlBelag", OleDb.OleDbType.TinyInt).Value = _PlBelag
            ' A Nothing field is sent as an empty string instead of a null parameter value.
            cmd.Parameters.Add("@PlUmg", OleDb.OleDbType.Char).Value = If(_PlUmg, String.Empty)
            cmd.ExecuteNonQuery()

            rstFound = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function


    ''' <summary>
    ''' Changes EAIdRef of one row and mirrors refId into the field only after the statement
    ''' succeeds. As with every Upd method, the affected row count is ignored, so True is also
    ''' returned when no row has id eaId.
    ''' </summary>
    Function UpdRefId(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
                      ByVal eaId As Long, ByVal refId As Long) As Boolean
        sql = "UPDATE EtAbschnitt SET EAIdRef = '" & refId & "' WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
            _EAIdRef = refId

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' _Status is assigned before the statement runs, so if the update fails the field already
    ''' holds the new status while the table does not.
    ''' </summary>
    Function UpdStatus(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
                       ByVal eaId As Long, ByVal stat As String) As Boolean
        _Status = stat
        sql = "UPDATE EtAbschnitt SET EAStatus = ? " & _
              "WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@Status", OleDb.OleDbType.Char).Value = If(stat, "")
            cmd.ExecuteNonQuery()
            rstFound = True
            _Status = stat

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Writes the plan values, categories and Boolean flags from the fields into row eaId, which
    ''' need not equal _EtAbId. Numbers and Booleans are concatenated into the SQL, while the six
    ''' text values are bound to the "?" marks in order: PlanUmgebung, PB, PS, PW, ZZ, VA. IstLg,
    ''' status, travel time and direction are not touched.
    ''' </summary>
    Function UpdEAsel(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long) As Boolean

        sql = "UPDATE EtAbschnitt SET EAPlanLg = " & _PlanLg & _
              ", EAkmStand = " & _kmSt & _
              ", EANeutrLg = " & _NeutrLg & _
              ", EAPlanKurven = " & _PlKurv & _
              ", EAPlanHöhenW = " & _PlHöhW & _
              ", EAPlanBreite = " & _PlBreit & _
              ", EAPlanBelag = " & _PlBelag & _
              ", EAPlanUmgebung = ?" & _
              ", EAPBKategorie = ?" & _
              ", EAPSKategorie = ?" & _
              ", EAPWKategorie = ?" & _
              ", EAZZ = ?" & _
              ", EAVA = ?" & _
              ", EAmitKuppe = " & _Kuppe & _
              ", EAmitSenke = " & _Senke & _
              ", EALiBogen = " & _LiBog & _
              ", EAReBogen = " & _ReBog & _
              ", EAmitKuppe2 = " & _Kuppe2 & _
              ", EAmitSenke2 = " & _Senke2 & _
              ", EALiBogen2 = " & _LiBog2 & _
              ", EAReBogen2 = " & _ReBog2 & _
              ", EABogenRW = " & _BogenRW & _
              " WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@PlUmg", OleDb.OleDbType.Char).Value = If(_PlUmg, "")
            cmd.Parameters.Add("@PBKat", OleDb.OleDbType.Char).Value = If(_PBKat, "")
            cmd.Parameters.Add("@PSKat", OleDb.OleDbType.Char).Value = If(_PSKat, "")
            cmd.Parameters.Add("@PWKat", OleDb.OleDbType.Char).Value = If(_PWKat, "")
            cmd.Parameters.Add("@ZZ", OleDb.OleDbType.Char).Value = If(_ZZ, "")
            cmd.Parameters.Add("@VA", OleDb.OleDbType.Char).Value = If(_VA, "")
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Copies the plan values, IstLg, km value and direction from the fields into row eaId. The
    ''' flags and categories are left as they are. Only PlanUmgebung is passed as a parameter; the
    ''' others are embedded in the SQL text.
    ''' </summary>
    Function UpdEARef(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long) As Boolean
        sql = "UPDATE EtAbschnitt SET EAPlanLg = '" & _PlanLg & _
              "', EAIstLg = '" & _IstLg &
              "', EANeutrLg = '" & _NeutrLg & _
              "', EAkmStand = '" & _kmSt & _
              "', EAPlanKurven = '" & _PlKurv & _
              "', EAPlanHöhenW = '" & _PlHöhW & _
              "', EAPlanBreite = '" & _PlBreit & _
              "', EAPlanBelag = '" & _PlBelag & _
              "', EAPlanUmgebung = ?" & _
              ", EARichtung = '" & _Richt & _
              "' WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@PlUmg", OleDb.OleDbType.Char).Value = If(_PlUmg, "")
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Sets the plan length and km value from the fields and resets the actual length to 0. Status
    ''' and the other columns keep their stored values.
    ''' </summary>
    Function UpdEASync(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long) As Boolean
        sql = "UPDATE EtAbschnitt SET EAPlanLg = " & _PlanLg & ", EAIstLg = 0, EAkmStand = " & _kmSt & _
            " WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Resets the actual length to 0, marks the row 'neu' and moves it to kmSt. Only _kmSt is
    ''' mirrored in the object, and only on success; _IstLg and _Status are not changed.
    ''' </summary>
    Function UpdIstLg0(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long, _
                       ByVal kmSt As Long) As Boolean
        sql = "UPDATE EtAbschnitt SET EAIstLg = " & 0 & ", EAStatus = 'neu'" & _
              ", EAkmStand = " & kmSt & _
               " WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
            _kmSt = kmSt

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Moves one row to a new km value and mirrors it into _kmSt after success. Other rows are not
    ''' shifted, so callers that renumber a whole stage must call this once per section.
    ''' </summary>
    Function UpdkmSt(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long, _
                       ByVal kmSt As Long) As Boolean
        sql = "UPDATE EtAbschnitt SET EAkmStand = " & kmSt & _
               " WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
            _kmSt = kmSt

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' The message for an actual length of 0 is only a warning; the update still runs with that 0.
    ''' Status goes through a parameter, and the numeric values are embedded in the SQL text.
    ''' </summary>
    Function UpdEAmod(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long) As Boolean
        ' Für Neueingabe und Modifikation eines bestehenden Etappenabsachnitts
        If _IstLg = 0 Then MsgBox("_IstLg = 0")
        sql = "UPDATE EtAbschnitt SET EAIstLg = " & _IstLg & ", EANeutrLg = " & _NeutrLg & ", EAkmStand = " & _kmSt & _
              ", EARichtung = " & _Richt & ", EAFahrZeit = " & _FZeit & ", EAStatus = ?" & _
                    " WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@Status", OleDb.OleDbType.Char).Value = If(_Status, "")
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Deletes one row. It returns True whenever the statement runs, even if no row matched,
    ''' because ExecuteNonQuery's row count is ignored.
    ''' </summary>
    Function DelByEtAbId(ByVal conDB As OleDbConnection, _
                         ByVal trans As OleDbTransaction, _
                         ByVal eaId As Long) As Boolean
        sql = "DELETE FROM EtAbschnitt WHERE EtAbId = " & eaId
        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

End Class
