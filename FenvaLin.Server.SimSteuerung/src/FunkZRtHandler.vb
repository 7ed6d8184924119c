Imports FenvaLin.Server.Simulator
Imports OleDb

''' <summary>
''' Removes what an earlier save of this stage or of a later day left, inside ZielHandler's
''' transaction, so that the stage can be saved again.
''' </summary>
Public Class FunkZRtHandler

    Public Sub delEtpErgebnis(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal sim As SimSimulation)
        Dim cmd As New OleDbCommand("DELETE FROM SimEtpErgebnis WHERE SimId = ? AND EFlfdTag >= ?", conDB, trans)
        cmd.Parameters.Add("@simId", OleDbType.Integer).Value = sim.SimId
        cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = sim.SimEtpLfdTag
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub delEtpStand(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal sim As SimSimulation)
        Dim cmd As New OleDbCommand("DELETE FROM SimStand WHERE SimId = ? AND EFlfdTag >= ?", conDB, trans)
        cmd.Parameters.Add("@simId", OleDbType.Integer).Value = sim.SimId
        cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = sim.SimEtpLfdTag
        cmd.ExecuteNonQuery()
    End Sub

End Class
