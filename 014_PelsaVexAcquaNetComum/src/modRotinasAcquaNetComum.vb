Option Explicit On

Imports PelsaVex.AcquaNetRelax
Imports PelsaVex.Uteis
Imports LorlaRel.NDK

Partial Public Module modRotinasAcquaNetComum

#Region "Definição das variáveis"
    'Indicações visualizadas na mensagem de erro ao carregar arquivos
#End Region

    Public Sub AcqAcertaBcoDataHoraIni()

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'acerta a data para armazenamento dos dados

        Dim Sx As String

        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        ' All table changes run in one transaction and are committed together after the loop.
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 6
            Dim EhVT = True
            Select Case Ai
                Case 1 : Sx = "AcqVazNat"
                Case 2 : Sx = "AcqResVmetaSC"
                Case 3 : Sx = "AcqDemDemSC"
                Case 4 : Sx = "AcqLnkCmaxSC"
                Case 5 : Sx = "AcqQualConcSC"
                Case 6 : Sx = "AcqPasLancSC"
            End Select
            'Valores constantes: somente acerta a data
            If (Ai = 2 And AcqTkG.AcqCte_ResVmeta) Or (Ai = 3 And AcqTkG.AcqCte_DemDem) Or (Ai = 4 And AcqTkG.AcqCte_LnkCmax) Or (Ai = 6 And AcqTkG.AcqCte_PasLanc) Then
                ' Tables whose panel is set to constant keep their rows; only the Data column is
                ' moved to the new start, so the constant value still applies from the first step.
                EhVT = False
                QualOleCommand.CommandText = "UPDATE " + Sx + " SET Data = @A"
                QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni)
                QualOleCommand.ExecuteNonQuery()
            End If
            ' AcqVazNat and AcqQualConcSC have no constant flag, so they are always trimmed here.
            ' Rows dated before the new start fall outside the study and are deleted.
            If EhVT Then
                QualOleCommand.CommandText = "DELETE * FROM " + Sx + " WHERE Data < @A"
                ' Parameters are added again on every pass and never cleared. OLE DB binds by
                ' position, not by name, so the first @A in the collection is the one used. This
                ' works because every pass adds the same value.
                QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni)
                QualOleCommand.ExecuteNonQuery()
            End If
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoDuracaoData()

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'acerta o fim do período a partir da duração, quando esta é em anos, meses ou dias

        Dim Sx As String

        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 6
            Dim EhVT = True
            Select Case Ai
                Case 1 : Sx = "AcqVazNat"
                Case 2 : Sx = "AcqResVmetaSC"
                Case 3 : Sx = "AcqDemDemSC"
                Case 4 : Sx = "AcqLnkCmaxSC"
                Case 5 : Sx = "AcqQualConcSC"
                Case 6 : Sx = "AcqPasLancSC"
            End Select
            'Valores constantes não são apagados
            If (Ai = 2 And AcqTkG.AcqCte_ResVmeta) Or (Ai = 3 And AcqTkG.AcqCte_DemDem) Or (Ai = 4 And AcqTkG.AcqCte_LnkCmax) Or (Ai = 6 And AcqTkG.AcqCte_PasLanc) Then
                ' Constant-valued tables are left as they are, because their rows are not tied to
                ' the period's end.
                EhVT = False
            End If
            If EhVT Then
                ' Rows at or after start plus duration lie past the new end. For example, interval
                ' 0 with duration 10 keeps only the first ten years after the start.
                QualOleCommand.CommandText = "DELETE * FROM " + Sx + " WHERE Data >= @A"
                ' The interval code sets the unit of AcqDuracao: 0 is years, 1 is days and 2 is
                ' hours.
                Select Case AcqTkG.AcqIntervalo
                    Case 0 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni.AddYears(AcqTkG.AcqDuracao))
                    Case 1 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni.AddDays(AcqTkG.AcqDuracao))
                    Case 2 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni.AddHours(AcqTkG.AcqDuracao))
                End Select
                QualOleCommand.ExecuteNonQuery()
            End If
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoDuracaoNumValor()

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'acerta o fim do período a partir da duração, quando esta é em números de intervalos
        'ou inteiro de 12 meses

        Dim Sx As String, Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 2
            Select Case Ai
                Case 1 : Sx = "AcqResEvap"
                Case 2 : Sx = "AcqIrrRslKVEP"
            End Select

            'Apaga os que em valor de intervalo excederem o novo fim do horizonte
            QualOleCommand.CommandText = "DELETE * FROM " + Sx + " WHERE NumValor > @A"
            Select Case AcqTkG.AcqIntervalo
                ' With interval 0 these tables hold a fixed cycle of 12 values, so NumValor up to
                ' 12 is kept whatever the duration.
                Case 0 : QualOleCommand.Parameters.AddWithValue("@A", 12)
                ' For intervals 1 and 2 the duration is a count of steps, so NumValor above that
                ' count is deleted.
                Case 1, 2 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDuracao)
            End Select
            QualOleCommand.ExecuteNonQuery()
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoHorizonte()
        'Pesquisa Valores

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'acerta o fim do período a partir do horizonte em número de anos

        Dim Sx As String
        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 5
            Select Case Ai
                Case 1 : Sx = "AcqResVmetaPT"
                Case 2 : Sx = "AcqDemDemPT"
                Case 3 : Sx = "AcqLnkCmaxPT"
                Case 4 : Sx = "AcqPasLancPT"
                Case 5 : Sx = "AcqQualConcPT"
            End Select

            'Apaga os que em valor de intervalo excederem o novo fim do horizonte
            QualOleCommand.CommandText = "DELETE * FROM " + Sx + " WHERE NumValor > @A"
            Select Case AcqTkG.AcqIntervalo
                ' With interval 0 the horizon in years is turned into a count of 12 steps per
                ' year. For example, a horizon of 5 keeps NumValor 1 to 60.
                Case 0 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqHorizonte * 12)
                Case 1, 2 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqHorizonte)
            End Select
            QualOleCommand.ExecuteNonQuery()
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoIntervalo()
        'foi mudado o intervalo, todos os dados precisam ser removidos

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'apaga todos os dados das séries

        Dim Sx As String
        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 13
            Select Case Ai
                Case 1 : Sx = "AcqVazNat"
                Case 2 : Sx = "AcqResVmetaSC"
                Case 3 : Sx = "AcqResVmetaPT"
                Case 4 : Sx = "AcqResEvap"
                Case 5 : Sx = "AcqDemDemSC"
                Case 6 : Sx = "AcqDemDemPT"
                Case 7 : Sx = "AcqLnkCmaxSC"
                Case 8 : Sx = "AcqLnkCmaxPT"
                Case 9 : Sx = "AcqIrrRslKVEP"
                Case 10 : Sx = "AcqQualConcSC"
                Case 11 : Sx = "AcqPasLancSC"
                Case 12 : Sx = "AcqPasLancPT"
                Case 13 : Sx = "AcqQualConcPT"
            End Select

            ' A change of interval makes every stored date and step index meaningless, so all 13
            ' series tables are emptied with no filter.
            QualOleCommand.CommandText = "DELETE * FROM " + Sx
            QualOleCommand.ExecuteNonQuery()
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoNumEH()

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'apaga todos os dados de EH acima do limite

        Dim Sx As String
        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Exclui as infos associadas aos estados hidrológicos que não mais comparecerão
        'ao problema

        'Varre as tabelas dos painéis
        For Ai = 1 To 10
            Select Case Ai
                Case 1 : Sx = "AcqResPrior"
                Case 2 : Sx = "AcqResVmetaSC"
                Case 3 : Sx = "AcqResVmetaPT"
                Case 4 : Sx = "AcqDemDemSC"
                Case 5 : Sx = "AcqDemDemPT"
                Case 6 : Sx = "AcqDemPrior"
                Case 7 : Sx = "AcqLnkCmaxSC"
                Case 8 : Sx = "AcqLnkCmaxPT"
                Case 9 : Sx = "AcqFrontEH"
                Case 10 : Sx = "AcqIrrRslPrior"
            End Select
            'Monta o comando para a tabela correspondente
            Select Case Ai
                ' State tables keep EstHidr from 1 up to AcqNumEH.
                Case 1 To 8, 10
                    QualOleCommand.CommandText = "DELETE * FROM " + Sx + " WHERE EstHidr > @A"
                Case 9 'EH mais de fronteira
                    ' Boundaries lie between consecutive states, so there is one fewer than the
                    ' number of states. For example, AcqNumEH = 3 keeps EstHidr 1 to 3 and
                    ' NumFront up to 2.
                    QualOleCommand.CommandText = "DELETE * FROM " + Sx + " WHERE NumFront > @A - 1"
            End Select
            ' The value is bound after the command text is set; the order does not matter, because
            ' the text is only sent on ExecuteNonQuery.
            QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqNumEH)

            QualOleCommand.ExecuteNonQuery()
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()


    End Sub

    Public Sub AcqAcertaBcoRemovePT()

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'apaga todos os dados referentes a um período de tempo, para pesquisa de valores e variáveis por painel

        Dim Sx As String
        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 5
            Select Case Ai
                Case 1 : Sx = "AcqResVmetaPT"
                Case 2 : Sx = "AcqDemDemPT"
                Case 3 : Sx = "AcqLnkCmaxPT"
                Case 4 : Sx = "AcqPasLancPT"
                Case 5 : Sx = "AcqQualConcPT"
            End Select

            ' Only the PT tables are emptied; the matching SC tables are left untouched.
            QualOleCommand.CommandText = "DELETE * FROM " + Sx
            QualOleCommand.ExecuteNonQuery()
        Next


        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoRemoveSC()

        'Descrição: Prepara o banco de dados para o intervalo de interesse
        'apaga todos os dados dentro do intervalo de tempo

        Dim Sx As String
        Dim Ai As Integer

        'Acerta a string com o nome da tabela
        Sx = ""

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand()
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)

        QualOleCommand.Transaction = RastreiaTrans

        'Varre as tabelas dos painéis
        For Ai = 1 To 5
            Select Case Ai
                Case 1 : Sx = "AcqResVmetaSC"
                Case 2 : Sx = "AcqDemDemSC"
                Case 3 : Sx = "AcqLnkCmaxSC"
                Case 4 : Sx = "AcqPasLancSC"
                Case 5 : Sx = "AcqQualConcSC"
            End Select

            ' Only the SC tables are emptied; the PT tables are left untouched.
            QualOleCommand.CommandText = "DELETE * FROM " + Sx
            QualOleCommand.ExecuteNonQuery()
        Next

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoVarCtePT(QualTab As String)

        'Descrição: remove os dados da tabela de variáveis constantes para pesquisa de valores com o programa
        'que se segue

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand()
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Apaga os dados da tabela

        QualOleCommand.CommandText = "DELETE * FROM " + QualTab + " WHERE Valor > @A"
        QualOleCommand.Parameters.AddWithValue("@A", 1)
        QualOleCommand.ExecuteNonQuery()

        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    Public Sub AcqAcertaBcoVarCteSC(QualTab As String)

        'Descrição: remove os dados da tabela de variáveis constantes para preenchimento com programa prévio

        'Abre o banco de dados
        Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualOleConn.Open()

        'Abre a transação
        Dim QualOleCommand As New OleDb.OleDbCommand()
        QualOleCommand.Connection = QualOleConn
        Dim RastreiaTrans As OleDb.OleDbTransaction
        RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
        QualOleCommand.Transaction = RastreiaTrans

        'Apaga os dados da tabela

        QualOleCommand.CommandText = "DELETE * FROM " + QualTab + " WHERE Data > @A"
        ' Every listed interval binds the same start date, so only rows dated on or before the
        ' start survive.
        Select Case AcqTkG.AcqIntervalo
            Case 0 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni)
            Case 1 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni)
            Case 2 : QualOleCommand.Parameters.AddWithValue("@A", AcqTkG.AcqDataHoraIni)
        End Select
        QualOleCommand.ExecuteNonQuery()


        'Confirma a transação e fecha o banco de dados
        RastreiaTrans.Commit()
        QualOleCommand.Dispose()
        QualOleConn.Close()

    End Sub

    ''' <summary>
    ''' Returns the start date fitted to the interval.
    ''' </summary>
    Public Function AcqAcertaDataHoraIni(QualInt As Int32, QualDHI As Date) As Date

        ' For intervals 0 and 1 the time of day is dropped, so 14:30 becomes 00:00 of the same
        ' day. Interval 2 counts hours, so the time is kept.
        If QualInt = 0 Or QualInt = 1 Then
            QualDHI = New Date(QualDHI.Year, QualDHI.Month, QualDHI.Day)
        End If

        AcqAcertaDataHoraIni = QualDHI

    End Function

    ''' <summary>
    ''' Removes the AcquaNet layers from both viewers and writes the resulting map extent into the
    ''' layer table.
    ''' </summary>
    Public Sub AcqAcertaDimLayersAcquaNet(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, AcqIsol As Boolean)

        'Importa os valores para o idioma selecionado
        AcqMontaIdioma()

        Try

            'Conforme a verificação dos elementos, sai
            If AcqTemElementoAcquaNet() Then Exit Sub

            'Apaga os layers do Acquanet
            For Ai As Int32 = 1 To 5
                ' Each delete has its own Try, so a layer missing from one viewer does not stop
                ' the others from being removed.
                Try
                    GisViewer.Delete(AcqNomeLayer(Ai))
                Catch ex As Exception
                End Try
                Try
                    GisMiniViewer.Delete(AcqNomeLayer(Ai))
                Catch ex As Exception
                End Try
            Next

            'Caso isolado recalcula a extensão
            If AcqIsol Then
                ' In the isolated case the extent is recomputed after the deletes, so it covers
                ' only the layers that remain.
                GisViewer.RecalcExtent()
                GisViewer.FullExtent()
            End If

            'Caso existir algum objeto
            If GisViewer.Items.Count > 0 Then

                'Pega a extensão total da tela
                Dim QualExtent As TGIS_Extent = GisViewer.Extent
                Dim QualExtXMin As Double = QualExtent.XMin
                Dim QualExtXMax As Double = QualExtent.XMax
                Dim QualExtYMin As Double = QualExtent.YMin
                Dim QualExtYMax As Double = QualExtent.YMax

                'Abre o Banco
                Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                QualOleConn.Open()

                'Abre a transação
                Dim QualOleCommand As New OleDb.OleDbCommand()
                QualOleCommand.Connection = QualOleConn
                Dim RastreiaTrans As OleDb.OleDbTransaction
                RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
                QualOleCommand.Transaction = RastreiaTrans

                'Atualiza somente as dimensões, pois os demais continuam valendo
                QualOleCommand.CommandText = "UPDATE ttkGISLayerSQL SET XMIN = @XMin, XMAX = @XMax, YMIN = @YMin, YMAX = @YMax"
                ' The coordinates are stored as text. ToString uses the current culture, so the
                ' decimal separator follows the machine's regional settings.
                QualOleCommand.Parameters.AddWithValue("@XMin", QualExtXMin.ToString)
                QualOleCommand.Parameters.AddWithValue("@XMax", QualExtXMax.ToString)
                QualOleCommand.Parameters.AddWithValue("@YMin", QualExtYMin.ToString)
                QualOleCommand.Parameters.AddWithValue("@YMax", QualExtYMax.ToString)
                QualOleCommand.ExecuteNonQuery()

                'Fecha o BD
                RastreiaTrans.Commit()
                QualOleCommand.Dispose()
                QualOleConn.Close()

            End If

        Catch ex As Exception

            ' TxtIdioma is filled by AcqMontaIdioma at the top of this method. The error is shown
            ' to the user and not rethrown.
            MessageBox.Show(TxtIdioma(0) & " AcqAcertaDimLayersAcquaNet." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    ''' <summary>
    ''' The cell is editable only for one formula choice; any other choice forces a fixed value.
    ''' </summary>
    Public Sub AcqAcertaFormulaK2(QualPlanSheet As FarPoint.Win.Spread.SheetView, QualRow As Int32, QualCol As Int32, QualFormula As String)

        'Descrição: acerta o tratamento para a especificação da formulação K2 para modelo de onda cinemática

        With QualPlanSheet.Cells(QualRow, QualCol)
            ' Items(4) is the fifth entry of the combo list. Only that choice unlocks the cell for
            ' free input.
            If QualFormula = AcqCellCmbDboOdFormulaK2.Items(4) Then
                .Locked = False
                .BackColor = Color.White
            Else
                ' The cell is reset to 0.5 and locked, and the pale yellow background marks it as
                ' not editable.
                .Value = 0.5
                .Locked = True
                .BackColor = Color.FromArgb(255, 255, 204)
            End If
        End With

    End Sub

End Module
