' Builds the summary grid of the comparative-analysis screen, with one column per compared network
' run and fourteen fixed rows. Row labels come from TxtIdioma after AcqMontaIdioma has loaded
' them. Per-run values come from AcqVarAnaComp, which is read from index 1, so sheet column c
' shows entry c + 1. The interval, demand-type and optimisation texts, and the hydraulic start
' date, are read from entry 1 only and repeated in every column.
Imports Newtonsoft.Json
Imports LorlaRel.NDK
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Module modRotinasAcquaNetComum

#Region "Tela de Análises Comparativas - Tabela Resumo - Método para montar a tabela"

    Public Sub AcqMontaPlanAnaCompResumRedes(QualPlanSheet As SheetView)

        ' Loads the language texts first, because every label and text value below is read from
        ' TxtIdioma.
        Call AcqMontaIdioma()

        Dim coluna As Integer
        Dim linha As Integer
        Dim AcqStrIntervalo As String = ""
        Dim AcqStrPeriodoSimulacao As String = ""
        Dim AcqStrHidraulica As String = ""
        Dim AcqStrParaOtimizacao As String = ""
        Dim AcqStrTipoDemanda As String = ""

        ' AcqIntervalo picks the period unit used in the row headers, the interval text, and how
        ' precisely the start date is shown. For example, 1 uses the day format "dd/MMM/yyyy", and
        ' 2 adds the hour as "HH:00". Any value other than 0, 1 or 2 leaves all three strings
        ' empty.
        Select Case AcqVarAnaComp(1).AcqIntervalo
            Case 0
                AcqStrPeriodoSimulacao = TxtIdioma(183)
                AcqStrIntervalo = TxtIdioma(186)
                AcqStrHidraulica = Format(AcqVarAnaComp(1).AcqDataHoraIni, "MMM/yyyy")
            Case 1
                AcqStrPeriodoSimulacao = TxtIdioma(184)
                AcqStrIntervalo = TxtIdioma(187)
                AcqStrHidraulica = Format(AcqVarAnaComp(1).AcqDataHoraIni, "dd/MMM/yyyy")
            Case 2
                AcqStrPeriodoSimulacao = TxtIdioma(185)
                AcqStrIntervalo = TxtIdioma(188)
                AcqStrHidraulica = Format(AcqVarAnaComp(1).AcqDataHoraIni, "dd/MMM/yyyy HH:00")
        End Select

        Select Case AcqVarAnaComp(1).AcqTipoSimul
            Case 0
                AcqStrTipoDemanda = TxtIdioma(189)
            Case 1
                AcqStrTipoDemanda = TxtIdioma(194)
        End Select

        Select Case AcqVarAnaComp(1).AcqOptCalc
            Case 0
                AcqStrParaOtimizacao = TxtIdioma(190)
            Case 1
                AcqStrParaOtimizacao = TxtIdioma(191)
        End Select

        With QualPlanSheet

            ' Sizes the sheet to one column per compared run. The row count is fixed at 14 to
            ' match the header labels below.
            .ColumnCount = AcqTotAnaComp
            .RowCount = 14

            If .RowCount > 0 Then

                ' Empties the previous contents of the whole range before refilling it. The last
                ' argument True clears only the data.
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                For coluna = 0 To .ColumnCount - 1
                    ' Column headers are numbered from 1, so column 0 is labelled with
                    ' TxtIdioma(180) followed by " 1".
                    .ColumnHeader.Cells(0, coluna).Text = TxtIdioma(180) & " " & coluna + 1
                Next coluna

                .RowHeader.Cells(0, 0).Text = TxtIdioma(181)
                .RowHeader.Cells(1, 0).Text = TxtIdioma(161)
                .RowHeader.Cells(2, 0).Text = TxtIdioma(58)
                .RowHeader.Cells(3, 0).Text = TxtIdioma(65)
                .RowHeader.Cells(4, 0).Text = TxtIdioma(70)
                .RowHeader.Cells(5, 0).Text = TxtIdioma(77)
                .RowHeader.Cells(6, 0).Text = TxtIdioma(171)
                .RowHeader.Cells(7, 0).Text = TxtIdioma(175)
                .RowHeader.Cells(8, 0).Text = TxtIdioma(176)
                .RowHeader.Cells(9, 0).Text = TxtIdioma(182)
                .RowHeader.Cells(10, 0).Text = TxtIdioma(177)
                .RowHeader.Cells(11, 0).Text = TxtIdioma(172)
                ' The duration and horizon labels carry the period unit chosen above, for example
                ' TxtIdioma(173) followed by the unit in parentheses.
                .RowHeader.Cells(12, 0).Text = TxtIdioma(173) & " (" & AcqStrPeriodoSimulacao & ")"
                .RowHeader.Cells(13, 0).Text = TxtIdioma(174) & " (" & AcqStrPeriodoSimulacao & ")"

                .RowHeader.Columns(0).Width = 176
                For coluna = 0 To .ColumnCount - 1
                    .Columns(coluna).Width = 200
                Next coluna

                .ColumnHeader.Rows(0).Height = 55

                For linha = 0 To .RowCount - 1
                    .Rows(linha).Height = 32
                Next linha

                ' Centres and locks every data cell, so the summary can be read but not edited.
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .Locked = True
                End With

                For coluna = 0 To .ColumnCount - 1
                    For linha = 0 To .RowCount - 1
                        With .Cells(linha, coluna)
                            ' Rows 0, 6, 7, 8, 9 and 11 hold text, and the other eight rows hold
                            ' numbers. This split must be kept in step with the values assigned in
                            ' the loop below.
                            Select Case linha
                                Case 0, 6, 7, 8, 9, 11
                                    .CellType = AcqCellTxt01
                                Case 1, 2, 3, 4, 5, 10, 12, 13
                                    .CellType = AcqCellNum05
                            End Select
                        End With
                    Next linha
                Next coluna

                For coluna = 0 To .ColumnCount - 1
                    ' Row 0 shows the name that AcqNomeArq_Rota returns for this run's network
                    ' path when called with "Nome".
                    .Cells(0, coluna).Value = AcqNomeArq_Rota(AcqVarAnaComp(coluna + 1).AcqDirNomeRede, "Nome")
                    .Cells(1, coluna).Value = AcqVarAnaComp(coluna + 1).AcqTotPto
                    .Cells(2, coluna).Value = AcqVarAnaComp(coluna + 1).AcqTotRes
                    .Cells(3, coluna).Value = AcqVarAnaComp(coluna + 1).AcqTotDem
                    .Cells(4, coluna).Value = AcqVarAnaComp(coluna + 1).AcqTotPas
                    .Cells(5, coluna).Value = AcqVarAnaComp(coluna + 1).AcqTotLnk
                    .Cells(6, coluna).Value = AcqStrIntervalo
                    .Cells(7, coluna).Value = AcqStrTipoDemanda
                    .Cells(8, coluna).Value = AcqStrParaOtimizacao
                    If AcqVarAnaComp(coluna + 1).AcqAlgOti = 0 Then
                        .Cells(9, coluna).Value = TxtIdioma(192)
                    Else
                        .Cells(9, coluna).Value = TxtIdioma(193)
                    End If
                    ' When AcqOptCalc is 0, row 10 shows 0 instead of the run's AcqNumEH.
                    If AcqVarAnaComp(coluna + 1).AcqOptCalc = 0 Then
                        .Cells(10, coluna).Value = 0
                    Else
                        .Cells(10, coluna).Value = AcqVarAnaComp(coluna + 1).AcqNumEH
                    End If
                    .Cells(11, coluna).Value = AcqStrHidraulica
                    .Cells(12, coluna).Value = AcqVarAnaComp(coluna + 1).AcqDuracao
                    ' When AcqTipoSimul is 0, row 13 shows 0 instead of the run's AcqHorizonte.
                    If AcqVarAnaComp(coluna + 1).AcqTipoSimul = 0 Then
                        .Cells(13, coluna).Value = 0
                    Else
                        .Cells(13, coluna).Value = AcqVarAnaComp(coluna + 1).AcqHorizonte
                    End If
                Next coluna

            End If

        End With

    End Sub

#End Region

End Module
