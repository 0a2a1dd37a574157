' Lays out FarPoint Spread sheets for input and result grids, and three of the routines also fill
' their grids from the working Jet database AcqBcoTrab.mdb in AcqDirInst. Those three filter the
' records by the point held in AcqPtoClicado. Each routine first fixes the sheet's size, headers,
' widths, cell types and default values, then overwrites only the cells that have a matching
' record, so cells with no record keep their default. The layout depends on shared settings in
' AcqTkG, such as interval type, start date, duration, horizon and number of series, and on
' module-level result lists. AcqMontaPlanResulBoxPlot reads from a results sheet that is already
' filled rather than from the database, then reshapes the data and sorts it column by column.
Option Explicit On

Imports PelsaVex.Uteis
Imports System.Collections.Concurrent
Imports System.Threading.Thread
Imports OleDb
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Math

Imports LorlaRel.NDK

Imports FarPoint.Win.Spread
Imports FarPoint.Excel
Imports TeeChart
Imports TeeChart.Styles

Partial Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Builds a one-row grid with one column per AcqTkG.AcqNumEH entry and loads Valor by EstHidr
    ''' from the table picked by QuemChama: 0 AcqResPrior, 1 AcqDemPrior, 2 AcqIrrRslPrior.
    ''' </summary>
    Sub AcqMontaPlanPrior(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView, ByVal QuemChama As Integer)

        Dim BcDtCn As OleDb.OleDbConnection

        Dim BcDtCm As OleDb.OleDbCommand

        Dim BcDtRd As OleDb.OleDbDataReader

        Dim TmpNTab As String = ""

        Dim I As Integer


        ' Runs before any header text is read from TxtIdioma below.
        Call AcqMontaIdioma()


        'Monta plano do sheet das séries

        With QualPlanSheet

            .ColumnCount = AcqTkG.AcqNumEH

            .RowCount = 1

            If .RowCount > 0 Then

                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                ' When AcqOptCalc is 0 only the first column gets a header; otherwise every column
                ' is numbered from 1, so three columns show TxtIdioma(6) followed by 1, 2 and 3.
                If AcqTkG.AcqOptCalc = 0 Then

                    .ColumnHeader.Cells(0, 0).Text = TxtIdioma(5)

                Else

                    For I = 0 To .ColumnCount - 1

                        .ColumnHeader.Cells(0, I).Text = TxtIdioma(6) & " " & (I + 1)

                    Next

                End If

                .RowHeaderVisible = False

                For I = 0 To .ColumnCount - 1

                    .Columns(I).Width = 80

                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)

                    .HorizontalAlignment = CellHorizontalAlignment.Center

                    .VerticalAlignment = CellVerticalAlignment.Center

                    .CellType = AcqCellNum02

                    ' Default for cells without a stored record: 99 for callers 0 and 2, 1 for
                    ' caller 1; any other QuemChama leaves the value unset.
                    Select Case QuemChama

                        Case 0, 2

                            .Value = 99

                        Case 1

                            .Value = 1

                    End Select

                    .BackColor = Color.White

                End With

            End If

        End With


        'Lê resultados das séries

        BcDtCn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & "Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")

        BcDtCn.Open()

        Select Case QuemChama

            Case 0

                TmpNTab = "AcqResPrior"

            Case 1

                TmpNTab = "AcqDemPrior"

            Case 2

                TmpNTab = "AcqIrrRslPrior"

        End Select

        BcDtCm = New OleDb.OleDbCommand("SELECT EstHidr, Valor FROM " & TmpNTab & _
                                                        " WHERE NumPto = ?" & _
                                                        " ORDER BY EstHidr", BcDtCn)

        ' The point number is bound to the ? placeholder as an OLE DB positional parameter instead
        ' of being joined into the SQL text.
        BcDtCm.Parameters.AddWithValue("NumPto", AcqPtoClicado)

        BcDtRd = BcDtCm.ExecuteReader

        With BcDtRd

            Do While BcDtRd.Read

                ' EstHidr is 1-based: a record with EstHidr 3 lands in column index 2 of the
                ' single row, replacing the default set above.
                QualPlanSheet.Cells(0, CType(BcDtRd.GetValue(BcDtRd.GetOrdinal("EstHidr")), Integer) - 1).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Valor"))

            Loop

            BcDtRd.Close()

            BcDtRd = Nothing

        End With

        BcDtCm.Dispose()

        BcDtCn.Close()

    End Sub

    ''' <summary>
    ''' Lays out the evaporation grid according to AcqTkG.AcqIntervalo and loads AcqResEvap values
    ''' for AcqPtoClicado, with NumValor giving the 1-based column.
    ''' </summary>
    Sub AcqMontaPlanResEvap(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView)

        Dim BcDtCn As OleDb.OleDbConnection

        Dim BcDtCm As OleDb.OleDbCommand

        Dim BcDtRd As OleDb.OleDbDataReader

        Dim I As Integer

        Dim TmpNumCol, TmpNumLin As Integer

        Dim TmpString(0) As String

        Dim TmpDT1, TmpDT2 As DateTime


        Call AcqMontaIdioma()


        'Dimensiona labels

        With AcqTkG

            ' Interval 0 is monthly: twelve calendar-month columns and one row per calendar year
            ' touched by the twelve months from AcqDataHoraIni; intervals 1 and 2 give AcqDuracao
            ' numbered columns on a single row.
            Select Case .AcqIntervalo

                Case 0

                    'Calcula número de meses

                    TmpDT2 = .AcqDataHoraIni.AddMonths(11)

                    TmpNumCol = 12

                    ' Example: a start in March 2020 ends in February 2021, DateDiff gives 1 year,
                    ' so 2 rows; a January start stays inside one year and gives 1 row.
                    TmpNumLin = DateDiff(DateInterval.Year, .AcqDataHoraIni, TmpDT2) + 1

                    ReDim TmpString(TmpNumCol)

                    For I = 1 To TmpNumCol

                        TmpString(I) = AcqNomeMeses.Substring((I - 1) * 3, 3)

                    Next

                Case 1, 2

                    TmpNumCol = .AcqDuracao

                    TmpNumLin = 1

                    ReDim TmpString(TmpNumCol)

                    If .AcqIntervalo = 1 Then


                        For I = 1 To TmpNumCol

                            TmpString(I) = TxtIdioma(7) & " " & I

                        Next

                    Else

                        For I = 1 To TmpNumCol

                            TmpString(I) = TxtIdioma(8) & " " & I

                        Next

                    End If

            End Select

        End With


        'Monta plano do sheet das evaporações

        With QualPlanSheet

            .ColumnCount = TmpNumCol

            .RowCount = TmpNumLin

            If .RowCount > 0 Then

                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                For I = 0 To .ColumnCount - 1

                    .ColumnHeader.Cells(0, I).Text = TmpString(I + 1)

                Next

                .RowHeaderVisible = False

                For I = 0 To .ColumnCount - 1

                    .Columns(I).Width = 80

                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)

                    .HorizontalAlignment = CellHorizontalAlignment.Center

                    .VerticalAlignment = CellVerticalAlignment.Center

                    ' In monthly mode every cell starts locked, yellow and filled with dashes;
                    ' only the twelve cells of real months are reopened below.
                    If AcqTkG.AcqIntervalo = 0 Then

                        .CellType = AcqCellTxt01

                        .Text = "-----"

                        .BackColor = Color.LightYellow

                        .Locked = True

                    Else

                        .CellType = AcqCellNum04

                        .Value = 0

                    End If

                End With

                'Desbloqueia primeira linha

                If AcqTkG.AcqIntervalo = 0 Then

                    For I = 1 To 12

                        ' Each of the twelve months goes to row = its year minus the start year
                        ' and column = calendar month - 1; for a March 2020 start, March to
                        ' December open in row 0 columns 2 to 11, and January and February open in
                        ' row 1 columns 0 and 1.
                        TmpDT1 = DateAdd(DateInterval.Month, I - 1, AcqTkG.AcqDataHoraIni)

                        With .Cells(TmpDT1.Year - AcqTkG.AcqDataHoraIni.Year, TmpDT1.Month - 1)

                            .Locked = False

                            .CellType = AcqCellNum04

                            .Value = 0

                            .BackColor = Color.White

                        End With

                    Next

                End If

            End If

        End With


        'Lê resultados das evaporações

        BcDtCn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & "Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")

        BcDtCn.Open()

        BcDtCm = Nothing

        BcDtCm = New OleDb.OleDbCommand("SELECT NumValor, Valor FROM AcqResEvap" & _
                                                    " WHERE NumPto = ?" & _
                                                    " ORDER BY NumValor", BcDtCn)

        BcDtCm.Parameters.AddWithValue("NumPto", AcqPtoClicado)

        BcDtRd = BcDtCm.ExecuteReader

        ' TmpNumLin stays 0 for the whole read; the second row is reached only through the locked
        ' check below.
        TmpNumCol = 0

        TmpNumLin = 0

        With BcDtRd

            Do While BcDtRd.Read

                TmpNumCol = CType(BcDtRd.GetValue(BcDtRd.GetOrdinal("NumValor")), Integer) - 1

                ' In monthly mode the column is the calendar month; if that month's row 0 cell is
                ' locked, the month belongs to the following year, so the value goes to row 1.
                ' With a March start, NumValor 1 finds row 0 column 0 locked and is written to row
                ' 1 column 0.
                If AcqTkG.AcqIntervalo = 0 Then

                    If QualPlanSheet.Cells(TmpNumLin, TmpNumCol).Locked Then

                        QualPlanSheet.Cells(TmpNumLin + 1, TmpNumCol).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Valor"))

                    Else

                        QualPlanSheet.Cells(TmpNumLin, TmpNumCol).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Valor"))

                    End If

                Else

                    QualPlanSheet.Cells(TmpNumLin, TmpNumCol).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Valor"))

                End If

            Loop

            BcDtRd.Close()

            BcDtRd = Nothing

        End With

        BcDtCm.Dispose()

        BcDtCn.Close()

    End Sub

    ''' <summary>
    ''' Lays out a fixed 20-row Cota, Area and Volume table and fills it from AcqResCAV for
    ''' AcqPtoClicado.
    ''' </summary>
    Sub AcqMontaPlanResTabCAV(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView)

        Dim BcDtCn As OleDb.OleDbConnection

        Dim BcDtCm As OleDb.OleDbCommand

        Dim BcDtRd As OleDb.OleDbDataReader

        Dim I, J As Integer


        Call AcqMontaIdioma()


        'Monta plano do sheet da tab CAV

        With QualPlanSheet

            .ColumnCount = 3

            .RowCount = 20

            If .RowCount > 0 Then

                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(2)

                .ColumnHeader.Cells(0, 1).Text = TxtIdioma(3)

                .ColumnHeader.Cells(0, 2).Text = TxtIdioma(4)

                .RowHeaderVisible = False

                For I = 0 To .ColumnCount - 1

                    .Columns(I).Width = 104

                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)

                    .HorizontalAlignment = CellHorizontalAlignment.Center

                    .VerticalAlignment = CellVerticalAlignment.Center

                    .CellType = AcqCellNum01

                    .Value = 0

                    .BackColor = Color.White

                End With

                ' Area and Volume of the first row are locked and shaded; since records are read
                ' in ascending Cota, that row holds the lowest Cota.
                With .Cells(0, 1, 0, 2)

                    .BackColor = Color.LightYellow

                    .Locked = True

                End With

            End If

        End With


        'Lê resultados da tab CAV

        BcDtCn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & "Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")

        BcDtCn.Open()

        BcDtCm = New OleDb.OleDbCommand("SELECT Cota, Area, Volume FROM AcqResCAV" & _
                                                        " WHERE NumPto = ?" & _
                                                        " ORDER BY Cota", BcDtCn)

        BcDtCm.Parameters.AddWithValue("NumPto", AcqPtoClicado)

        BcDtRd = BcDtCm.ExecuteReader

        ' J is the next free row; records fill consecutive rows from 0 in ascending Cota, and rows
        ' after the last record keep 0.
        J = 0

        With BcDtRd

            Do While BcDtRd.Read

                QualPlanSheet.Cells(J, 0).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Cota"))

                QualPlanSheet.Cells(J, 1).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Area"))

                QualPlanSheet.Cells(J, 2).Value = BcDtRd.GetValue(BcDtRd.GetOrdinal("Volume"))

                J += 1

            Loop

            BcDtRd.Close()

            BcDtRd = Nothing

        End With

        BcDtCm.Dispose()

        BcDtCn.Close()

    End Sub

    ''' <summary>
    ''' Builds a NumVals by NumSeries sheet, one column per series, from the results sheet
    ''' PlanSheetResul, then sorts each column so it can feed box plots.
    ''' </summary>
    Sub AcqMontaPlanResulBoxPlot(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView, ByVal PlanSheetResul As FarPoint.Win.Spread.SheetView, _
                         ByVal NumVals As Integer, ByVal NumSeries As Integer)

        Dim I, J, K As Integer


        'Monta plano do sheet para cada série

        With QualPlanSheet

            .ColumnCount = NumSeries

            .RowCount = NumVals

            If .RowCount > 0 Then

                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)

                    .CellType = AcqCellNum01

                    .Value = 0

                End With

            End If


            'Carrega plano com colunas de um resultado. Cada coluna contém os painéis de períodos de um resultado 
            'Transfere do sheet de resultados as colunas para as linhas (cada linha um período)

            For I = 0 To .ColumnCount - 1

                If AcqTkG.AcqTipoSimul = 0 Then

                    J = 0

                    For K = I To PlanSheetResul.RowCount - 1 Step NumSeries

                        .Cells(J, I).Value = PlanSheetResul.Cells(K, 0).Value

                        J += 1

                    Next

                Else

                    For J = 0 To .RowCount - 1

                        .Cells(J, I).Value = PlanSheetResul.Cells(I, J).Value

                    Next

                End If

            Next


            'Ordena colunas para os box plots

            For I = 0 To .ColumnCount - 1

                ' Each column is sorted ascending on its own over all rows, so after this step
                ' values in the same row no longer belong to the same period across series.
                Dim SI(0) As SortInfo

                SI(0) = New SortInfo(I, True)

                .SortRange(0, I, .RowCount, 1, True, SI)

            Next

        End With

    End Sub

    ''' <summary>
    ''' Sizes and labels the results grid: N period rows, one column per result variable, with every
    ''' cell reset to a locked numeric zero.
    ''' </summary>
    Sub AcqMontaPlanResulPT(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView)

        Dim I, J, K, L, N As Integer


        ' For AcqDemGarQfano N is AcqHorizonte whatever the interval; otherwise monthly runs use
        ' twelve rows per horizon unit, so a horizon of 5 gives 60 rows, and intervals 1 and 2 use
        ' AcqHorizonte.
        If AcqResultadoPT = AcqResulPT.AcqDemGarQfano Then

            N = AcqTkG.AcqHorizonte

        Else

            Select Case AcqTkG.AcqIntervalo

                Case 0

                    N = AcqTkG.AcqHorizonte * 12

                Case 1, 2

                    N = AcqTkG.AcqHorizonte

            End Select

        End If

        ' Dimensiona o spreadsheet dos resultados

        With QualPlanSheet

            If Not AcqResulSist Then

                .ColumnCount = AcqTotResulPT

            Else

               .ColumnCount = AcqTotResulPTsist

            End If

            .RowCount = N

            If .RowCount > 0 Then

                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                ' Colunas Resultado

                If Not AcqResulSist Then

                    ' AcqVarResul is 1-based: entry J heads column J - 1.
                    For J = 1 To .ColumnCount

                        .ColumnHeader.Cells(0, J - 1).Text = AcqVarResul(J).AcqLegenda

                    Next

                Else

                    ' System mode makes a single pass over AcqVarResul(1 to AcqTotResulPT) and
                    ' gives column I - 1 the legend of the next entry whose AcqOrdemResul equals
                    ' I. An order is picked up only if its entry comes after the entry of the
                    ' previous order, so orders 0, 1, 0, 2 fill columns 0 and 1 from entries 2 and
                    ' 4.
                    I = 1

                    For J = 1 To AcqTotResulPT

                        If AcqVarResul(J).AcqOrdemResul = I Then

                            .ColumnHeader.Cells(0, I - 1).Text = AcqVarResul(J).AcqLegenda

                            I += 1

                        End If

                    Next J

                End If

                ' Labels Resultado

                If AcqResultadoPT = AcqResulPT.AcqDemGarQfano Then

                    Select Case AcqTkG.AcqIntervalo

                        Case 0

                            For L = 0 To .RowCount - 1

                                .RowHeader.Cells(L, 0).Text = TxtIdioma(9) & " " & (L + 1)

                            Next

                        Case 1

                            For L = 0 To .RowCount - 1

                                .RowHeader.Cells(L, 0).Text = TxtIdioma(7) & " " & (L + 1)

                            Next

                        Case 2

                            For L = 0 To .RowCount - 1

                                .RowHeader.Cells(L, 0).Text = TxtIdioma(8) & " " & (L + 1)

                            Next

                    End Select

                Else

                    Select Case AcqTkG.AcqIntervalo

                        Case 0

                            I = 0

                            For L = 0 To .RowCount - 1

                                Dim TmpData As DateTime = DateAdd(DateInterval.Month, L, AcqTkG.AcqDataHoraIni)

                                ' A January start satisfies both conditions at row 0 but still
                                ' adds only once, giving year 1.
                                If TmpData.Month = 1 Or (TmpData.Month > 1 And L = 0) Then

                                    I += 1

                                End If

                                .RowHeader.Cells(L, 0).Text = AcqNomeMeses.Substring((TmpData.Month - 1) * 3, 3) & "/" & TxtIdioma(9) & " " & I

                            Next

                        Case 1

                            For L = 0 To .RowCount - 1

                                .RowHeader.Cells(L, 0).Text = TxtIdioma(7) & " " & (L + 1)

                            Next

                        Case 2

                            For L = 0 To .RowCount - 1

                                .RowHeader.Cells(L, 0).Text = TxtIdioma(8) & " " & (L + 1)

                            Next

                    End Select

                End If

                .ColumnHeader.Rows(0).Height = 67

                .RowHeader.Columns(0).Width = 120

                For K = 0 To .ColumnCount - 1

                    .Columns(K).Width = 120

                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)

                    .HorizontalAlignment = CellHorizontalAlignment.Center

                    .VerticalAlignment = CellVerticalAlignment.Center

                    .CellType = AcqCellNum01

                    .Value = 0

                    .Locked = True

                End With

            End If

        End With

    End Sub
    
End Module
