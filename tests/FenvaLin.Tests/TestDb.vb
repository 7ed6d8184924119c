Imports System.IO
Imports FenvaLin.Server.DB_Daten
Imports Xunit

' All tests share the program's one connection (Allgemein.conn), so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test its own fresh database, made from the schema script on first use.
''' </summary>
Public Module TestDb
    Public Function Neu() As OleDb.OleDbConnection
        If Allgemein.conn IsNot Nothing Then Allgemein.conn.Close()
        Allgemein.conn = Nothing
        Allgemein.Datenbank = Path.Combine(Path.GetTempPath(), "fenvalin-test-" & Guid.NewGuid().ToString("N") & ".db")
        Return Allgemein.ConnectToAccess()
    End Function
End Module
