' Builds FarPoint result sheets from the working Access database: a time-series sheet of result
' variables, a companion sheet that pairs each series with ranked percentages, and a five-row
' network count summary. The time-series routine sizes and labels the sheet from the shared AcqTkG
' duration and interval. It then runs one query per entry of AcqVarResul and writes the returned
' records down the rows in date order. When AcqResulSist is set, consecutive variables that share
' an AcqOrdemResul are summed into one column. When AcqEstaComparando is set, queries run on the
' compared network's connection instead of the local file.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports VB = Microsoft.VisualBasic
Imports Newtonsoft.Json
Imports PelsaVex.Uteis
Imports PelsaVex.AcquaNet.Relax
Imports OleDb

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Fills QualPlanSheet with one row per time step and one column per result variable, or one
    ''' column per AcqOrdemResul group when AcqResulSist is set.
    ''' </summary>
    Public Sub AcqMontaPlanResulSC(ByVal QualPlanSheet As SheetView)

        Dim NRegistros As Integer
        Dim i As Integer
        Dim k As Integer

        'Rotina principal de inicializacao da planilha
        #Region "Inicializacao da planilha"
            With QualPlanSheet
                .ColumnCount = If(Not AcqResulSist, AcqTotResulSC, AcqTotResulSCsist)
                ' Interval 0 is monthly, so the duration is multiplied by 12; a duration of 2
                ' gives 24 rows. Intervals 1 and 2 use the duration directly as the number of days
                ' or hours. Any other interval leaves NRegistros at 0, so the sheet gets no rows
                ' and no formatting.
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        NRegistros = AcqTkG.AcqDuracao * 12
                    Case 1, 2
                        NRegistros = AcqTkG.AcqDuracao
                End Select
                .RowCount = NRegistros
                If .RowCount > 0 Then
                    .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                    If Not AcqResulSist Then
                        For i = 0 To .ColumnCount - 1
                            .ColumnHeader.Cells(0, i).Text = AcqVarResul(i + 1).AcqLegenda
                        Next i
                    Else
                        ' z walks group numbers 1, 2, 3 and so on. Column z-1 takes the legend of
                        ' the first variable whose AcqOrdemResul equals z, so the groups are
                        ' expected in ascending, consecutive order within AcqVarResul.
                        Dim z As Integer = 1
                        For k = 1 To AcqTotResulSC
                            If AcqVarResul(k).AcqOrdemResul = z Then
                                .ColumnHeader.Cells(0, z - 1).Text = AcqVarResul(k).AcqLegenda
                                z += 1
                            End If
                        Next
                    End If
                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            Dim DataHInicial As DateTime
                            For i = 0 To .RowCount - 1
                                DataHInicial = DateAdd(DateInterval.Month, i, AcqTkG.AcqDataHoraIni)
                                ' AcqNomeMeses holds three characters per month, so month 3 is
                                ' read from offset 6 with length 3.
                                .RowHeader.Cells(i, 0).Text = AcqNomeMeses.Substring((DataHInicial.Month - 1) * 3, 3) & "/" & DataHInicial.Year
                            Next
                        Case 1
                            Dim DataHInicial As DateTime
                            For i = 0 To .RowCount - 1
                                DataHInicial = DateAdd(DateInterval.Day, i, AcqTkG.AcqDataHoraIni)
                                .RowHeader.Cells(i, 0).Text = DataHInicial.Day & "/" & AcqNomeMeses.Substring((DataHInicial.Month - 1) * 3, 3) & "/" & DataHInicial.Year
                            Next
                        Case 2
                            Dim DataHInicial As DateTime
                            For i = 0 To .RowCount - 1
                                DataHInicial = DateAdd(DateInterval.Hour, i, AcqTkG.AcqDataHoraIni)
                                .RowHeader.Cells(i, 0).Text = DataHInicial.Day & "/" & AcqNomeMeses.Substring((DataHInicial.Month - 1) * 3, 3) & "/" & DataHInicial.Year & " " & DataHInicial.Hour & ":00"
                            Next
                    End Select
                    .ColumnHeader.Rows(0).Height = 67
                    .RowHeader.Columns(0).Width = 120
                    For i = 0 To .ColumnCount - 1
                        .Columns(i).Width = 120
                    Next
                    ' Every data cell starts at 0 and is locked, so rows that receive no record
                    ' still show zero and the user cannot edit the results.
                    With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                        .HorizontalAlignment = CellHorizontalAlignment.Center
                        .VerticalAlignment = CellVerticalAlignment.Center
                        .CellType = AcqCellNum01
                        .Value = 0
                        .Locked = True
                    End With
                End If
            End With
        #End Region 'Fim da inicializacao da planilha

        Dim AcqODBCcon As OleDbConnection
        Dim AcqODBCcmd As OleDbCommand = Nothing
        ' A local connection to AcqBcoTrab.mdb in the install folder is opened even in comparison
        ' mode, where the queries use another connection.
        AcqODBCcon = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & _
                                         "Jet OLEDB:Database Password=AcquaNet.NET")
        AcqODBCcon.Open()

        If Not AcqResulSist Then
            ' AcqVarResul is 1-based, so variable i fills sheet column i-1.
            For i = 1 To AcqTotResulSC
                If Not AcqEstaComparando Then
                    With AcqVarResul(i)
                        ' The result field is aliased as xxx, so the reader below can fetch it by
                        ' one fixed name whatever the field is called. The WHERE clause keeps only
                        ' the rows of this element.
                        AcqODBCcmd = New OleDbCommand("SELECT " & .AcqNomeResul & " AS xxx FROM " & .AcqNomeTab & _
                                                                " WHERE " & .AcqTipoResul & " = " & .AcqNumElemento & _
                                                                " ORDER BY Data;", AcqODBCcon)
                    End With
                Else
                    With AcqVarResul(i)
                        AcqODBCcmd = New OleDbCommand("SELECT " & .AcqNomeResul & " AS xxx FROM " & .AcqNomeTab & _
                                                                " WHERE " & .AcqTipoResul & " = " & .AcqNumElemento & _
                                                                " ORDER BY Data;", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                    End With
                End If
                ' Each record goes into the next row, starting at row 0, and takes the variable's
                ' colour.
                Dim AcqODBCdr As OleDbDataReader = AcqODBCcmd.ExecuteReader()
                k = 0
                With AcqODBCdr
                    While .Read()
                        QualPlanSheet.Cells(k, i - 1).BackColor = Color.FromArgb(AcqVarResul(i).AcqCorR, AcqVarResul(i).AcqCorG, AcqVarResul(i).AcqCorB)
                        QualPlanSheet.Cells(k, i - 1).Value = .GetValue(.GetOrdinal("xxx"))
                        k += 1
                    End While
                    .Close()
                End With
                AcqODBCdr = Nothing
                AcqODBCcmd.Dispose()
            Next i
        Else
            ' Indices run from 0 to NRegistros, and only 1 upward are filled: the nth record goes
            ' to index n, and sheet row k reads index k+1.
            Dim acqValores(NRegistros) As Single
            Dim z As Integer = 1
            For i = 1 To AcqTotResulSC
                ' A change of AcqOrdemResul closes the previous group and writes its sums to
                ' column z-1, using the colour of variable i-1, the group's last member. For
                ' example, with orders 1, 1, 2, reaching i=3 writes the sum of variables 1 and 2
                ' into column 0.
                If AcqVarResul(i).AcqOrdemResul <> z Then
                    For k = 0 To QualPlanSheet.RowCount - 1
                        QualPlanSheet.Cells(k, z - 1).BackColor = Color.FromArgb(AcqVarResul(i - 1).AcqCorR, AcqVarResul(i - 1).AcqCorG, AcqVarResul(i - 1).AcqCorB)
                        QualPlanSheet.Cells(k, z - 1).Value = acqValores(k + 1)
                    Next
                    ' ReDim without Preserve resets every sum to zero before the next group starts
                    ' accumulating.
                    ReDim acqValores(NRegistros)
                    z += 1
                End If
                If Not AcqEstaComparando Then
                    With AcqVarResul(i)
                        AcqODBCcmd = New OleDbCommand("SELECT " & .AcqNomeResul & " AS xxx FROM " & .AcqNomeTab & _
                                                                " WHERE " & .AcqTipoResul & " = " & .AcqNumElemento & _
                                                                " ORDER BY Data;", AcqODBCcon)
                    End With
                Else
                    With AcqVarResul(i)
                        AcqODBCcmd = New OleDbCommand("SELECT " & .AcqNomeResul & " AS xxx FROM " & .AcqNomeTab & _
                                                                " WHERE " & .AcqTipoResul & " = " & .AcqNumElemento & _
                                                                " ORDER BY Data;", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                    End With
                End If
                Dim AcqODBCdr As OleDbDataReader = AcqODBCcmd.ExecuteReader()
                k = 0
                With AcqODBCdr
                    While .Read()
                        k += 1
                        ' Each record is converted to Single and added at the same row position,
                        ' so variables in one group are summed record by record.
                        acqValores(k) += CSng(.GetValue(.GetOrdinal("xxx")))
                    End While
                    .Close()
                End With
                AcqODBCdr = Nothing
                AcqODBCcmd.Dispose()
                ' The last group is never followed by a change of order, so it is written here
                ' after the final query.
                If i = AcqTotResulSC Then
                    For k = 0 To QualPlanSheet.RowCount - 1
                        QualPlanSheet.Cells(k, z - 1).BackColor = Color.FromArgb(AcqVarResul(i).AcqCorR, AcqVarResul(i).AcqCorG, AcqVarResul(i).AcqCorB)
                        QualPlanSheet.Cells(k, z - 1).Value = acqValores(k + 1)
                    Next
                End If
            Next i
        End If
        ' Readers and commands were closed per variable; the local connection is closed only after
        ' all variables are done.
        AcqODBCcon.Close()

    End Sub

    ''' <summary>
    ''' Builds, for each column of PlanSheetResul, a pair of columns: an even column of cumulative
    ''' percentages and an odd column holding that column's values sorted from largest to smallest.
    ''' </summary>
    Public Sub AcqMontaPlanResulSCCperm(ByVal QualPlanSheet As SheetView, ByVal PlanSheetResul As SheetView)

        'Rotina principal de inicializacao da planilha
        #Region "Inicializacao da planilha"
            With QualPlanSheet
                ' Source column c becomes percentage column 2c and value column 2c+1.
                .ColumnCount = PlanSheetResul.ColumnCount * 2
                .RowCount = PlanSheetResul.RowCount
                If .RowCount > 0 Then
                    .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                    With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                        .CellType = AcqCellNum01
                        .Value = 0
                    End With
                End If
                Dim i As Integer
                Dim j As Integer
                For i = 0 To .ColumnCount - 1
                    For j = 0 To .RowCount - 1
                        If i Mod 2 = 0 Then
                            ' The percentage is the row rank over the row count; with 4 rows this
                            ' gives 25, 50, 75 and 100.
                            .Cells(j, i).Value = (j + 1) / .RowCount * 100
                        Else
                            ' For odd i, (i-1)/2 is exact, so column 3 reads source column 1.
                            .Cells(j, i).Value = PlanSheetResul.Cells(j, ((i - 1) / 2)).Value
                        End If
                    Next j
                Next i
                For i = 0 To .ColumnCount - 1
                    If i Mod 2 <> 0 Then
                        Dim aSi(0) As SortInfo
                        aSi(0) = New SortInfo(i, False)
                        ' Only the single value column is sorted, in descending order, while the
                        ' percentage column stays in place. As a result, the largest value sits
                        ' beside the smallest percentage.
                        .SortRange(0, i, .RowCount, 1, True, aSi)
                    End If
                Next i
            End With
        #End Region 'Fim da inicializacao da planilha

    End Sub

    ''' <summary>
    ''' AcqMontaIdioma runs first so that TxtIdioma holds the current language's labels for the row
    ''' headers. The method then fills a single column with element counts per network part, with
    ''' their total in row 0.
    ''' </summary>
    Public Sub AcqMontaPlanResumRede(ByVal QualPlanSheet As SheetView)

        'Montagem do idioma
        AcqMontaIdioma()

        'Rotina principal de inicializacao da planilha
        #Region "Inicializacao da planilha"
            With QualPlanSheet
                .ColumnCount = 1
                .RowCount = 5
                If .RowCount > 0 Then
                    .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                    .ColumnHeader.Visible = False
                    .RowHeader.Cells(0, 0).Text = TxtIdioma(161) 'Total
                    .RowHeader.Cells(1, 0).Text = TxtIdioma(58)  'Captacao
                    .RowHeader.Cells(2, 0).Text = TxtIdioma(65)  'Adutoras
                    .RowHeader.Cells(3, 0).Text = TxtIdioma(70)  'Distribuicao
                    .RowHeader.Cells(4, 0).Text = TxtIdioma(77)  'Coletores
                    .RowHeader.Columns(0).Width = 120
                    .Columns(0).Width = 120
                    With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                        .HorizontalAlignment = CellHorizontalAlignment.Center
                        .VerticalAlignment = CellVerticalAlignment.Center
                        .CellType = AcqCellNum05
                        .Value = 0
                        .Locked = True
                    End With
                End If
            End With
        #End Region 'Fim da inicializacao da planilha

        Dim AcqODBCcon As OleDbConnection
        Dim AcqODBCcmd As OleDbCommand
        AcqODBCcon = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & _
                                         "Jet OLEDB:Database Password=AcquaNet.NET")
        AcqODBCcon.Open()

        Dim icont As Integer = 0
        Dim i As Integer
        ' Table 1 goes to row 3, table 2 to row 1, table 3 to row 2 and table 5 to row 4. Only the
        ' counts of tables 1, 2 and 3 are added to icont.
        For i = 1 To 5
            ' COUNT(*) returns a single row, so one Read is enough to get the number of elements
            ' in the _FEA table.
            AcqODBCcmd = New OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(i) & "_FEA", AcqODBCcon)
            Dim AcqODBCdr As OleDbDataReader = AcqODBCcmd.ExecuteReader()
            If AcqODBCdr.Read() Then
                Select Case i
                    Case 1
                        QualPlanSheet.Cells(3, 0).Value = CInt(AcqODBCdr(0))
                        icont += CInt(AcqODBCdr(0))
                    Case 2
                        QualPlanSheet.Cells(1, 0).Value = CInt(AcqODBCdr(0))
                        icont += CInt(AcqODBCdr(0))
                    Case 3
                        QualPlanSheet.Cells(2, 0).Value = CInt(AcqODBCdr(0))
                        icont += CInt(AcqODBCdr(0))
                    Case 5
                        QualPlanSheet.Cells(4, 0).Value = CInt(AcqODBCdr(0))
                End Select
            End If
            AcqODBCdr.Close()
            AcqODBCdr = Nothing
            AcqODBCcmd.Dispose()
        Next
        AcqODBCcon.Close()
        ' The total is written last, after every table has been counted, and covers only the three
        ' tables added above.
        QualPlanSheet.Cells(0, 0).Value = icont

    End Sub

End Module
