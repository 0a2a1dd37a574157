' Builds the layout of one FarPoint spreadsheet sheet for the data table chosen by the shared
' AcqDados selector: it sizes the grid, writes column and row headers, sets widths, cell types and
' default values, and locks cells that must not be edited. Sizes come from the shared AcqTkG
' settings (EH count, duration, horizon, interval, simulation type) and from AcqTotDados. Element
' names, network names and colours come from AcqVarDados, which is read from index 1 upward. The
' same AcqDados value is tested in several Select Case blocks in turn, so a table kind left out of
' a later block gets no headers or formatting from it. When AcqEstaComparando is set, labels carry
' the network name, rows or columns are tinted with each element's colour, and the whole grid is
' locked at the end.
Option Strict On
Imports System.Math
Imports System.Drawing.Color
Partial Public Module modRotinasAcquaNetComum


    '' tab dados planilha
    Public Sub AcqMontaPlanDados(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView, ByVal NumSheetView As Integer)


        '' mensagens idioma
        Call AcqMontaIdioma()

        ' Loop counters shared by all the blocks below: j and k walk the element and sub-column
        ' (or sub-row) indexes of grouped layouts, l walks columns, n walks rows, and i counts
        ' years in the horizon month labels.
        Dim i, j, k, l, n As Integer

        ' Date of the row being labelled, obtained by adding the row index in months, days or
        ' hours to AcqTkG.AcqDataHoraIni.
        Dim dTempo As Date


        '' numero de colunas
        With QualPlanSheet

            ' Column count per table kind. Fixed counts hold attributes of one element per row,
            ' counts based on AcqTotDados give one column or a fixed group of columns per element,
            ' and AcqTkG.AcqNumEH multiplies that for tables with one column per EH. A table kind
            ' not listed here keeps the sheet's previous ColumnCount.
            Select Case AcqDados
                Case AcqDad.AcqResVolCarac

                    .ColumnCount = 3

                Case AcqDad.AcqResTabCAV

                    .ColumnCount = 3

                Case AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem

                    ' One column per EH; each row will hold one element, since the row count below
                    ' is AcqTotDados for these kinds.
                    .ColumnCount = AcqTkG.AcqNumEH

                Case AcqDad.AcqResQnat, AcqDad.AcqResEvap, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqPasLanc, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp

                    ' One column per element in AcqVarDados; the rows are time steps.
                    .ColumnCount = AcqTotDados

                Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax

                    ' Elements times EH columns, grouped by element: with 4 elements and AcqNumEH
                    ' = 3 this gives 12 columns, and element 2 occupies columns 3 to 5.
                    .ColumnCount = AcqTkG.AcqNumEH * AcqTotDados

                Case AcqDad.AcqDemLanc

                    .ColumnCount = 2

                Case AcqDad.AcqLnkCarac, AcqDad.AcqQual_LnkCarac

                    .ColumnCount = 10

                Case AcqDad.AcqQual_ResCini, AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                    .ColumnCount = 11

                Case AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat

                    .ColumnCount = 4

                Case AcqDad.AcqQual_LnkColiFosf

                    ' Grouped columns per element: 2 here, then 5, 11 and 6 in the following
                    ' cases. The header and default-value loops further down use the same group
                    ' sizes in their index arithmetic, so these multipliers must stay in step with
                    ' them.
                    .ColumnCount = 2 * AcqTotDados

                Case AcqDad.AcqQual_LnkDBOOD

                    .ColumnCount = 5 * AcqTotDados

                Case AcqDad.AcqQual_LnkAlgas

                    .ColumnCount = 11 * AcqTotDados

                Case AcqDad.AcqQual_LnkNitro

                    .ColumnCount = 6 * AcqTotDados

            End Select


            '' numeros de linhas
            Select Case AcqDados

                ' One row per element for the tables whose columns are attributes.
                Case AcqDad.AcqResVolCarac, AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem, AcqDad.AcqLnkCarac, AcqDad.AcqQual_ResCini, AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat, AcqDad.AcqQual_LnkCarac, AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                    .RowCount = AcqTotDados

                Case AcqDad.AcqResTabCAV

                    ' Twenty rows per element. The row-header loop and the locking at the end both
                    ' treat each element as a block of 20 rows starting at a multiple of 20.
                    .RowCount = AcqTotDados * 20

                Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp

                    ' Time-series row count: when AcqTipoSimul is 0 the span is AcqDuracao,
                    ' otherwise AcqHorizonte. Interval 0 counts in months, so a span of 5 gives 60
                    ' rows, while intervals 1 and 2 use the span directly as the number of daily
                    ' or hourly rows. Any other AcqIntervalo leaves RowCount as the sheet already
                    ' had it.
                    Select Case AcqTkG.AcqTipoSimul
                        Case 0
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    .RowCount = AcqTkG.AcqDuracao * 12
                                Case 1, 2
                                    .RowCount = AcqTkG.AcqDuracao
                            End Select
                        Case Else
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    .RowCount = AcqTkG.AcqHorizonte * 12
                                Case 1, 2
                                    .RowCount = AcqTkG.AcqHorizonte
                            End Select
                    End Select

                ' Inflow tables always use AcqDuracao, whatever AcqTipoSimul is.
                Case AcqDad.AcqResQnat, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat

                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            .RowCount = AcqTkG.AcqDuracao * 12
                        Case 1, 2
                            .RowCount = AcqTkG.AcqDuracao
                    End Select

                ' With the monthly interval these tables have exactly 12 rows, one per calendar
                ' month rather than one per month of the run; other intervals use AcqDuracao rows.
                Case AcqDad.AcqResEvap, AcqDad.AcqQual_LnkColiFosf, AcqDad.AcqQual_LnkDBOOD, AcqDad.AcqQual_LnkAlgas, AcqDad.AcqQual_LnkNitro

                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            .RowCount = 12
                        Case 1, 2
                            .RowCount = AcqTkG.AcqDuracao
                    End Select

                Case AcqDad.AcqDemLanc

                    ' Three rows per element, matching the three-row blocks labelled in the
                    ' row-header section.
                    .RowCount = AcqTotDados * 3

            End Select


            ' A computed count of zero skips all the work below, for example with no elements or a
            ' zero duration, so ranges ending at .RowCount - 1 are never built. Inside, the grid
            ' is cleared over its new size, then headers, widths, cell types, default values and
            ' locks are written in that order.
            If .RowCount > 0 Then

                '' limpando conteudo planilha
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)


                '' cabeçalhos coluna
                Select Case AcqDados

                    ' Headers are written into column-header row 0 only. Fixed layouts take their
                    ' texts from fixed TxtIdioma indexes, here 85 to 87.
                    Case AcqDad.AcqResVolCarac

                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(85)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(86)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(87)

                    Case AcqDad.AcqResTabCAV

                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(2)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(3)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(4)

                    Case AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem

                        ' With AcqOptCalc = 0 only the first column receives a header,
                        ' TxtIdioma(5). Otherwise every EH column is labelled TxtIdioma(6)
                        ' followed by its 1-based number, so column index 2 shows number 3.
                        If AcqTkG.AcqOptCalc = 0 Then

                            .ColumnHeader.Cells(0, 0).Text = TxtIdioma(5)

                        Else

                            For l = 0 To .ColumnCount - 1

                                .ColumnHeader.Cells(0, l).Text = TxtIdioma(6) & " " & CStr(l + 1)

                            Next

                        End If


                    Case AcqDad.AcqResQnat, AcqDad.AcqResEvap, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqPasLanc, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Column l shows element l + 1 because AcqVarDados is read from index
                            ' 1; this relies on ColumnCount having been set to AcqTotDados above.
                            For l = 0 To .ColumnCount - 1

                                .ColumnHeader.Cells(0, l).Text = AcqVarDados(l + 1).AcqNomeElemento

                            Next

                            '' dados comparados
                        Else

                            For l = 0 To .ColumnCount - 1

                                ' In comparison mode the header reads "network: element", and the
                                ' whole column, rows 0 to RowCount - 1, is filled with that
                                ' element's RGB colour.
                                .ColumnHeader.Cells(0, l).Text = AcqVarDados(l + 1).AcqNomeRede & ": " & AcqVarDados(l + 1).AcqNomeElemento

                                '' formato celula - cor para dados comparados
                                .Cells(0, l, .RowCount - 1, l).BackColor = FromArgb(AcqVarDados(l + 1).AcqCorR, AcqVarDados(l + 1).AcqCorG, AcqVarDados(l + 1).AcqCorB)

                            Next

                        End If

                    Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Column index ((j - 1) * AcqNumEH) + k - 1 places each element's EH
                            ' columns side by side. With AcqNumEH = 3, element j = 2 and EH k = 1
                            ' land in column 3, labelled "name - EH 1".
                            For j = 1 To AcqTotDados

                                For k = 1 To AcqTkG.AcqNumEH

                                    .ColumnHeader.Cells(0, ((j - 1) * AcqTkG.AcqNumEH) + k - 1).Text = AcqVarDados(j).AcqNomeElemento & " - EH " & CStr(k)

                                Next

                            Next


                            '' dados comparados
                        Else

                            For j = 1 To AcqTotDados

                                For k = 1 To AcqTkG.AcqNumEH

                                    ' Uses the same index arithmetic as the branch above, adds the
                                    ' network prefix and paints each EH column over all rows with
                                    ' its element's colour.
                                    .ColumnHeader.Cells(0, ((j - 1) * AcqTkG.AcqNumEH) + k - 1).Text = AcqVarDados(j).AcqNomeRede & ": " & AcqVarDados(j).AcqNomeElemento & " - EH " & CStr(k)

                                    '' formato celula - cor para dados comparados
                                    .Cells(0, (((j - 1) * AcqTkG.AcqNumEH) + (k - 1)), .RowCount - 1, (((j - 1) * AcqTkG.AcqNumEH) + (k - 1))).BackColor = FromArgb(AcqVarDados(j).AcqCorR, AcqVarDados(j).AcqCorG, AcqVarDados(j).AcqCorB)

                                Next

                            Next

                        End If

                    Case AcqDad.AcqDemLanc

                        ' Two fixed headers for the two-column table.
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(11)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(12)

                    Case AcqDad.AcqLnkCarac

                        ' Ten fixed headers, TxtIdioma 88 to 97, one for each column set above.
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(88)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(89)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(90)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(91)
                        .ColumnHeader.Cells(0, 4).Text = TxtIdioma(92)
                        .ColumnHeader.Cells(0, 5).Text = TxtIdioma(93)
                        .ColumnHeader.Cells(0, 6).Text = TxtIdioma(94)
                        .ColumnHeader.Cells(0, 7).Text = TxtIdioma(95)
                        .ColumnHeader.Cells(0, 8).Text = TxtIdioma(96)
                        .ColumnHeader.Cells(0, 9).Text = TxtIdioma(97)


                    Case AcqDad.AcqQual_ResCini, AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                        ' Eleven fixed headers, TxtIdioma 102 to 112.
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(102)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(103)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(104)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(105)
                        .ColumnHeader.Cells(0, 4).Text = TxtIdioma(106)
                        .ColumnHeader.Cells(0, 5).Text = TxtIdioma(107)
                        .ColumnHeader.Cells(0, 6).Text = TxtIdioma(108)
                        .ColumnHeader.Cells(0, 7).Text = TxtIdioma(109)
                        .ColumnHeader.Cells(0, 8).Text = TxtIdioma(110)
                        .ColumnHeader.Cells(0, 9).Text = TxtIdioma(111)
                        .ColumnHeader.Cells(0, 10).Text = TxtIdioma(112)


                    Case AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat

                        ' Fixed headers TxtIdioma 113 to 116 for the four columns.
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(113)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(114)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(115)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(116)


                    Case AcqDad.AcqQual_LnkCarac

                        ' Fixed headers TxtIdioma 117 to 126 for the ten columns.
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(117)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(118)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(119)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(120)
                        .ColumnHeader.Cells(0, 4).Text = TxtIdioma(121)
                        .ColumnHeader.Cells(0, 5).Text = TxtIdioma(122)
                        .ColumnHeader.Cells(0, 6).Text = TxtIdioma(123)
                        .ColumnHeader.Cells(0, 7).Text = TxtIdioma(124)
                        .ColumnHeader.Cells(0, 8).Text = TxtIdioma(125)
                        .ColumnHeader.Cells(0, 9).Text = TxtIdioma(126)


                        '' conecxao qualidade: coliformes e fosforo
                    Case AcqDad.AcqQual_LnkColiFosf

                        '' dados nao comparados
                        If Not AcqEstaComparando Then
 
                            ' Two headers per element, each "element - text", with TxtIdioma(127)
                            ' for k = 1 and TxtIdioma(128) for k = 2; element j = 3 gets columns 4
                            ' and 5. These quality-link headers are written only outside
                            ' comparison mode, and this block writes none in comparison mode.
                            For j = 1 To AcqTotDados

                                For k = 1 To 2

                                    .ColumnHeader.Cells(0, ((j - 1) * 2) + k - 1).Text = AcqVarDados(j).AcqNomeElemento & " - " & TxtIdioma(127 + k - 1)

                                Next

                            Next

                        End If


                        '' conecxao qualidade: dbo e od
                    Case AcqDad.AcqQual_LnkDBOOD

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Five headers per element, using texts TxtIdioma(129) to
                            ' TxtIdioma(133); element j = 2 covers columns 5 to 9.
                            For j = 1 To AcqTotDados

                                For k = 1 To 5

                                    .ColumnHeader.Cells(0, ((j - 1) * 5) + k - 1).Text = AcqVarDados(j).AcqNomeElemento & " - " & TxtIdioma(129 + k - 1)

                                Next

                            Next

                        End If


                        '' conecxao qualidade: algas
                    Case AcqDad.AcqQual_LnkAlgas

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Eleven headers per element, using texts TxtIdioma(134) to
                            ' TxtIdioma(144), starting at column (j - 1) * 11.
                            For j = 1 To AcqTotDados

                                For k = 1 To 11

                                    .ColumnHeader.Cells(0, ((j - 1) * 11) + k - 1).Text = AcqVarDados(j).AcqNomeElemento & " - " & TxtIdioma(134 + k - 1)

                                Next

                            Next

                        End If


                        '' conecxao qualidade: nitrogenio
                    Case AcqDad.AcqQual_LnkNitro

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Six headers per element, using texts TxtIdioma(145) to
                            ' TxtIdioma(150), starting at column (j - 1) * 6.
                            For j = 1 To AcqTotDados

                                For k = 1 To 6

                                    .ColumnHeader.Cells(0, ((j - 1) * 6) + k - 1).Text = AcqVarDados(j).AcqNomeElemento & " - " & TxtIdioma(145 + k - 1)

                                Next

                            Next

                        End If

                End Select

                '' cabeçalhos linha
                Select Case AcqDados

                    ' One row per element, with row n naming element n + 1; RowCount equals
                    ' AcqTotDados for every kind listed here.
                    Case AcqDad.AcqResVolCarac, AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem, AcqDad.AcqLnkCarac, AcqDad.AcqQual_ResCini, AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat, AcqDad.AcqQual_LnkCarac, AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            For n = 0 To .RowCount - 1
                                .RowHeader.Cells(n, 0).Text = AcqVarDados(n + 1).AcqNomeElemento
                            Next

                            '' dados comparados
                        Else

                            For n = 0 To .RowCount - 1

                                ' Comparison mode tints the whole row, columns 0 to ColumnCount -
                                ' 1, with the element colour.
                                .RowHeader.Cells(n, 0).Text = AcqVarDados(n + 1).AcqNomeRede & ": " & AcqVarDados(n + 1).AcqNomeElemento

                                '' formato celula - cor para dados comparados
                                .Cells(n, 0, n, .ColumnCount - 1).BackColor = FromArgb(AcqVarDados(n + 1).AcqCorR, AcqVarDados(n + 1).AcqCorG, AcqVarDados(n + 1).AcqCorB)

                            Next

                        End If

                    Case AcqDad.AcqResTabCAV

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Each element's name repeats on all 20 rows of its block, so element
                            ' j = 2 labels rows 20 to 39.
                            For j = 1 To AcqTotDados

                                For k = 1 To 20

                                    .RowHeader.Cells(((j - 1) * 20) + k - 1, 0).Text = AcqVarDados(j).AcqNomeElemento

                                Next

                            Next

                            '' dados comparados
                        Else

                            For j = 1 To AcqTotDados

                                For k = 1 To 20

                                    ' In comparison mode every row of the block is painted with
                                    ' that element's colour across all columns.
                                    .RowHeader.Cells(((j - 1) * 20) + k - 1, 0).Text = AcqVarDados(j).AcqNomeRede & ": " & AcqVarDados(j).AcqNomeElemento

                                    '' formato da célula - cor para dados comparados
                                    .Cells(((j - 1) * 20) + k - 1, 0, ((j - 1) * 20) + k - 1, .ColumnCount - 1).BackColor = FromArgb(AcqVarDados(j).AcqCorR, AcqVarDados(j).AcqCorG, AcqVarDados(j).AcqCorB)

                                Next

                            Next

                        End If

                    Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp

                        ' When AcqTipoSimul is 0, rows carry calendar dates counted from
                        ' AcqDataHoraIni. Otherwise they carry relative labels built from
                        ' TxtIdioma texts and a counter.
                        If AcqTkG.AcqTipoSimul = 0 Then

                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    ' Each row's date is computed afresh from AcqDataHoraIni
                                    ' rather than from the previous row, so the labels never
                                    ' drift; only the month and year are shown.
                                    For j = 0 To .RowCount - 1
                                        dTempo = DateAdd(DateInterval.Month, CDbl(j), AcqTkG.AcqDataHoraIni)
                                        ' The month abbreviation is the three-character slice of
                                        ' AcqNomeMeses at offset (Month - 1) * 3, so that string
                                        ' must hold at least 36 characters. April, for example,
                                        ' takes characters 9 to 11.
                                        .RowHeader.Cells(j, 0).Text = AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & dTempo.Year
                                    Next
                                Case 1
                                    For j = 0 To .RowCount - 1
                                        dTempo = DateAdd(DateInterval.Day, CDbl(j), AcqTkG.AcqDataHoraIni)
                                        ' Daily rows add j days to the start. DateAdd rolls over
                                        ' month ends, so the day restarts at 1 together with the
                                        ' next month's slice.
                                        .RowHeader.Cells(j, 0).Text = CStr(dTempo.Day) & "/" & AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & dTempo.Year
                                    Next
                                Case 2
                                    For j = 0 To .RowCount - 1
                                        dTempo = DateAdd(DateInterval.Hour, CDbl(j), AcqTkG.AcqDataHoraIni)
                                        ' Hourly rows add j hours, and passing midnight advances
                                        ' the day part. The hour is not zero-padded, so hour 9
                                        ' shows as "9:00".
                                        .RowHeader.Cells(j, 0).Text = CStr(dTempo.Day) & "/" & AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & dTempo.Year & " " & dTempo.Hour & ":00"
                                    Next
                            End Select

                        Else

                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    ' i counts horizon years: it rises on the first row and on
                                    ' every January after it. Starting in March, row 0 is year 1
                                    ' and the next January starts year 2. Starting in January, row
                                    ' 0 raises i only once, through the Month = 1 test.
                                    i = 0
                                    For j = 0 To .RowCount - 1
                                        dTempo = DateAdd(DateInterval.Month, CDbl(j), AcqTkG.AcqDataHoraIni)
                                        If dTempo.Month = 1 Or (dTempo.Month > 1 And j = 0) Then i = i + 1
                                        ' The label is the month slice, "/", TxtIdioma(9) and the
                                        ' year counter, so no calendar year appears.
                                        .RowHeader.Cells(j, 0).Text = AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & TxtIdioma(9) & " " & i
                                    Next
                                Case 1
                                    For j = 0 To .RowCount - 1
                                        ' Daily and hourly horizon rows are simply numbered from 1
                                        ' after TxtIdioma(7) or TxtIdioma(8).
                                        .RowHeader.Cells(j, 0).Text = TxtIdioma(7) & " " & CStr(j + 1)
                                    Next
                                Case 2
                                    For j = 0 To .RowCount - 1
                                        .RowHeader.Cells(j, 0).Text = TxtIdioma(8) & " " & CStr(j + 1)
                                    Next
                            End Select

                        End If

                    Case AcqDad.AcqResQnat, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat

                        ' Inflow series are always labelled with calendar dates, using the same
                        ' month, day and hour formats as the duration branch above.
                        Select Case AcqTkG.AcqIntervalo
                            Case 0

                                For j = 0 To .RowCount - 1
                                    dTempo = DateAdd(DateInterval.Month, CDbl(j), AcqTkG.AcqDataHoraIni)
                                    .RowHeader.Cells(j, 0).Text = AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & dTempo.Year
                                Next
                            Case 1
                                For j = 0 To .RowCount - 1
                                    dTempo = DateAdd(DateInterval.Day, CDbl(j), AcqTkG.AcqDataHoraIni)
                                    .RowHeader.Cells(j, 0).Text = CStr(dTempo.Day) & "/" & AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & dTempo.Year
                                Next
                            Case 2
                                For j = 0 To .RowCount - 1
                                    dTempo = DateAdd(DateInterval.Hour, CDbl(j), AcqTkG.AcqDataHoraIni)
                                    .RowHeader.Cells(j, 0).Text = CStr(dTempo.Day) & "/" & AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3) & "/" & dTempo.Year & " " & dTempo.Hour & ":00"
                                Next

                        End Select

                    Case AcqDad.AcqResEvap, AcqDad.AcqQual_LnkColiFosf, AcqDad.AcqQual_LnkDBOOD, AcqDad.AcqQual_LnkAlgas, AcqDad.AcqQual_LnkNitro

                        Select Case AcqTkG.AcqIntervalo
                            Case 0

                                For j = 0 To .RowCount - 1
                                    dTempo = DateAdd(DateInterval.Month, CDbl(j), AcqTkG.AcqDataHoraIni)
                                    ' Only the month slice is shown, because these 12 rows stand
                                    ' for calendar months. With a start month other than January,
                                    ' the first row is that month and the list wraps around the
                                    ' year.
                                    .RowHeader.Cells(j, 0).Text = AcqNomeMeses.Substring((dTempo.Month - 1) * 3, 3)
                                Next

                            Case 1
                                For j = 0 To .RowCount - 1
                                    ' With daily or hourly intervals these rows are numbered from
                                    ' 1 instead of dated.
                                    .RowHeader.Cells(j, 0).Text = TxtIdioma(7) & " " & CStr(j + 1)
                                Next
                            Case 2
                                For j = 0 To .RowCount - 1
                                    .RowHeader.Cells(j, 0).Text = TxtIdioma(8) & " " & CStr(j + 1)
                                Next
                        End Select

                    Case AcqDad.AcqDemLanc

                        '' dados nao comparados
                        If Not AcqEstaComparando Then

                            ' Each element names three consecutive rows, matching RowCount =
                            ' AcqTotDados * 3; element j = 2 labels rows 3 to 5.
                            For j = 1 To AcqTotDados

                                For k = 1 To 3

                                    .RowHeader.Cells(((j - 1) * 3) + k - 1, 0).Text = AcqVarDados(j).AcqNomeElemento

                                Next

                            Next

                            '' dados comparados
                        Else

                            For j = 1 To AcqTotDados

                                For k = 1 To 3

                                    ' In comparison mode each of the three rows is painted across
                                    ' all columns with the element colour.
                                    .RowHeader.Cells(((j - 1) * 3) + k - 1, 0).Text = AcqVarDados(j).AcqNomeRede & ": " & AcqVarDados(j).AcqNomeElemento

                                    '' formato da célula - cor para dados comparados
                                    .Cells(((j - 1) * 3) + k - 1, 0, ((j - 1) * 3) + k - 1, .ColumnCount - 1).BackColor = FromArgb(AcqVarDados(j).AcqCorR, AcqVarDados(j).AcqCorG, AcqVarDados(j).AcqCorB)

                                Next

                            Next

                        End If

                End Select

                ' The header row height and the widths below are fixed values, applied after all
                ' header texts are set.
                .ColumnHeader.Rows(0).Height = 67


                '' largura primeira coluna
                If Not AcqEstaComparando Then

                    ' The row-header column is 120 wide when names carry no network prefix;
                    ' comparison mode widens it to 200 for the "network: element" text.
                    .RowHeader.Columns(0).Width = 120

                Else

                    .RowHeader.Columns(0).Width = 200

                End If

                '' largura das colunas
                For l = 0 To .ColumnCount - 1
                    ' Every data column gets the same width, whatever the length of its header.
                    .Columns(l).Width = 120
                Next


                ' Alignment, cell type and default value are set once over the whole grid. The
                ' value is written into every cell of the range, so each cell starts with it.
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)

                    '' primeiro alinhamento
                    .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                    '' formato tabelas com valores numericos
                    Select Case AcqDados

                        ' These table kinds use one numeric format over all cells. Kinds missing
                        ' from this list, such as AcqDemLanc, AcqLnkCarac and the quality link
                        ' tables, are typed column by column in the next block.
                        Case AcqDad.AcqResVolCarac, AcqDad.AcqResTabCAV, AcqDad.AcqResQnat, AcqDad.AcqDemDem, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc, AcqDad.AcqQual_ResCini, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp, AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                            ' AcqLnkCmax starts every cell at 1000; the other numeric tables
                            ' listed here start at 0.
                            .CellType = AcqCellNum01
                            Select Case AcqDados
                                Case AcqDad.AcqLnkCmax
                                    .Value = 1000
                                Case Else
                                    .Value = 0
                            End Select

                        Case AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem

                            ' Priority tables start at 99 for AcqResPriorVolMeta and at 1 for
                            ' AcqDemPriorDem, sharing one cell type.
                            .CellType = AcqCellNum02
                            Select Case AcqDados
                                Case AcqDad.AcqResPriorVolMeta
                                    .Value = 99
                                Case AcqDad.AcqDemPriorDem
                                    .Value = 1
                            End Select

                        Case AcqDad.AcqResVolMeta

                            ' AcqResVolMeta is the only one of these uniform tables whose cells
                            ' start at 1.
                            .CellType = AcqCellNum03
                            .Value = 1

                        Case AcqDad.AcqResEvap

                            ' AcqResEvap and the treatment tables below each get their own numeric
                            ' type and start at 0.
                            .CellType = AcqCellNum04
                            .Value = 0

                        Case AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat

                            .CellType = AcqCellNum07
                            .Value = 0

                    End Select

                End With
                

                '' formato tabelas com dados varios
                Select Case AcqDados

                    Case AcqDad.AcqDemLanc

                        ' Column 0 of every row uses the combo cell type; column 1 is numeric with
                        ' a default of 0.
                        .Cells(0, 0, .RowCount - 1, 0).CellType = AcqCellCmbDemLanc

                        With .Cells(0, 1, .RowCount - 1, 1)
                            .CellType = AcqCellNum03
                            .Value = 0
                        End With

                    Case AcqDad.AcqLnkCarac

                        ' A new check-box cell type is created on each call, captioned with
                        ' TxtIdioma(98), and later assigned to column 7.
                        Dim AcqCellChk01 As New FarPoint.Win.Spread.CellType.CheckBoxCellType

                        AcqCellChk01.Caption = TxtIdioma(98)

                        '' coluna nome do arquivo
                        With .Cells(0, 0, .RowCount - 1, 1)
                            ' Columns 0 and 1 share the text cell type. Outside comparison mode
                            ' they are tinted light yellow and locked; in comparison mode they
                            ' stay unlocked here, but the final step locks the whole grid anyway.
                            .CellType = AcqCellTxt01
                            '' edicao nao permitida quando dados comparados
                            If Not AcqEstaComparando Then
                                .BackColor = LightYellow
                                .Locked = True
                            End If
                        End With

                        '' coluna usar dados resultados
                        With .Cells(0, 2, .RowCount - 1, 2)
                            ' Column 2 is numeric at 0 and, like columns 0 and 1, is locked and
                            ' tinted outside comparison mode.
                            .CellType = AcqCellNum01
                            .Value = 0
                            '' edicao nao permitida quando dados comparados
                            If Not AcqEstaComparando Then
                                .BackColor = LightYellow
                                .Locked = True
                            End If
                        End With

                        '' colunas nome do eh, nome de elemento, x inical e y inicial
                        With .Cells(0, 3, .RowCount - 1, 4)
                            ' Columns 3 and 4 share one numeric type with a default of 0.
                            .CellType = AcqCellNum01
                            .Value = 0
                        End With

                        '' coluna nome do elemento comparado
                        With .Cells(0, 5, .RowCount - 1, 5)
                            ' Columns 5, 6, 8 and 9 each get their own numeric cell type; all
                            ' default to 0 except column 8.
                            .CellType = AcqCellNum05
                            .Value = 0
                        End With

                        '' coluna percentual area nome do eh
                        With .Cells(0, 6, .RowCount - 1, 6)
                            .CellType = AcqCellNum03
                            .Value = 0
                        End With

                        '' coluna cor do elemento
                        .Cells(0, 7, .RowCount - 1, 7).CellType = AcqCellChk01

                        '' coluna prioridade de simulacao
                        With .Cells(0, 8, .RowCount - 1, 8)
                            ' Column 8 is the only column in this table that starts at 1.
                            .CellType = AcqCellNum06
                            .Value = 1
                        End With

                        '' coluna imagem
                        With .Cells(0, 9, .RowCount - 1, 9)
                            .CellType = AcqCellNum09
                            .Value = 0
                        End With

                    Case AcqDad.AcqQual_LnkCarac

                        '' coluna usar dados resultados
                        With .Cells(0, 0, .RowCount - 1, 2)
                            ' The column layout differs from AcqLnkCarac: columns 0 to 2, 4 to 5
                            ' and 7 to 9 use AcqCellNum01 at 0, column 3 uses another numeric
                            ' type, and column 6 holds the combo.
                            .CellType = AcqCellNum01
                            .Value = 0
                        End With

                        '' colunas nome do eh, nome de elemento, x inical e y inicial
                        With .Cells(0, 4, .RowCount - 1, 5)
                            .CellType = AcqCellNum01
                            .Value = 0
                        End With

                        '' coluna nome do elemento comparado
                        With .Cells(0, 7, .RowCount - 1, 9)
                            .CellType = AcqCellNum01
                            .Value = 0
                        End With

                        '' coluna percentual area nome do eh
                        With .Cells(0, 3, .RowCount - 1, 3)
                            .CellType = AcqCellNum08
                            .Value = 0
                        End With

                        '' coluna cor do elemento
                        .Cells(0, 6, .RowCount - 1, 6).CellType = AcqCellCmbCaracClasse
                        ' Five option texts, TxtIdioma(151) to TxtIdioma(155), replace the combo's
                        ' item list. They are assigned after the combo type is placed on column 6,
                        ' and no default value is written into that column.
                        Dim Arqs(4) As String
                        Arqs(0) = TxtIdioma(151)
                        Arqs(1) = TxtIdioma(152)
                        Arqs(2) = TxtIdioma(153)
                        Arqs(3) = TxtIdioma(154)
                        Arqs(4) = TxtIdioma(155)
                        AcqCellCmbCaracClasse.Items = Arqs


                        '' conecxao qualidade: coliformes e fosforo
                    Case AcqDad.AcqQual_LnkColiFosf

                        ' Every coliform and phosphorus cell, for all elements and rows, starts at
                        ' 0.5.
                        With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                            .CellType = AcqCellNum01
                            .Value = 0.5
                        End With


                        '' conecxao qualidade: dbo e od
                    Case AcqDad.AcqQual_LnkDBOOD

                        ' Each element has a five-column block starting at (j - 1) * 5. The k = 1
                        ' range spans two columns, so columns 0 and 1 of the block get 0.5 and k =
                        ' 2 needs no case of its own. Column 2 is the formula combo, column 3
                        ' starts at 0.5 and column 4 at 0. For j = 2 the block is columns 5 to 9.
                        For j = 1 To AcqTotDados
                            For k = 1 To 5
                                Select Case k
                                    Case 1
                                        '' coeficiente da formula
                                        With .Cells(0, ((j - 1) * 5) + k - 1, .RowCount - 1, ((j - 1) * 5) + k)
                                            .CellType = AcqCellNum01
                                            .Value = 0.5
                                        End With
                                    Case 3
                                        '' coeficiente da formula
                                        With .Cells(0, ((j - 1) * 5) + k - 1, .RowCount - 1, ((j - 1) * 5) + k - 1)

                                            ' The five texts TxtIdioma(156) to TxtIdioma(160) are
                                            ' reassigned to the shared combo once per element with
                                            ' the same content. Each block's combo column defaults
                                            ' to the fifth option, Arqs(4).
                                            .CellType = AcqCellCmbDboOdFormulaK2
                                            Dim Arqs(4) As String
                                            Arqs(0) = TxtIdioma(156)
                                            Arqs(1) = TxtIdioma(157)
                                            Arqs(2) = TxtIdioma(158)
                                            Arqs(3) = TxtIdioma(159)
                                            Arqs(4) = TxtIdioma(160)
                                            AcqCellCmbDboOdFormulaK2.Items = Arqs
                                            .Value = Arqs(4)

                                        End With
                                    Case 4
                                        '' coeficiente de reaeração
                                        With .Cells(0, ((j - 1) * 5) + k - 1, .RowCount - 1, ((j - 1) * 5) + k - 1)
                                            .CellType = AcqCellNum01
                                            .Value = 0.5
                                        End With
                                    Case 5
                                        '' constante de tempo
                                        With .Cells(0, ((j - 1) * 5) + k - 1, .RowCount - 1, ((j - 1) * 5) + k - 1)
                                            .CellType = AcqCellNum01
                                            .Value = 0
                                        End With
                                End Select
                            Next
                        Next


                        '' conecxao qualidade: algas
                    Case AcqDad.AcqQual_LnkAlgas

                        '' formula preestabelecida
                        With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                            ' All algae columns first get AcqCellNum01, so the per-column loop
                            ' below only needs to write values.
                            .CellType = AcqCellNum01
                        End With

                        ' Sets defaults for the 11 columns of each element block, starting at (j -
                        ' 1) * 11. Columns 0 to 8 get the listed constants. The case 10 range
                        ' spans two columns, so the eleventh column also gets 400, and k = 11 has
                        ' no case. For j = 2 the 400 range is columns 20 and 21.
                        For j = 1 To AcqTotDados
                            For k = 1 To 11
                                '' preenchimento padrao
                                Select Case k
                                    Case 1
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 2.5
                                    Case 2
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 0.05
                                    Case 3
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 0.3
                                    Case 4
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 1.6
                                    Case 5
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 2
                                    Case 6
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 0
                                    Case 7
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 0.013
                                    Case 8
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 0.4
                                    Case 9
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k - 1).Value = 1.34
                                    Case 10
                                        .Cells(0, ((j - 1) * 11) + k - 1, .RowCount - 1, ((j - 1) * 11) + k).Value = 400
                                End Select
                            Next
                        Next


                        '' conecxao qualidade: nitrogenio
                    Case AcqDad.AcqQual_LnkNitro

                        ' Six columns per element, starting at (j - 1) * 6, each with its own
                        ' default value.
                        For j = 1 To AcqTotDados
                            For k = 1 To 6
                                '' preenchimento padrao
                                Select Case k
                                    Case 1
                                        '' temperatura (aumenta 2,5% para cada grau celcius)
                                        With .Cells(0, ((j - 1) * 6) + k - 1, .RowCount - 1, ((j - 1) * 6) + k - 1)

                                            .CellType = AcqCellNum01
                                            .Value = 0.5

                                        End With
                                    Case 2
                                        '' constante para determinar o pH
                                        With .Cells(0, ((j - 1) * 6) + k - 1, .RowCount - 1, ((j - 1) * 6) + k - 1)

                                            .CellType = AcqCellNum01
                                            .Value = 0.48

                                        End With
                                    Case 3
                                        '' constante para determianar nitrtos e nitratos
                                        With .Cells(0, ((j - 1) * 6) + k - 1, .RowCount - 1, ((j - 1) * 6) + k - 1)

                                            .CellType = AcqCellNum01
                                            .Value = 0.46

                                        End With
                                    Case 4
                                        '' coeficinte de desintegração do N
                                        With .Cells(0, ((j - 1) * 6) + k - 1, .RowCount - 1, ((j - 1) * 6) + k - 1)

                                            .CellType = AcqCellNum01
                                            .Value = 0.6

                                        End With
                                    Case 5
                                        '' velocidade de sedimentação
                                        With .Cells(0, ((j - 1) * 6) + k - 1, .RowCount - 1, ((j - 1) * 6) + k - 1)

                                            .CellType = AcqCellNum01
                                            .Value = 0.155

                                        End With
                                    Case 6
                                        '' paramentro k2
                                        With .Cells(0, ((j - 1) * 6) + k - 1, .RowCount - 1, ((j - 1) * 6) + k - 1)

                                            ' The sixth column is the only one in this group with
                                            ' AcqCellNum08 instead of AcqCellNum01.
                                            .CellType = AcqCellNum08
                                            .Value = 0.0255

                                        End With
                                End Select
                            Next
                        Next

                End Select


                '' edicao tabela tabCAV so pode nas terceira colunas
                If Not AcqEstaComparando And AcqDados = AcqDad.AcqResTabCAV Then

                    ' Outside comparison mode, the first row of each 20-row block (rows 0, 20, 40
                    ' and so on) has columns 1 and 2 locked and tinted. Column 0 stays editable on
                    ' that row, and all three columns stay editable on the other 19 rows.
                    For n = 0 To .RowCount - 1

                        If n Mod 20 = 0 Then
                            '' colunas Z e area
                            With .Cells(n, 1, n, 2)
                                .BackColor = LightYellow
                                .Locked = True
                            End With
                        End If

                    Next

                End If

                ' In comparison mode the entire grid becomes read-only after formatting, on top of
                ' any per-column locking set above.
                If AcqEstaComparando Then .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).Locked = True

            End If

        End With

    End Sub

End Module
