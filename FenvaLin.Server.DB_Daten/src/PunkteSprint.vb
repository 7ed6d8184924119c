''' <summary>
''' Reads and writes rows of the PunkteSprint table, which hold points and a time credit (ZeitGut)
''' per place for one version and category. The select methods open a data reader in rst.
''' ReadNextPPZ must then be called repeatedly to advance that reader and copy the current row into
''' Platz, Punkte and ZeitGut, and it returns False once no row is left; Abschließen closes the
''' reader. InsAll and the two delete methods run inside a caller-supplied transaction, report
''' success as True and never commit or roll back themselves. Errors are shown in a message box
''' rather than rethrown, so callers only see a False result or an unchanged reader.
''' </summary>
Public Class PunkteSprint

    'Connection and Command
    Dim conn As OleDb.OleDbConnection
    Dim sql As String
    Dim cmd As OleDb.OleDbCommand
    Public rst As OleDb.OleDbDataReader
    Dim rstFound As Boolean

    Private _Vers As Integer
    Private _Kat As String
    ''' <summary>
    ''' Filled by ReadNextPPZ from the current row and reset to 0 when the reader runs out of rows.
    ''' </summary>
    Private _Platz, _Pkte, _ZtGut As Integer

#Region "Eigenschaften"

    Public Property Version() As Integer
        Get
            Return _Vers
        End Get
        Set(ByVal Value As Integer)
            _Vers = Value
        End Set
    End Property

    Public Property Kategorie() As String
        Get
            Return _Kat
        End Get
        Set(ByVal Value As String)
            _Kat = Value
        End Set
    End Property

    Public Property Platz() As Integer
        Get
            Return _Platz
        End Get
        Set(ByVal Value As Integer)
            _Platz = Value
        End Set
    End Property

    Public Property Punkte() As Integer
        Get
            Return _Pkte
        End Get
        Set(ByVal Value As Integer)
            _Pkte = Value
        End Set
    End Property

    Public Property ZeitGut() As Integer
        Get
            Return _ZtGut
        End Get
        Set(ByVal Value As Integer)
            _ZtGut = Value
        End Set
    End Property
#End Region

