' Prepares FarPoint Spread sheets where the user edits data for the clicked point or link, and
' loads saved values into them from the work database in AcqDirInst. Each routine first calls
' AcqMontaIdioma, so the TxtIdioma and AcqNomeMeses labels are current before any header is
' written. AcqMontaPlanDadosCte gives the grid one row and one column per element, or one per
' element and EH. The data kind comes from the shared AcqDados value, and the grid is coloured and
' locked when AcqEstaComparando is set. AcqMontaPlanDemLanc builds a name/fraction grid with a
' combo column. AcqMontaPlanDur builds a calendar grid shaped by AcqTkG.AcqIntervalo, unlocks only
' the cells inside the simulated span, and then fills them from the table chosen by QuemChama.
Option Strict Off
Option Explicit On

Imports OleDb
Imports FarPoint.Win.Spread
Imports LorlaRel.NDK
Imports System.Drawing.Printing
Imports System.Text

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Gets its shape from AcqDados, AcqTotDados and AcqTkG.AcqNumEH instead of the arguments, and
    ''' reads element names and colours from the 1-based AcqVarDados array.
    ''' </summary>
    Sub AcqMontaPlanDadosCte(ByVal QualPlanSheet As SheetView, ByVal NumSheetView As Integer)
        ''' ==================================================================================
        '''
        ''' OBJETIVO: Configura SheetView que receberá dados de um PonAcq
        '''           conforme Oper e Hidr digitados
        '''
        ''' ==================================================================================
        AcqMontaIdioma()

        With QualPlanSheet
            Select Case AcqDados
                ' Kinds that are split by EH get a block of AcqNumEH columns per element. For
                ' example, 3 elements with 2 EH give 6 columns. Any other AcqDados value leaves
                ' ColumnCount as it was.
                Case AcqDad.AcqResQnat, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqPasLanc : .ColumnCount = AcqTotDados
                Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax : .ColumnCount = AcqTkG.AcqNumEH * AcqTotDados
            End Select

            ' Every listed kind is a single row of values. Any other kind keeps the existing
            ' RowCount, and with zero rows the whole setup below is skipped.
            Select Case AcqDados
                Case AcqDad.AcqResVolMeta, AcqDad.AcqResQnat, AcqDad.AcqDemDem, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc : .RowCount = 1
            End Select
            If .RowCount > 0 Then
                ' Wipes values left from the previous point before the new headers and defaults
                ' are written.
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                Select Case AcqDados
                    Case AcqDad.AcqResQnat, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqPasLanc
                        If Not AcqEstaComparando Then
                            Dim j As Integer
                            For j = 0 To .ColumnCount - 1
                                ' Column 0 maps to AcqVarDados(1), which is why the index is j +
                                ' 1.
                                .ColumnHeader.Cells(0, j).Text = AcqVarDados(j + 1).AcqNomeElemento
                            Next
                        Else
                            Dim j As Integer
                            For j = 0 To .ColumnCount - 1
                                ' In comparison mode, each header is prefixed with its network
                                ' name, and each column is tinted with the RGB stored for its
                                ' element.
                                .ColumnHeader.Cells(0, j).Text = AcqVarDados(j + 1).AcqNomeRede & ": " & AcqVarDados(j + 1).AcqNomeElemento
                                .Cells(0, j, .RowCount - 1, j).BackColor = Color.FromArgb(AcqVarDados(j + 1).AcqCorR, AcqVarDados(j + 1).AcqCorG, AcqVarDados(j + 1).AcqCorB)
                            Next
                        End If

                    Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax
                        If Not AcqEstaComparando Then
                            Dim j, i As Integer
                            For j = 1 To AcqTotDados
                                For i = 1 To AcqTkG.AcqNumEH
                                    ' Element j owns columns (j-1)*AcqNumEH through j*AcqNumEH-1.
                                    ' With AcqNumEH = 3, element 2 and EH 1 land in column 3.
                                    .ColumnHeader.Cells(0, (j - 1) * AcqTkG.AcqNumEH + i - 1).Text = AcqVarDados(j).AcqNomeElemento & " - EH " & i
                                Next
                            Next
                        Else
                            Dim j, i As Integer
                            For j = 1 To AcqTotDados
                                For i = 1 To AcqTkG.AcqNumEH
                                    .ColumnHeader.Cells(0, (j - 1) * AcqTkG.AcqNumEH + i - 1).Text = AcqVarDados(j).AcqNomeRede & ": " & AcqVarDados(j).AcqNomeElemento & " - EH " & i
                                    ' The column index is the same one used for the header above,
                                    ' so the colour lines up with the label it belongs to.
                                    .Cells(0, (j - 1) * AcqTkG.AcqNumEH + i - 1, .RowCount - 1, (j - 1) * AcqTkG.AcqNumEH + i - 1).BackColor = Color.FromArgb(AcqVarDados(j).AcqCorR, AcqVarDados(j).AcqCorG, AcqVarDados(j).AcqCorB)
                                Next
                            Next
                        End If
                End Select

                Select Case AcqDados
                    Case AcqDad.AcqResVolMeta, AcqDad.AcqResQnat, AcqDad.AcqDemDem, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc
                        .RowHeader.Cells(0, 0).Text = TxtIdioma(21)
                End Select

                ' Sets a tall header row for the long "network: element - EH n" labels, plus fixed
                ' column widths.
                .ColumnHeader.Rows(0).Height = 67
                .RowHeader.Columns(0).Width = 120
                For i As Integer = 0 To .ColumnCount - 1
                    .Columns(i).Width = 120
                Next i

                Dim NewCell As Cell
                ' One range cell covers the whole grid, so alignment, type, default value and lock
                ' apply to every cell at once.
                NewCell = .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                NewCell.HorizontalAlignment = CellHorizontalAlignment.Center
                NewCell.VerticalAlignment = CellVerticalAlignment.Center
                Select Case AcqDados
                    Case AcqDad.AcqResQnat, AcqDad.AcqDemDem, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc
                        ' Link capacity starts at 1000 and the other flow kinds start at 0. Only
                        ' the volume target uses AcqCellNum03, with a default of 1.
                        NewCell.CellType = AcqCellNum01
                        If AcqDados = AcqDad.AcqLnkCmax Then
                            NewCell.Value = 1000
                        Else
                            NewCell.Value = 0
                        End If
                    Case AcqDad.AcqResVolMeta
                        NewCell.CellType = AcqCellNum03
                        NewCell.Value = 1
                End Select

                ' When comparing, all cells are marked locked so the values act as display only.
                If AcqEstaComparando Then NewCell.Locked = True
                NewCell = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the grid with at most three launch targets for AcqPtoClicado. Column 0 is a combo of
    ''' names and column 1 holds the fraction.
    ''' </summary>
    Sub AcqMontaPlanDemLanc(ByVal QualPlanSheet As SheetView)
        ''' ==================================================================================
        '''
        ''' OBJETIVO: Configura SheetView que receberá dados de um PonAcq
        '''           conforme Oper e Hidr digitados
        '''
        ''' ==================================================================================
        AcqMontaIdioma()

        Dim SQL As OleDbCommand = Nothing
        Dim DemLanc() As String = Nothing
        With QualPlanSheet
            ' The grid is fixed at three rows, and saved entries are written into them from row 0
            ' downward.
            .ColumnCount = 2
            .RowCount = 3
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(11)
                .ColumnHeader.Cells(0, 1).Text = TxtIdioma(12)
                .RowHeaderVisible = False
                For i As Integer = 0 To .ColumnCount - 1
                    .Columns(i).Width = 160
                Next i

                Dim NewCell As Cell
                NewCell = .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                NewCell.HorizontalAlignment = CellHorizontalAlignment.Center
                NewCell.VerticalAlignment = CellVerticalAlignment.Center
                NewCell.BackColor = Color.White

                ' Column 0 shares the AcqCellCmbDemLanc combo type, so the item list filled below
                ' applies to all three rows.
                .Cells(0, 0, .RowCount - 1, 0).CellType = AcqCellCmbDemLanc
                Dim CellTemp As Cell = .Cells(0, 1, .RowCount - 1, 1)
                CellTemp.CellType = AcqCellNum03
                CellTemp.Value = 0
            End If
        End With

        ' The same connection serves both query passes. It is closed on the early exit and again
        ' at the end.
        Dim ConnAux As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DATABASE_PASSWORD>")
        ConnAux.Open()

        Dim j As Integer
        Dim TotalReservoirs As Integer = 0
        ' Clears the combo items so that names from a previously shown point do not accumulate.
        AcqCellCmbDemLanc.Clear()
        For j = 1 To 4
            ' Reads the Nome column from each of the four tables that AcqNomeTabela(1..4) names
            ' with the _FEA suffix.
            SQL = New OleDbCommand("SELECT Nome FROM " & AcqNomeTabela(j) & "_FEA", ConnAux)
            Dim LeArq As OleDbDataReader = SQL.ExecuteReader

            Do While LeArq.Read
                ' Grows the array by one slot per name read. DemLanc stays Nothing while no row
                ' has been read.
                ReDim Preserve DemLanc(TotalReservoirs)
                DemLanc(TotalReservoirs) = LeArq.GetString(LeArq.GetOrdinal("Nome"))
                TotalReservoirs += 1
            Loop
            LeArq.Close()
            LeArq = Nothing
        Next

        If TotalReservoirs > 0 Then
            ' Names from all four tables are sorted together before they become the combo items.
            Array.Sort(DemLanc)
            AcqCellCmbDemLanc.Items = DemLanc
        Else
            ' With no names anywhere, the combo stays empty and the grid keeps its blank defaults.
            ' The saved launches are not read.
            SQL.Dispose()
            ConnAux.Close()
            Exit Sub
        End If

        Dim EscreveLin As Integer = 0
        For j = 1 To 4
            ' Joins the _FEA point number to AcqDemLanc.NumNoLanc. The ? placeholder is
            ' positional, so the single parameter added next fills it.
            SQL = New OleDbCommand("SELECT " & AcqNomeTabela(j) & "_FEA.Nome, AcqDemLanc.FracLanc " & "FROM " & AcqNomeTabela(j) & "_FEA INNER JOIN AcqDemLanc ON " & AcqNomeTabela(j) & "_FEA.NumPonto = AcqDemLanc.NumNoLanc " & "WHERE AcqDemLanc.NumPto = ? " & "ORDER BY " & AcqNomeTabela(j) & "_FEA.Nome, AcqDemLanc.FracLanc", ConnAux)
            SQL.Parameters.AddWithValue("NumPto", AcqPtoClicado)
            Dim LeArq As OleDbDataReader = SQL.ExecuteReader

            ' EscreveLin carries on across the four tables, so rows from table 1 come first, then
            ' table 2, and so on. ORDER BY sorts within each table only.
            Do While LeArq.Read
                QualPlanSheet.Cells(EscreveLin, 0).Value = LeArq.GetValue(LeArq.GetOrdinal("Nome"))
                QualPlanSheet.Cells(EscreveLin, 1).Value = LeArq.GetValue(LeArq.GetOrdinal("FracLanc"))
                EscreveLin += 1
            Loop
            LeArq.Close()
            LeArq = Nothing
        Next

        SQL.Dispose()
        ConnAux.Close()
    End Sub

    ''' <summary>
    ''' QuemChama selects the default cell type and value and the source table. NumSheetView + 1 is
    ''' the EstHidr filter for the volume target, demand and link kinds.
    ''' </summary>
    Sub AcqMontaPlanDur(ByVal QualPlanSheet As SheetView, ByVal QuemChama As Integer, ByVal NumSheetView As Integer)
        ''' ==================================================================================
        '''
        ''' OBJETIVO: Configura SheetView que receberá dados de um PonAcq
        '''           conforme Oper e Hidr digitados
        '''
        ''' OBSERVAÇÕES:
        ''' QuemChama --> 0 = Qnat
        '''           --> 1 = Resumo do Volume Meta
        '''           --> 2 = Demanda Qnat
        '''           --> 3 = Demanda
        '''           --> 4 = Passivo de Qnat
        '''           --> 5 = Links
        '''           --> 6 = Passivo Lançado
        ''' =================================================================================
        AcqMontaIdioma()

        Dim DataFinal As Date, Dat As Date, NumData As Integer, MesNumData As Integer
        Dim TabAux As String = ""
        Dim Barra(0) As String

        ' Yearly mode spans AcqDuracao years. With a March 2020 start and a duration of 2,
        ' DataFinal is February 2022, giving 3 rows (2020 to 2022) of 12 month columns.
        Select Case AcqTkG.AcqIntervalo
            Case 0
                DataFinal = AcqTkG.AcqDataHoraIni.AddMonths(AcqTkG.AcqDuracao * 12 - 1)
                NumData = 12
                MesNumData = DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, DataFinal) + 1
                ReDim Barra(NumData)
                For i As Integer = 1 To NumData
                    ' AcqNomeMeses holds 3-character month abbreviations back to back, so month i
                    ' starts at offset (i-1)*3. Barra(0) is left unused.
                    Barra(i) = AcqNomeMeses.Substring((i - 1) * 3, 3)
                Next
            Case 1
                ' Daily mode spans AcqDuracao days. Starting on 20 January with 15 days gives
                ' DataFinal = 3 February, so 2 month rows of 31 day columns.
                DataFinal = AcqTkG.AcqDataHoraIni.AddDays(AcqTkG.AcqDuracao - 1)
                NumData = 31
                MesNumData = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataFinal) + 1
                ReDim Barra(NumData)
                For i As Integer = 1 To NumData
                    Barra(i) = i
                Next
            Case 2
                DataFinal = AcqTkG.AcqDataHoraIni.AddHours(AcqTkG.AcqDuracao - 1)
                NumData = 24
                ' Hourly mode spans AcqDuracao hours. The first whole-day offset whose day of
                ' month matches DataFinal sets the number of rows. For example, 22:00 on 1 January
                ' plus 5 hours ends at 02:00 on 2 January. The search starts at 0 and matches at i
                ' = 1, giving 2 rows.
                For i As Integer = (AcqTkG.AcqDuracao - 1) \ 24 To AcqTkG.AcqDuracao
                    Dim DataFinalTeste As Date = DateAdd(DateInterval.Day, i, AcqTkG.AcqDataHoraIni)
                    If DataFinalTeste.Day = DataFinal.Day Then
                        MesNumData = i + 1
                        Exit For
                    End If
                Next
                ReDim Barra(NumData)
                For i As Integer = 1 To NumData
                    ' Column labels run from 0:00 to 23:00, so the column index equals the hour.
                    Barra(i) = i - 1 & ":00"
                Next
        End Select

        With QualPlanSheet
            .ColumnCount = NumData
            .RowCount = MesNumData
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                For i As Integer = 0 To .ColumnCount - 1
                    .ColumnHeader.Cells(0, i).Text = Barra(i + 1)
                Next

                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        ' Row headers are rebuilt from the start date in the same steps used to
                        ' place cells, giving a year, a month/year or a day/month/year label.
                        For i As Integer = 0 To .RowCount - 1
                            Dat = DateAdd(DateInterval.Year, i, AcqTkG.AcqDataHoraIni)
                            .RowHeader.Cells(i, 0).Text = Dat.Year
                        Next i
                    Case 1
                        For i As Integer = 0 To .RowCount - 1
                            Dat = DateAdd(DateInterval.Month, i, AcqTkG.AcqDataHoraIni)
                            .RowHeader.Cells(i, 0).Text = AcqNomeMeses.Substring((Dat.Month - 1) * 3, 3) & "/" & Dat.Year
                        Next i
                    Case 2
                        For i As Integer = 0 To .RowCount - 1
                            Dat = DateAdd(DateInterval.Day, i, AcqTkG.AcqDataHoraIni)
                            .RowHeader.Cells(i, 0).Text = Dat.Day & "/" & AcqNomeMeses.Substring((Dat.Month - 1) * 3, 3) & "/" & Dat.Year
                        Next i
                End Select

                .RowHeader.Columns(0).Width = 80
                For j As Integer = 0 To .ColumnCount - 1
                    .Columns(j).Width = 80
                Next

                'Seleção de múltiplas células requer modificação de apenas uma como MODELO
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    ' The whole grid begins as a locked yellow "-----" placeholder. Only dates
                    ' inside the span are reopened below.
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .CellType = AcqCellTxt01
                    .Text = "-----"
                    .BackColor = Color.LightYellow
                    .Locked = True
                End With

                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        ' Month i of the span goes to row (year - start year) and column (month -
                        ' 1). With a March 2020 start, the first cell is (0,2) and the last is
                        ' (2,1) for February 2022.
                        For i As Integer = 1 To AcqTkG.AcqDuracao * 12
                            Dim diaAux As Date = DateAdd(DateInterval.Month, i - 1, AcqTkG.AcqDataHoraIni)
                            With .Cells(diaAux.Year - AcqTkG.AcqDataHoraIni.Year, diaAux.Month - 1)
                                .Locked = False
                                Select Case QuemChama
                                    ' Code 5 (links) defaults to 1000 and code 1 (volume target)
                                    ' to 1 with AcqCellNum03. Codes 0 and 2 to 4 and 6 default to
                                    ' 0.
                                    Case 0, 2 To 6
                                        .CellType = AcqCellNum01
                                        If QuemChama = 5 Then
                                            .Value = 1000
                                        Else
                                            .Value = 0
                                        End If
                                    Case 1
                                        .CellType = AcqCellNum03
                                        .Value = 1
                                End Select
                                .BackColor = Color.White
                            End With
                        Next
                    Case 1
                        ' Day i goes to row (months since start) and column (day - 1). In the
                        ' example above, 20 January is (0,19) and 3 February is (1,2). Day columns
                        ' that do not exist in a month stay as placeholders.
                        For i As Integer = 1 To AcqTkG.AcqDuracao
                            Dim diaAux As Date = DateAdd(DateInterval.Day, i - 1, AcqTkG.AcqDataHoraIni)
                            With .Cells(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, diaAux), diaAux.Day - 1)
                                .Locked = False
                                Select Case QuemChama
                                    Case 0, 2 To 6
                                        .CellType = AcqCellNum01
                                        If QuemChama = 5 Then
                                            .Value = 1000
                                        Else
                                            .Value = 0
                                        End If
                                    Case 1
                                        .CellType = AcqCellNum03
                                        .Value = 1
                                End Select
                                .BackColor = Color.White
                            End With
                        Next
                    Case 2
                        ' Starting one hour early lets the first increment land on the start hour.
                        ' Passing column 23 wraps to column 0 of the next day row. From 22:00,
                        ' five hours fill (0,22), (0,23), (1,0), (1,1) and (1,2).
                        Dim i As Integer = AcqTkG.AcqDataHoraIni.Hour - 1
                        Dim j As Integer = 0
                        For diaAux As Integer = 0 To AcqTkG.AcqDuracao - 1
                            i += 1
                            If i > .ColumnCount - 1 Then
                                i = 0
                                j += 1
                            End If
                            With .Cells(j, i)
                                .Locked = False
                                Select Case QuemChama
                                    Case 0, 2 To 6
                                        .CellType = AcqCellNum01
                                        If QuemChama = 5 Then
                                            .Value = 1000
                                        Else
                                            .Value = 0
                                        End If
                                    Case 1
                                        .CellType = AcqCellNum03
                                        .Value = 1
                                End Select
                                .BackColor = Color.White
                            End With
                        Next
                End Select
            End If
        End With

        Dim ConnAux As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DATABASE_PASSWORD>")
        ConnAux.Open()

        Dim SQL As OleDbCommand = Nothing

        ' Codes 0, 2 and 4 read AcqVazNat and code 6 reads AcqPasLancSC, filtered by point only.
        ' Codes 1 and 3 also filter by EstHidr, and code 5 filters by AcqLnkClicado.
        Select Case QuemChama
            Case 0, 2, 4, 6
                If QuemChama = 6 Then
                    TabAux = "AcqPasLancSC"
                Else
                    TabAux = "AcqVazNat"
                End If
                SQL = New OleDbCommand("SELECT Data, Valor FROM " & TabAux & " WHERE NumPto = ? ORDER BY Data", ConnAux)
                SQL.Parameters.AddWithValue("NumPto", AcqPtoClicado)
            Case 1, 3
                If QuemChama = 1 Then
                    TabAux = "AcqResVmetaSC"
                ElseIf QuemChama = 3 Then
                    TabAux = "AcqDemDemSC"
                End If
                SQL = New OleDbCommand("SELECT Data, Valor FROM " & TabAux & " WHERE NumPto = ? AND EstHidr = ? ORDER BY Data", ConnAux)
                SQL.Parameters.AddWithValue("NumPto", AcqPtoClicado)
                ' The sheet index starts at 0 while EstHidr starts at 1, hence the + 1.
                SQL.Parameters.AddWithValue("EstHidr", NumSheetView + 1)
            Case 5
                TabAux = "AcqLnkCmaxSC"
                SQL = New OleDbCommand("SELECT Data, Valor FROM " & TabAux & " WHERE NumLnk = ? AND EstHidr = ? ORDER BY Data", ConnAux)
                SQL.Parameters.AddWithValue("NumLnk", AcqLnkClicado)
                SQL.Parameters.AddWithValue("EstHidr", NumSheetView + 1)
        End Select

        Dim LeArq As OleDbDataReader = SQL.ExecuteReader

        Dim Col As Integer = 0
        Dim Lin As Integer = 0

        ' Records arrive in date order and each one overwrites the default in its cell. The cell
        ' is derived from the record's own date, not from its position in the result.
        Do While LeArq.Read
            Dat = CType(LeArq.GetValue(LeArq.GetOrdinal("Data")), Date)
            Select Case AcqTkG.AcqIntervalo
                Case 0
                    ' The yearly placement repeats the unlocking rule: the row is the calendar
                    ' year difference from the start and the column is month - 1.
                    Lin = DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, Dat)
                    Col = Dat.Month - 1
                Case 1
                    ' The daily placement uses the month difference from the start as the row and
                    ' day - 1 as the column, matching the unlocked day cells.
                    Lin = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, Dat)
                    Col = Dat.Day - 1
                Case 2
                    ' Hourly records are placed in the row whose date equals the record's date.
                    ' Each row's date is rebuilt from the start date, as for the row headers.
                    ' Records outside the rows are skipped. The column is the hour itself,
                    ' matching the 0:00 to 23:00 headers.
                    For Lin = 0 To QualPlanSheet.RowCount - 1
                        Dim Dat2 As Date = DateAdd(DateInterval.Day, Lin, AcqTkG.AcqDataHoraIni)
                        If Dat.Date = Dat2.Date Then
                            Exit For
                        End If
                    Next
                    If Lin > QualPlanSheet.RowCount - 1 Then Continue Do
                    Col = Dat.Hour
            End Select
            ' The raw stored value is written straight into the cell, and the cell's numeric type
            ' controls how it is displayed.
            QualPlanSheet.Cells(Lin, Col).Value = LeArq.GetValue(LeArq.GetOrdinal("Valor"))
        Loop
        LeArq.Close()
        LeArq = Nothing

        ' Disposes the command and closes the shared connection once the reader has been closed.
        SQL.Dispose()
        ConnAux.Close()
    End Sub

End Module
