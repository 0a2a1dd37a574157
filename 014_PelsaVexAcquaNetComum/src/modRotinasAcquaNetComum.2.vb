Imports LorlaRel.NDK
Imports System.Drawing
Imports OleDb

Partial Public Module modRotinasAcquaNetComum


#Region "Rotinas Diversas"

    ''' <summary>
    ''' Deletes every pipe segment whose end node is 0 or null from the local work database,
    ''' removing both its attribute row (_FEA) and its geometry row (_GEO).
    ''' </summary>
    Private Sub AcqApagaLnkSemPtoFim()
        Dim QtosAresta As Integer
        Dim IdAresta() As Integer
        Dim QualReg As OleDbDataReader
        Dim QualConexao As OleDbConnection
        Dim QualComando As OleDbCommand
        Dim QualTrans As OleDbTransaction
        QualConexao = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualConexao.Open()
        QualComando = New OleDbCommand("SELECT UID FROM " & AcqNomeTabela(5) & "_FEA WHERE NoFim = 0 OR ISNULL(NoFim)", QualConexao)
        QualReg = QualComando.ExecuteReader
        ' All UIDs are read and the reader is closed before any delete runs. An OLE DB connection
        ' to Jet allows only one open reader, so deleting while reading would fail.
        Do While QualReg.Read
            QtosAresta += 1
            ' IdAresta is 1-based and grows by one slot per row. Slot 0 stays unused, and the loop
            ' at 300 relies on that.
            ReDim Preserve IdAresta(QtosAresta)
            IdAresta(QtosAresta) = QualReg(0)
        Loop
        QualReg.Close()
        QualReg = Nothing
        QualComando.Dispose()
        ' With no orphan segments, no transaction is opened and the connection is simply closed.
        If QtosAresta > 0 Then
            QualComando = New OleDbCommand
            QualComando.Connection = QualConexao
            ' Every delete for every UID shares one transaction, so the _FEA and _GEO rows of the
            ' batch are committed together at 306.
            QualTrans = QualConexao.BeginTransaction(IsolationLevel.ReadCommitted)
            QualComando.Transaction = QualTrans
            For Acont As Integer = 1 To QtosAresta
                QualComando.CommandText = "DELETE * FROM " & AcqNomeTabela(5) & "_FEA WHERE UID = " & IdAresta(Acont)
                QualComando.ExecuteNonQuery()
                ' The _FEA row and the _GEO row of the same segment share the UID, so both are
                ' deleted to keep the two tables in step.
                QualComando.CommandText = "DELETE * FROM " & AcqNomeTabela(5) & "_GEO WHERE UID = " & IdAresta(Acont)
                QualComando.ExecuteNonQuery()
            Next
            QualTrans.Commit()
            QualComando.Dispose()
        End If
        QualConexao.Close()
    End Sub


#End Region

End Module