#Region "Datenbankzugriffe"

    Sub Abschließen(ByVal mitFinalize As Boolean)
        '## Sub wird aufgerufen, wenn das Objekt nicht mehr benötigt wird
        '## bitte die offenen Objekte hier abschließen oder aufräumen
        If rst IsNot Nothing Then rst.Close()
        '## sub von der eigenen instanz unterscheiden!!!

        If mitFinalize Then Finalize()
    End Sub

  sub SelPPZByVNrKatPltz(byVal conDB as Oledb.OledbConnection, byVal vers as integer, byVal kat as string, byVal pltz as integer)
    conn = conDB
    try
      sql = "SELECT Platz, Punkte, ZeitGut FROM PunkteSprint WHERE Version = " & vers & " AND Kategorie = ? AND Platz = " & pltz
      cmd = New OleDb.OleDbCommand(sql, conn)
      cmd.Parameters.AddWithValue("@Kategorie", kat)
      ' If this throws, rst is not reassigned and keeps whatever reader it held before the call.
      rst = cmd.ExecuteReader()
    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try

  End sub


  ''' <summary>
  ''' ORDER BY Platz makes successive ReadNextPPZ calls return places in ascending order, for
  ''' example 1, 2, 3.
  ''' </summary>
  Sub SelPPZByVNrKatSrtPkt(ByVal conDB As OleDb.OleDbConnection, _
                                 ByVal vers As Integer, _
                                 ByVal kat As String)

    conn = conDB
        Try
      sql = "SELECT Platz, Punkte, ZeitGut FROM PunkteSprint WHERE Version = " & vers & " AND Kategorie = ? ORDER BY Platz"
      cmd = New OleDb.OleDbCommand(sql, conn)
      cmd.Parameters.AddWithValue("@Kategorie", kat)
      rst = cmd.ExecuteReader()
    Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

  ''' <summary>
  ''' Same query, but the command is enlisted in trans. OleDb rejects a command that lacks the
  ''' pending transaction of its connection, so this overload is the one to use between a caller's
  ''' BeginTransaction and its commit.
  ''' </summary>
  Sub SelPPZByVNrKatSrtPkt(ByVal conDB As OleDb.OleDbConnection, _
                           ByVal trans As OleDb.OleDbTransaction, _
                           ByVal vers As Integer, _
                           ByVal kat As String)


        conn = conDB
        Try
            sql = "SELECT Platz, Punkte, ZeitGut FROM PunkteSprint WHERE Version = " & vers & " AND Kategorie = ? ORDER BY Platz"
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.AddWithValue("@Kategorie", kat)
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub


    'Einlesen der nächsten Datensätze
    Function ReadNextPPZ() As Boolean
        '## ließt immer die nächsten Datensätze ein ##
        '## beim Einlesen die Zuweisungen zu den Eigenschaften erstellen ##
        Try
            ' Read advances before any field is touched, so the first call positions the reader on
            ' the first row.
            rstFound = rst.Read()
            If rstFound Then
                ' GetInt16 expects 16-bit integer columns. Any other stored type throws, and the
                ' catch below turns that into a False result.
                _Platz = rst.GetInt16(rst.GetOrdinal("Platz"))
                _Pkte = rst.GetInt16(rst.GetOrdinal("Punkte"))
                _ZtGut = rst.GetInt16(rst.GetOrdinal("ZeitGut"))
            Else
                ' wenns keine datensätze mehr gibt, muss das lesen der daten unterbunden werden
                _Platz = Nothing                ' eigenschaften rücksetzen
                ' Assigning Nothing to an Integer stores 0, so after the last row Platz, Punkte
                ' and ZeitGut all read 0.
                _Pkte = Nothing
                _ZtGut = Nothing
            End If
        Catch ex As Exception
            ' Also reached when rst is Nothing because no select ran or it failed, so a loop such
            ' as Do While ReadNextPPZ simply does not execute.
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    'Einfügen eines neuen Datensatzes
    Public Function InsAll(ByVal conDB As OleDb.OleDbConnection, _
                           ByVal trans As OleDb.OleDbTransaction, _
                           ByVal vers As Integer, _
                           ByVal kat As String, _
                           ByVal pltz As Integer, _
                           ByVal pkte As String, _
                           ByVal zgut As Integer) As Boolean

        ' vorbereiten des statements
        Try
            ' Five positional placeholders. The parameters below must be added in exactly this
            ' column order, because OleDb ignores their names.
            sql = "INSERT INTO PunkteSprint (Version, Kategorie, PLatz, Punkte, Zeitgut) VALUES (?, ?, ?, ?, ?)"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)

            ' Parameters leeren
            cmd.Parameters.Clear()

            ' Parameters hinzufügen
            cmd.Parameters.Add("@Version", Oledb.OleDbType.SmallInt).Value = vers
            cmd.Parameters.Add("@Kategorie", OleDb.OleDbType.Char).Value = kat
            cmd.Parameters.Add("@PLatz", OleDb.OleDbType.SmallInt).Value = pltz
            ' pkte arrives as a String and is assigned to a SmallInt parameter. Conversion happens
            ' when the command executes, so non-numeric text fails there and InsAll returns False.
            cmd.Parameters.Add("@Punkte", OleDb.OleDbType.SmallInt).Value = pkte
            cmd.Parameters.Add("@Zeitgut", OleDb.OleDbType.SmallInt).Value = zgut

            ' Runs inside trans. Whether the row is kept depends on the caller committing that
            ' transaction.
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    'Löschen von Datensätzen
    Public Function DelByVersKat(ByVal conDB As OleDb.OleDbConnection, _
                                 ByVal trans As OleDb.OleDbTransaction, _
                                 ByVal vers As Integer, _
                                 ByVal kat As String) As Boolean

        ' vorbereiten des statements
        sql = "DELETE FROM PunkteSprint WHERE Version = " & vers & " AND Kategorie = ?"

        ' Removes every place for the given version and category. Matching zero rows is not an
        ' error and still returns True.
        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.AddWithValue("@Kategorie", kat)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

  ''' <summary>
  ''' Deletes only the row of one place. Success and failure are reported as in DelByVersKat, and
  ''' again nothing is committed here.
  ''' </summary>
  public function DelByVersKatPltz(byVal conDB as Oledb.OledbConnection, byVal trans as OleDb.OleDbTransaction, byVal vers as integer, byVal kat as string, byval pltz as integer) as boolean

    ' vorbereiten des statements
    sql = "DELETE FROM PunkteSprint WHERE Version = " & vers & " AND Kategorie = ? AND Platz = " & pltz

    try
      cmd = New Oledb.OledbCommand(sql, conDB, trans)
      cmd.Parameters.AddWithValue("@Kategorie", kat)
      cmd.ExecuteNonQuery
      rstFound = true
    catch ex as exception
      rstFound = false
      MsgBox(ex.tostring)
    end try
    return rstFound
  End function

#End Region


End Class
