' Runs SQL against a Jet database file at AcqDirPrj & AcqNomePrj through one shared connection:
' Consultar returns rows as a DataTable, and Comando runs statements that return no rows.
Imports OleDb

Public Class BancoDados

    Dim BD_AcquaNet As OleDb.OleDbConnection

    Sub New()
        BD_AcquaNet = New OleDb.OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", AcqDirPrj & AcqNomePrj))
    End Sub

    Function Consultar(Query As String) As DataTable

        Dim isAdapter As New OleDbDataAdapter(Query, BD_AcquaNet)
        Dim idt_retorno As New DataTable()
        ' Fill opens the closed connection itself and closes it afterwards.
        isAdapter.Fill(idt_retorno)
        isAdapter.Dispose()
        Return idt_retorno

    End Function

    Sub Comando(Query As String)

        BD_AcquaNet.Open()
        Try
            Dim cmd As New OleDbCommand(Query, BD_AcquaNet)
            cmd.ExecuteNonQuery()
        Finally
            ' Runs even when ExecuteNonQuery throws, so the connection is never left open for
            ' later calls.
            BD_AcquaNet.Close()
        End Try

    End Sub

End Class
