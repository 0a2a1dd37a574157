' Clears the stored output of the last simulation from the AcqBcoTrab.mdb work database so that a
' new run starts empty, with what is cleared chosen by the current AcqModelo. Everything runs on
' one connection inside one transaction: first the result flags in Tk_Gerais are reset, then the
' model's result tables are emptied, and only then is the work committed. Any exception is shown
' in a message box whose text comes from the language table prepared at the start.
Imports OleDb
Imports Newtonsoft.Json
Imports PelsaVex.Uteis
Imports LorlaRel.NDK
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.Model

Partial Public Module modRotinasAcquaNetComum

#Region "Procedimentos para tabela AcqBcoTrab"

    '---------------------------------------------------------------------------------------
    ' sub : AcqApagaResultados
    ' datacriacao : 11/12/2004 16:22:02
    ' finalidade : limpar todos os dados de saída na base para nova simulação
    '---------------------------------------------------------------------------------------
    '
    Public Sub AcqApagaResultadosBco()

        ' Runs before the Try so that TxtIdioma already holds the localized text when the Catch
        ' builds its error message.
        AcqMontaIdioma()

        Try

            ' Inicializa variáveis e objetos de trabalho
            Using dbconn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            dbconn.Open()

            Using cmd As New OleDbCommand
            cmd.Connection = dbconn
            ' The flag update and every DELETE share this transaction, so if any statement throws,
            ' Commit is skipped and disposing the uncommitted transaction rolls the whole reset
            ' back.
            Using dbtrans As OleDbTransaction = dbconn.BeginTransaction(Data.IsolationLevel.ReadCommitted)
            cmd.Transaction = dbtrans

            ' valida alguns resultados da simulação conforme o modelo de dimensionamento
            Select Case AcqModelo
                ' Allocation and irrigation also reset the quality flag, since their branch below
                ' also empties the quality result tables.
                Case AcqMod.AcqModAloca, AcqMod.AcqModIrriga
                    cmd.CommandText = ("UPDATE Tk_Gerais SET TemResulAloca = 0, TemResulQual = 0, TemResulIrriga = 0")
                Case AcqMod.AcqModQual
                    cmd.CommandText = ("UPDATE Tk_Gerais SET TemResulQual = 0")
                Case AcqMod.AcqModCAR
                    cmd.CommandText = ("UPDATE Tk_Gerais SET CAR_TemResul = 0")
            End Select
            ' The flags are cleared before the rows are deleted, but both only take effect
            ' together at Commit.
            cmd.ExecuteNonQuery()

            ' Only allocation and irrigation empty these ten SC/PT result tables.
            If AcqModelo = AcqMod.AcqModAloca Or AcqModelo = AcqMod.AcqModIrriga Then
                cmd.CommandText = ("DELETE * FROM AcqResulResSC") ' apagando todos os dados de resultados da simulação
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulDemSC")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulPasSC")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulLnkSC")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulEstHidrSC")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulResPT")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulDemPT")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulPasPT")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulLnkPT")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqResulEstHidrPT")
                cmd.ExecuteNonQuery()
            End If

            ' For example, with AcqModelo = AcqModQual only TemResulQual is zeroed, the block
            ' above is skipped, and just these four quality tables are emptied.
            If AcqModelo = AcqMod.AcqModAloca Or AcqModelo = AcqMod.AcqModIrriga Or AcqModelo = AcqMod.AcqModQual Then

                cmd.CommandText = ("DELETE * FROM AcqQualResulLnkSC")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqQualResulLnkPT")
                cmd.ExecuteNonQuery()


                cmd.CommandText = ("DELETE * FROM AcqQualResulPtoSC")
                cmd.ExecuteNonQuery()

                cmd.CommandText = ("DELETE * FROM AcqQualResulPtoPT")
                cmd.ExecuteNonQuery()

            End If

            ' apagando todos os dados de resultados da simulação do módulo CAR
            If AcqModelo = AcqMod.AcqModCAR Then
                ' The CAR model clears only its own table, leaving allocation and quality results
                ' untouched.
                cmd.CommandText = ("DELETE * FROM AcqResulCAR")
                cmd.ExecuteNonQuery()
            End If

            'Commita transacao
            dbtrans.Commit()
            'close db connection
            cmd.Dispose()
            dbconn.Close()
            End Using
            End Using
            End Using

        Catch ex As Exception
            ' Reached on any failure, after the Using blocks have disposed the uncommitted
            ' transaction and closed the connection.
            MessageBox.Show(TxtIdioma(0) & " AcqApagaResultados." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

End Module
