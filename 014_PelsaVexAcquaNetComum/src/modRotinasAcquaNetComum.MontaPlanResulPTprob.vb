' Builds a spreadsheet page of ranked result curves: it sizes and labels the sheet from the
' simulation horizon, duration and interval type, then reads per-run values for each configured
' result from the work database or a compared network's connection. The values are summed into a
' matrix indexed by value slot and run, and written into that result's column block. In system
' mode, results that share an order number are summed into one block before it is written. Finally
' it derives chart limits and sorts every column on its own, pairing ranked values with the
' percentage in column 0.
Imports OleDb

Imports LorlaRel.NDK
Imports FarPoint.Win.Spread

Imports PelsaVex.Uteis
Imports Newtonsoft.Json

Partial Public Module modRotinasAcquaNetComum


#Region "Importação de dados de vazão e pressão"


    ''' <summary>
    ''' Both ByRef limits are reset to 0 before reading. For AcqResProbVfim, ValMaxGraf ends as the
    ''' largest VolMax total among the written blocks. For the three demand and link types, both
    ''' limits come from a scan of the filled sheet; for the other types ValMinGraf stays 0.
    ''' </summary>
    Public Sub AcqMontaPlanResulPTprob(ByVal QualPlanSheet As SheetView, ByRef ValMaxGraf As Single, ByRef ValMinGraf As Single)


        'objetivo: preencher a pagina do spread contendo os resultados em planilhas eletronicas de pressao/tempo normalizados
        'entrada: QualPlanSheet -> com da pagina
        '         ValMaxGraf -> referencia de entrada e saida, valor maxima da grafico
        Dim QualLinha, QualLinhaInd As Integer
        Dim QualColuna, QualColunaInd As Integer
        Dim QualGrupo As Integer
        Dim Mes As Integer
        Dim Data As Date
        Dim FimColuna As Boolean
        Dim TotalResulRel As Single
        Dim QteCol As Integer

        'variaveis de bancos de dados
        Dim AcqBcoVarTrab As OleDbConnection
        Dim CommBcoV As OleDbCommand = Nothing
        Dim ReadBcoV As OleDbDataReader = Nothing

        'tamanho dos vetores
        Dim MatrixResultV(,) As Single = Nothing

        ' For the hourly interval each horizon unit gets 12 monthly columns, so a horizon of 2
        ' gives QteCol = 24; the other two interval types get one column per horizon unit. Any
        ' other interval value leaves QteCol at 0.
        Select Case AcqTkG.AcqIntervalo
            Case AcqIntervHoraTrabalho
                QteCol = AcqTkG.AcqHorizonte * 12
            Case AcqIntervDiasTrabalho, AcqIntervLivre
                QteCol = AcqTkG.AcqHorizonte
        End Select

        With QualPlanSheet
            If AcqResulSist = False Then
                ' Column 0 holds the percentage, and each result or system group gets QteCol
                ' columns after it; with 3 results and QteCol = 24 this gives 3*24+1 = 73 columns.
                .ColumnCount = AcqTotResulPT * QteCol + 1
            Else
                .ColumnCount = AcqTotResulPTsist * QteCol + 1
            End If

            'preparando as linhas do plan com o total de linhas no intervalo
            .RowCount = AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
            'testando se tem linha
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                'definindo os cabecalhos
                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(198)
                If AcqResulSist = False Then
                    Select Case AcqTkG.AcqIntervalo
                        Case AcqIntervHoraTrabalho
                            'para cada numero de simulação tem um par (pto_retirada, pto_simulacao)
                            For QualLinha = 1 To AcqTotResulPT
                                QualColuna = 0
                                For Mes = 1 To QteCol
                                    Data = DateAdd(DateInterval.Month, CDbl(Mes - 1), AcqTkG.AcqDataHoraIni)
                                    ' QualColuna here counts years. It starts at 1 on the first
                                    ' month and rises on every January, so a March start labels
                                    ' March to December as year 1 and the following January (Mes =
                                    ' 11) as year 2.
                                    If (Data.Month = 1) Or (Data.Month > 1 And Mes = 1) Then
                                        QualColuna = QualColuna + 1
                                    End If
                                    ' Header column for result r and month m is (r-1)*QteCol + m;
                                    ' for example r = 2, m = 5, QteCol = 24 gives column 29. The
                                    ' month name is cut from AcqNomeMeses in 3-character slots.
                                    .ColumnHeader.Cells(0, (QualLinha - 1) * QteCol + Mes).Text = AcqVarResul(QualLinha).AcqLegenda & ", " & AcqNomeMeses.Substring((Data.Month - 1) * 3, 3) & "/" & TxtIdioma(9) & " " & CStr(QualColuna)
                                Next
                            Next
                        Case AcqIntervDiasTrabalho
                            'para cada numero de simulação tem um par (pto_retirada, pto_simulacao)
                            For QualLinha = 1 To AcqTotResulPT
                                For Mes = 1 To QteCol
                                    .ColumnHeader.Cells(0, (QualLinha - 1) * QteCol + Mes).Text = AcqVarResul(QualLinha).AcqLegenda & ", " & TxtIdioma(7) & " " & CStr(Mes)
                                Next
                            Next
                        Case AcqIntervLivre
                            'para cada numero de simulação tem um par (pto_retirada, pto_simulacao)
                            For QualLinha = 1 To AcqTotResulPT
                                For Mes = 1 To QteCol
                                    .ColumnHeader.Cells(0, (QualLinha - 1) * QteCol + Mes).Text = AcqVarResul(QualLinha).AcqLegenda & ", " & TxtIdioma(8) & " " & CStr(Mes)
                                Next
                            Next
                    End Select
                Else
                    Select Case AcqTkG.AcqIntervalo
                        Case AcqIntervHoraTrabalho
                            ' In system mode QualLinhaInd is the next order number to label, so
                            ' only the first result met with each order number in sequence writes
                            ' the block headers. The block position comes from the order number,
                            ' not from the result index.
                            QualLinhaInd = 1
                            For QualLinha = 1 To AcqTotResulPT
                                If AcqVarResul(QualLinha).AcqOrdemResul = QualLinhaInd Then
                                    QualColuna = 0
                                    For Mes = 1 To QteCol
                                        Data = DateAdd(DateInterval.Month, CDbl(Mes - 1), AcqTkG.AcqDataHoraIni)
                                        If (Data.Month = 1) Or (Data.Month > 1 And Mes = 1) Then
                                            QualColuna = QualColuna + 1
                                        End If
                                        .ColumnHeader.Cells(0, (QualLinhaInd - 1) * QteCol + Mes).Text = AcqVarResul(QualLinha).AcqLegenda & ", " & AcqNomeMeses.Substring((Data.Month - 1) * 3, 3) & "/" & TxtIdioma(9) & " " & CStr(QualColuna)
                                    Next
                                    QualLinhaInd = QualLinhaInd + 1
                                End If
                            Next
                        Case AcqIntervDiasTrabalho
                            QualLinhaInd = 1
                            For QualLinha = 1 To AcqTotResulPT
                                If AcqVarResul(QualLinha).AcqOrdemResul = QualLinhaInd Then
                                    For Mes = 1 To QteCol
                                        .ColumnHeader.Cells(0, (QualLinhaInd - 1) * QteCol + Mes).Text = AcqVarResul(QualLinha).AcqLegenda & ", " & TxtIdioma(7) & " " & CStr(Mes)
                                    Next
                                    QualLinhaInd = QualLinhaInd + 1
                                End If
                            Next
                        Case AcqIntervLivre
                            QualLinhaInd = 1
                            For QualLinha = 1 To AcqTotResulPT
                                If AcqVarResul(QualLinha).AcqOrdemResul = QualLinhaInd Then
                                    For Mes = 1 To QteCol
                                        .ColumnHeader.Cells(0, (QualLinhaInd - 1) * QteCol + Mes).Text = AcqVarResul(QualLinha).AcqLegenda & ", " & TxtIdioma(8) & " " & CStr(Mes)
                                    Next
                                    QualLinhaInd = QualLinhaInd + 1
                                End If
                            Next
                    End Select
                End If

                ' Rows are numbered from 1 and correspond to runs before sorting.
                For QualLinha = 0 To .RowCount - 1
                    .RowHeader.Cells(QualLinha, 0).Text = TxtIdioma(197) & " " & CStr(QualLinha + 1)
                Next

                .ColumnHeader.Rows(0).Height = 67
                .RowHeader.Columns(0).Width = 120

                For QualColuna = 0 To .ColumnCount - 1
                    .Columns(QualColuna).Width = 120
                Next

                'setando a celula com o numero de casas decimais e formato
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .CellType = AcqCellNum01
                    ' Every cell starts at 0, so cells that no branch below writes still read as
                    ' numbers in the extreme scan and in the sort.
                    .Value = 0
                End With
            End If
        End With

        'definindo o par da rede atual para ser comparado e elementos para retirada e simulação de pressao
        AcqBcoVarTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb" & ";Jet OLEDB:Database Password=" & "<DATABASE_PASSWORD>")

        ' The connection is opened outside the Try, and the Finally block below closes it whatever
        ' happens in the loop.
        AcqBcoVarTrab.Open()
        Try

            'variavel contendo o total acumulado maximo da rede
            ValMaxGraf = 0
            ValMinGraf = 0
            TotalResulRel = 0

            ' QualGrupo is the order number of the system group currently being summed; it only
            ' advances when comparing in system mode.
            QualGrupo = 1
            For QualLinha = 1 To AcqTotResulPT

                ' For probability results the reference total is VolMax of the element. A single
                ' result keeps only its own value, while system mode adds the values of every
                ' member of the group.
                Select Case AcqResultadoPT
                    Case AcqResulPT.AcqResProbVfim, AcqResulPT.AcqResProbMIN
                        If AcqEstaComparando = False Then
                            With AcqVarResul(QualLinha)
                                CommBcoV = New OleDbCommand("SELECT VolMax FROM Tk_Res_FEA WHERE NumPonto = ?", AcqBcoVarTrab)
                                CommBcoV.Parameters.AddWithValue("@NumPonto", .AcqNumElemento)
                            End With
                        Else
                            With AcqVarResul(QualLinha)
                                ' When comparing networks, the query runs on the compared
                                ' network's own connection, chosen by AcqNumRede, not on the work
                                ' database opened above.
                                CommBcoV = New OleDbCommand("SELECT VolMax FROM Tk_Res_FEA WHERE NumPonto = ?", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                                CommBcoV.Parameters.AddWithValue("@NumPonto", .AcqNumElemento)
                            End With
                        End If

                        ReadBcoV = CommBcoV.ExecuteReader
                        'varrendo o banco de dados
                        If ReadBcoV.Read Then
                            If AcqResulSist = False Then
                                TotalResulRel = ReadBcoV.GetFloat(ReadBcoV.GetOrdinal("VolMax"))
                            Else
                                TotalResulRel = TotalResulRel + ReadBcoV.GetFloat(ReadBcoV.GetOrdinal("VolMax"))
                            End If
                        End If
                        ReadBcoV.Close()
                        ReadBcoV = Nothing
                        CommBcoV.Dispose()
                End Select

                If AcqEstaComparando = False Then
                    With AcqVarResul(QualLinha)
                        ' Column and table names come from the result definition and are
                        ' concatenated into the text; only the element number is a parameter.
                        ' OleDb binds "?" by position, so the parameter name is not used.
                        CommBcoV = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = ? ORDER BY Rodada, NumValor;", AcqBcoVarTrab)
                        CommBcoV.Parameters.AddWithValue("@NumElemento", .AcqNumElemento)
                    End With
                Else
                    With AcqVarResul(QualLinha)
                        CommBcoV = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = ? ORDER BY Rodada, NumValor;", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                        CommBcoV.Parameters.AddWithValue("@NumElemento", .AcqNumElemento)
                    End With
                End If

                ReadBcoV = CommBcoV.ExecuteReader

                'varrendo o banco de dados
                If AcqResulSist = False Then
                    ' A single result starts each element with an empty matrix. In system mode the
                    ' matrix is created only for the first result and is otherwise kept, so group
                    ' members accumulate into it until the block is written and reset below.
                    ReDim MatrixResultV(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                Else
                    If QualLinha = 1 Then
                        ReDim MatrixResultV(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                    End If
                End If

                While ReadBcoV.Read
                    ' NumValor selects the month or day slot and Rodada the run; rows with the
                    ' same pair add up, which is how system members are summed. Index 0 in both
                    ' dimensions is never filled, because the loops below start at 1.
                    MatrixResultV(ReadBcoV.GetValue(ReadBcoV.GetOrdinal("NumValor")), ReadBcoV.GetValue(ReadBcoV.GetOrdinal("Rodada"))) += ReadBcoV.GetValue(ReadBcoV.GetOrdinal("xxx"))
                End While
                'fechando
                ReadBcoV.Close()
                ReadBcoV = Nothing
                CommBcoV.Dispose()

                FimColuna = False

                ' A group ends when the next result has a higher order number; for example, orders
                ' 1,1,2 close group 1 after the second result. This check only runs when comparing
                ' in system mode.
                If AcqEstaComparando = True And AcqResulSist = True Then
                    If QualLinha < AcqTotResulPT Then
                        If AcqVarResul(QualLinha + 1).AcqOrdemResul > QualGrupo Then
                            QualGrupo = QualGrupo + 1
                            FimColuna = True
                        End If
                    End If
                End If

                ' The block is written for every result when not in system mode. In system mode it
                ' is written when a group ends or at the last result.
                If AcqResulSist = False Or (AcqResulSist = True And QualLinha = AcqTotResulPT) Or (AcqResulSist = True And FimColuna = True) Then
                    With QualPlanSheet

                        'preenchendo a planilha em questao
                        If AcqResulSist = False Then
                            For Mes = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                                QualLinhaInd = Mes - 1
                                For QualColuna = 1 To QteCol
                                    QualColunaInd = (QualLinha - 1) * QteCol + QualColuna
                                    If QualColunaInd = 1 Then
                                        ' Column 0 receives the run's position as a percentage of
                                        ' the run count; with 4 runs it becomes 25, 50, 75, 100.
                                        ' It is written only once per row, while the first data
                                        ' column is being filled.
                                        .Cells(QualLinhaInd, 0).Value = Mes / (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) * 100
                                    End If
                                    Select Case AcqResultadoPT
                                        'para relatorios temporais, a checagem de valores extremos é feito de forma individual
                                        Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqLnkGarQotm
                                            'relatorios normais
                                            .Cells(QualLinhaInd, QualColunaInd).Value = MatrixResultV(QualColuna, Mes)
                                        ' Probability values are expressed as a percentage of the
                                        ' VolMax total; a value of 30 with a total of 120 becomes
                                        ' 25.
                                        Case AcqResulPT.AcqResProbVfim
                                            'casos especiais (probabilidades)
                                            .Cells(QualLinhaInd, QualColunaInd).Value = MatrixResultV(QualColuna, Mes) / TotalResulRel * 100
                                        ' Other result types, including AcqResProbMIN, write
                                        ' nothing here, so their cells keep the 0 set during sheet
                                        ' setup.
                                        Case Else
                                End Select
                                Next QualColuna
                            Next Mes
                        Else
                            For Mes = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                                QualLinhaInd = Mes - 1
                                For QualColuna = 1 To QteCol
                                    ' In system mode the block is placed by the group's order
                                    ' number, using the last result read, so all members of a
                                    ' group land in one block.
                                    QualColunaInd = (AcqVarResul(QualLinha).AcqOrdemResul - 1) * QteCol + QualColuna
                                    If QualColunaInd = 1 Then
                                        .Cells(QualLinhaInd, 0).Value = Mes / (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) * 100
                                    End If
                                    Select Case AcqResultadoPT
                                        'para relatorios temporais, a checagem de valores extremos é feito de forma individual
                                        Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqLnkGarQotm
                                            'relatorios normais
                                            .Cells(QualLinhaInd, QualColunaInd).Value = MatrixResultV(QualColuna, Mes)
                                        Case AcqResulPT.AcqResProbVfim
                                            'casos especiais (probabilidades)
                                            .Cells(QualLinhaInd, QualColunaInd).Value = MatrixResultV(QualColuna, Mes) / TotalResulRel * 100
                                        Case Else
                                End Select
                                Next QualColuna
                            Next Mes
                        End If
                    End With
                    'resetando vetores para resultados PrecTempoTotal e PrecTempoFEA
                    If AcqResultadoPT = AcqResulPT.AcqResProbVfim And TotalResulRel > ValMaxGraf Then
                        ' Only probability results feed the chart maximum from the VolMax total.
                        ' The total is cleared afterwards so the next block starts its own sum.
                        ValMaxGraf = TotalResulRel
                    End If
                    TotalResulRel = 0

                    'preparando para uma nova leitura
                    ReDim MatrixResultV(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                End If

            Next QualLinha

            'definindo dois dos valores como limite
            Select Case AcqResultadoPT
                ' Column 0 is skipped because it holds percentages. Because both limits start at
                ' 0, ValMinGraf never ends above 0 and ValMaxGraf never ends below it.
                Case AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqLnkGarQotm
                    With QualPlanSheet
                        'varrendo a planilha e verificando extremos
                        For QualLinha = 0 To .RowCount - 1
                            For QualColuna = 1 To .ColumnCount - 1
                                If CSng(.Cells(QualLinha, QualColuna).Value) < ValMinGraf Then
                                    ValMinGraf = CSng(.Cells(QualLinha, QualColuna).Value)
                                ElseIf CSng(.Cells(QualLinha, QualColuna).Value) > ValMaxGraf Then
                                    ValMaxGraf = CSng(.Cells(QualLinha, QualColuna).Value)
                                End If
                            Next
                        Next
                    End With
            End Select

            With QualPlanSheet
                'ordenando os resultados
                For QualColuna = 0 To .ColumnCount - 1
                    ' Each column is sorted separately, in opposite directions for column 0 and
                    ' the data columns. With 4 runs in a guarantee report, column 0 ascends
                    ' 25..100 while the data descend, so row 0 pairs 25 with the largest value.
                    ' Probability reports reverse both directions.
                    Dim SortKeys(0) As SortInfo

                    If QualColuna = 0 Then
                        Select Case AcqResultadoPT
                            Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqLnkGarQotm
                                SortKeys(0) = New SortInfo(QualColuna, True)
                            Case AcqResulPT.AcqResProbVfim
                                SortKeys(0) = New SortInfo(QualColuna, False)
                        End Select
                    Else
                        Select Case AcqResultadoPT
                            Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqLnkGarQotm
                                SortKeys(0) = New SortInfo(QualColuna, False)
                            Case AcqResulPT.AcqResProbVfim
                                SortKeys(0) = New SortInfo(QualColuna, True)
                        End Select
                    End If

                    ' Each sort covers one column only, so after the loop a row no longer holds
                    ' values from one run; each column becomes an independent ranked curve.
                    .SortRange(0, QualColuna, .RowCount, 1, True, SortKeys)
                Next
            End With

        Finally
            ' The reader and command may still be open if an exception was raised mid-loop.
            ' Closing the connection here releases the work database on every exit path.
            If ReadBcoV IsNot Nothing AndAlso Not ReadBcoV.IsClosed Then ReadBcoV.Close()
            If CommBcoV IsNot Nothing Then CommBcoV.Dispose()
            AcqBcoVarTrab.Close()
        End Try

    End Sub

#End Region

End Module
