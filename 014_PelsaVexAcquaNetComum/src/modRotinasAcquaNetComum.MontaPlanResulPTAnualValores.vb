' Fills two spreadsheet views with results read from the working Access database. One view
' averages monthly values into annual figures per run window and sorts each column into a
' probability table. The other lays out every stored value by time step and run window. Both
' routines first size and label the sheet and zero every data cell, then run one query per entry
' of AcqVarResul, on the local connection or, when AcqEstaComparando is set, on that entry's
' network connection in AcqVarAnaComp. In both, Rodada indexes the run window and NumValor the
' time step.
Imports OleDb
Imports System.Math
Imports Newtonsoft.Json
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Reflection
Imports LorlaRel.NDK
Imports PelsaVex.Uteis
Imports PelsaVex.AcquaNetRelax
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Rows are run windows and columns are result variable by year, after a leading percentage
    ''' column. ValMaxGraf and ValMinGraf arrive as running bounds and are only widened, and only
    ''' when AcqResultadoPT is AcqDemGarQfano.
    ''' </summary>
    Public Sub AcqMontaPlanResulPTprobAnual(ByVal QualPlanSheet As SheetView, ByRef ValMaxGraf As Single, ByRef ValMinGraf As Single)
        Dim PonVar As Integer
        Dim LinBco As Integer
        Dim ColBco As Integer
        Dim LinPla As Integer
        Dim ColPla As Integer
        Dim MudaVar As Boolean
        Dim ushaTmpIni As Integer
        Dim AcqCnxBcoTrab As OleDbConnection
        Dim AcqCmdSelResul As OleDbCommand = Nothing
        Dim AcqRdrResul As OleDbDataReader
        Dim TempRes As Single
        Dim NumTotInt As Integer
        Dim ValResRod(,) As Single = Nothing
        Dim ContIni As Integer
        Dim ContFim As Integer

        Select Case AcqTkG.AcqIntervalo
            Case 0
                NumTotInt = AcqTkG.AcqHorizonte * 12
            Case 1
                NumTotInt = AcqTkG.AcqHorizonte
            Case 2
                NumTotInt = AcqTkG.AcqHorizonte
        End Select

        With QualPlanSheet
            If Not AcqResulSist Then
                ' Each variable gets one column per horizon year, plus column 0 for the
                ' percentage; 3 variables and AcqHorizonte 2 give 3 * 2 + 1 = 7 columns.
                .ColumnCount = AcqTotResulPT * AcqTkG.AcqHorizonte + 1
            Else
                .ColumnCount = AcqTotResulPTsist * AcqTkG.AcqHorizonte + 1
            End If
            ' There is one row per run window, so AcqDuracao 30 and AcqHorizonte 2 give 29 rows;
            ' zero or fewer rows skips all the layout below.
            .RowCount = AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(198)
                If Not AcqResulSist Then
                    ' The three AcqIntervalo cases differ only in the label word after each year
                    ' number; variable v, year y goes to column (v - 1) * AcqHorizonte + y.
                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            For LinPla = 1 To AcqTotResulPT
                                For ColPla = 1 To AcqTkG.AcqHorizonte
                                    .ColumnHeader.Cells(0, (LinPla - 1) * AcqTkG.AcqHorizonte + ColPla).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(9) + " " + CStr(ColPla)
                                Next
                            Next
                        Case 1
                            For LinPla = 1 To AcqTotResulPT
                                For ColPla = 1 To AcqTkG.AcqHorizonte
                                    .ColumnHeader.Cells(0, (LinPla - 1) * AcqTkG.AcqHorizonte + ColPla).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(7) + " " + CStr(ColPla)
                                Next
                            Next
                        Case 2
                            For LinPla = 1 To AcqTotResulPT
                                For ColPla = 1 To AcqTkG.AcqHorizonte
                                    .ColumnHeader.Cells(0, (LinPla - 1) * AcqTkG.AcqHorizonte + ColPla).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(8) + " " + CStr(ColPla)
                                Next
                            Next
                    End Select
                Else
                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            ' PonVar is the next expected order; only the entry whose
                            ' AcqOrdemResul equals it labels a block, so later entries of the same
                            ' order keep the header already set.
                            PonVar = 1
                            For LinPla = 1 To AcqTotResulPT
                                If AcqVarResul(LinPla).AcqOrdemResul = PonVar Then
                                    For ColPla = 1 To AcqTkG.AcqHorizonte
                                        .ColumnHeader.Cells(0, (PonVar - 1) * AcqTkG.AcqHorizonte + ColPla).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(9) + " " + CStr(ColPla)
                                    Next
                                    PonVar = PonVar + 1
                                End If
                            Next
                        Case 1
                            PonVar = 1
                            For LinPla = 1 To AcqTotResulPT
                                If AcqVarResul(LinPla).AcqOrdemResul = PonVar Then
                                    For ColPla = 1 To AcqTkG.AcqHorizonte
                                        .ColumnHeader.Cells(0, (PonVar - 1) * AcqTkG.AcqHorizonte + ColPla).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(7) + " " + CStr(ColPla)
                                    Next
                                    PonVar = PonVar + 1
                                End If
                            Next
                        Case 2
                            PonVar = 1
                            For LinPla = 1 To AcqTotResulPT
                                If AcqVarResul(LinPla).AcqOrdemResul = PonVar Then
                                    For ColPla = 1 To AcqTkG.AcqHorizonte
                                        .ColumnHeader.Cells(0, (PonVar - 1) * AcqTkG.AcqHorizonte + ColPla).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(8) + " " + CStr(ColPla)
                                    Next
                                    PonVar = PonVar + 1
                                End If
                            Next
                    End Select
                End If
                For LinPla = 0 To .RowCount - 1
                    .RowHeader.Cells(LinPla, 0).Text = TxtIdioma(197) + " " & CStr(LinPla + 1)
                Next
                .ColumnHeader.Rows(0).Height = 67
                .RowHeader.Columns(0).Width = 120
                For ColPla = 0 To .ColumnCount - 1
                    .Columns(ColPla).Width = 120
                Next
                ' Every data cell starts as a numeric 0, so cells no query reaches still hold a
                ' number for the min/max scan and the sort.
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .CellType = AcqCellNum01
                    .Value = 0
                End With
            End If
        End With

        ' The local working database is opened even in comparison mode, where the queries use each
        ' network's own connection instead.
        AcqCnxBcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqCnxBcoTrab.Open()

        ushaTmpIni = 1
        For LinBco = 1 To AcqTotResulPT
            If Not AcqEstaComparando Then
                With AcqVarResul(LinBco)
                    ' Rows come back ordered by run and then time step, and the chosen result
                    ' column is aliased xxx so the read loop can fetch it by one fixed name.
                    AcqCmdSelResul = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " _
                                                      & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = " & CStr(.AcqNumElemento) _
                                                      & " ORDER BY Rodada, NumValor;", AcqCnxBcoTrab)
                End With
            Else
                With AcqVarResul(LinBco)
                    AcqCmdSelResul = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " _
                                                      & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = " & CStr(.AcqNumElemento) _
                                                      & " ORDER BY Rodada, NumValor;", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                End With
            End If
            AcqRdrResul = AcqCmdSelResul.ExecuteReader
            ' Outside system mode the accumulator is recreated for every entry. In system mode it
            ' is created once, for the first entry, and afterwards only after each write below, so
            ' all entries of one group add into the same array.
            If Not AcqResulSist Then
                ReDim ValResRod(0 To AcqTkG.AcqHorizonte * 12, 0 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
            Else
                If LinBco = 1 Then
                    ReDim ValResRod(0 To AcqTkG.AcqHorizonte * 12, 0 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                End If
            End If
            Do While AcqRdrResul.Read()
                ' NumValor and Rodada index the array directly and values are added, not assigned,
                ' so duplicate keys and grouped entries sum; index 0 of both dimensions stays
                ' unused.
                ValResRod(AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("NumValor")), AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("Rodada"))) += CSng(AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("xxx")))
            Loop
            AcqRdrResul.Close()
            AcqRdrResul = Nothing
            AcqCmdSelResul.Dispose()
            ' Agora é a hora de verificar se vamos ter mais de uma
            ' linha de resultados (no gráfico permaneceremos com um novo bloco)
            MudaVar = False
            ' When comparing in system mode, a group ends when the next entry has a higher order
            ' than the counter. Otherwise a system-mode group is written only after the final
            ' entry.
            If AcqEstaComparando And AcqResulSist Then
                If LinBco < AcqTotResulPT Then
                    If AcqVarResul(LinBco + 1).AcqOrdemResul > ushaTmpIni Then
                        ushaTmpIni = ushaTmpIni + 1
                        MudaVar = True
                    End If
                End If
            End If
            ' The sums are written for every entry outside system mode, and in system mode at the
            ' last entry or when a group has just ended.
            If (Not AcqResulSist) Or (AcqResulSist And LinBco = AcqTotResulPT) Or (AcqResulSist And MudaVar) Then
                With QualPlanSheet
                    For ColBco = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                        LinPla = ColBco - 1
                        ' Column 0 holds k / N * 100 for window k; with 29 windows, row 0 gets
                        ' about 3.45 and the last row 100.
                        .Cells(LinPla, 0).Value = ColBco / (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) * 100
                        TempRes = 0
                        ContIni = 0
                        ' This walks AcqHorizonte * 12 time steps and closes a year every 12
                        ' steps, writing the mean of those 12 values, so steps 13 to 24 make year
                        ' 2. The 12-step grouping is the same for every AcqIntervalo.
                        For ContFim = 1 To AcqTkG.AcqHorizonte * 12
                            TempRes += ValResRod(ContFim, ColBco)
                            If ContFim Mod 12 = 0 Then
                                ContIni = ContIni + 1
                                If Not AcqResulSist Then
                                    ColPla = (LinBco - 1) * AcqTkG.AcqHorizonte + ContIni
                                Else
                                    ' In system mode the column block comes from the order of the
                                    ' entry that closed the group.
                                    ColPla = (AcqVarResul(LinBco).AcqOrdemResul - 1) * AcqTkG.AcqHorizonte + ContIni
                                End If
                                .Cells(LinPla, ColPla).Value = TempRes / 12
                                TempRes = 0
                            End If
                        Next
                    Next
                End With

                ' Clearing after each write keeps the next variable or group from adding onto
                ' these sums.
                ReDim ValResRod(0 To AcqTkG.AcqHorizonte * 12, 0 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
            End If
        Next

        ' The scan starts at column 1 to leave out the percentage column. Because of ElseIf, a
        ' value that lowers the minimum is not also checked against the maximum.
        Select Case AcqResultadoPT
            Case AcqResulPT.AcqDemGarQfano
                With QualPlanSheet
                    For LinPla = 0 To .RowCount - 1
                        For ColPla = 1 To .ColumnCount - 1
                            If CSng(.Cells(LinPla, ColPla).Value) < ValMinGraf Then
                                ValMinGraf = CSng(.Cells(LinPla, ColPla).Value)
                            ElseIf CSng(.Cells(LinPla, ColPla).Value) > ValMaxGraf Then
                                ValMaxGraf = CSng(.Cells(LinPla, ColPla).Value)
                            End If
                        Next
                    Next
                End With
        End Select

        With QualPlanSheet
            ' Each column is sorted on its own: column 0 ascending, value columns descending. This
            ' drops the row link between windows, so afterwards row k pairs the k-th largest value
            ' of every column with k / N * 100, the share of windows reaching at least that value,
            ' ties aside.
            For ColPla = 0 To .ColumnCount - 1
                Dim SortInfo(0) As SortInfo
                If ColPla = 0 Then
                    SortInfo(0) = New SortInfo(ColPla, True)
                Else
                    SortInfo(0) = New SortInfo(ColPla, False)
                End If
                .SortRange(0, ColPla, .RowCount, 1, True, SortInfo)
            Next
        End With
        ' Only the local connection is closed here.
        AcqCnxBcoTrab.Close()
    End Sub

    ''' <summary>
    ''' Rows are time steps and columns are result variable by run window. Each cell holds a stored
    ''' value colored with its variable's RGB, and all data cells end up locked.
    ''' </summary>
    Public Sub AcqMontaPlanResulPTValores(ByVal QualPlanSheet As SheetView)

        Dim AnoTmp As Date
        Dim LinBco As Integer
        Dim LinPla As Integer
        Dim ColPla As Integer
        Dim PonVar As Integer
        Dim PonAno As Integer
        Dim AcqCnxBcoTrab As OleDbConnection
        Dim AcqCmdSelResul As OleDbCommand = Nothing
        Dim AcqRdrResul As OleDbDataReader
        Dim NumLinhas As Integer
        Dim ValsResul(,) As Single

        Select Case AcqTkG.AcqIntervalo
            Case 0
                ' The monthly interval gives 12 rows per horizon year; the other two intervals
                ' give one row per horizon unit.
                NumLinhas = AcqTkG.AcqHorizonte * 12
            Case 1
                NumLinhas = AcqTkG.AcqHorizonte
            Case 2
                NumLinhas = AcqTkG.AcqHorizonte
        End Select

        With QualPlanSheet
            If Not AcqResulSist Then
                ' This sheet has no percentage column, so indices are 0-based: with N windows,
                ' variable v, window w sits in column (v - 1) * N + w - 1.
                .ColumnCount = AcqTotResulPT * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
            Else
                .ColumnCount = AcqTotResulPTsist * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
            End If
            .RowCount = NumLinhas
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                If Not AcqResulSist Then
                    ' Tabela com os resultados: Colunas = Variável de resultados
                    ' Linhas = intervalos de tempo
                    For LinPla = 1 To AcqTotResulPT
                        For ColPla = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                            .ColumnHeader.Cells(0, (LinPla - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + ColPla - 1).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(197) + " " + CStr(ColPla)
                        Next
                    Next
                Else
                    ' Tabela com os resultados: Colunas = Variável de resultados
                    ' Linhas = intervalos de tempo
                    PonVar = 1
                    For LinPla = 1 To AcqTotResulPT
                        If AcqVarResul(LinPla).AcqOrdemResul = PonVar Then
                            For ColPla = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                                .ColumnHeader.Cells(0, (PonVar - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + ColPla - 1).Text = AcqVarResul(LinPla).AcqLegenda + ", " + TxtIdioma(197) + " " + CStr(ColPla)
                            Next
                            PonVar = PonVar + 1
                        End If
                    Next
                End If

                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        PonAno = 0
                        For LinPla = 0 To .RowCount - 1
                            ' Each row's date is the start date moved forward by the row offset in
                            ' months. The year counter is 1 on row 0 and rises at every later
                            ' January, so a March start labels March to December year 1 and the
                            ' next January year 2.
                            AnoTmp = DateAdd(DateInterval.Month, LinPla, AcqTkG.AcqDataHoraIni)
                            If AnoTmp.Month = 1 Or (AnoTmp.Month > 1 And LinPla = 0) Then
                                PonAno += 1
                            End If
                            ' AcqNomeMeses is read as three characters per month, so month m
                            ' starts at offset (m - 1) * 3.
                            .RowHeader.Cells(LinPla, 0).Text = AcqNomeMeses.Substring((AnoTmp.Month - 1) * 3, 3) + "/" + TxtIdioma(9) + " " + CStr(PonAno)
                        Next
                    Case 1
                        For LinPla = 0 To .RowCount - 1
                            .RowHeader.Cells(LinPla, 0).Text = TxtIdioma(7) + " " + CStr(LinPla + 1)
                        Next
                    Case 2
                        For LinPla = 0 To .RowCount - 1
                            .RowHeader.Cells(LinPla, 0).Text = TxtIdioma(8) + " " + CStr(LinPla + 1)
                        Next
                End Select

                .ColumnHeader.Rows(0).Height = 67
                .RowHeader.Columns(0).Width = 120
                For ColPla = 0 To .ColumnCount - 1
                    .Columns(ColPla).Width = 120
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

        AcqCnxBcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqCnxBcoTrab.Open()

        If Not AcqResulSist Then
            For LinBco = 1 To AcqTotResulPT
                ' Outside system mode every record goes straight into its cell, so no accumulator
                ' is needed.
                If Not AcqEstaComparando Then
                    With AcqVarResul(LinBco)
                        AcqCmdSelResul = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " _
                                                          & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = " & CStr(.AcqNumElemento) _
                                                          & " ORDER BY Rodada, NumValor;", AcqCnxBcoTrab)
                    End With
                Else
                    With AcqVarResul(LinBco)
                        AcqCmdSelResul = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " _
                                                          & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = " & CStr(.AcqNumElemento) _
                                                          & " ORDER BY Rodada, NumValor;", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                    End With
                End If
                AcqRdrResul = AcqCmdSelResul.ExecuteReader
                Do While AcqRdrResul.Read()
                    ' For the second variable with 29 windows, NumValor 13 and Rodada 5 land at
                    ' row 12, column 29 + 4 = 33. Each record overwrites its cell, so a duplicate
                    ' key keeps the last value read.
                    LinPla = CInt(AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("NumValor"))) - 1
                    ColPla = (LinBco - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + CInt(AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("Rodada"))) - 1
                    QualPlanSheet.Cells(LinPla, ColPla).BackColor = Color.FromArgb(AcqVarResul(LinBco).AcqCorR, AcqVarResul(LinBco).AcqCorG, AcqVarResul(LinBco).AcqCorB)
                    QualPlanSheet.Cells(LinPla, ColPla).Value = AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("xxx"))
                Loop
                AcqRdrResul.Close()
                AcqRdrResul = Nothing
                AcqCmdSelResul.Dispose()
            Next
        Else
            ' In system mode the grouped entries are first summed into ValsResul, indexed 1-based
            ' by time step and window. A group is written only when the order changes or the list
            ' ends.
            ReDim ValsResul(0 To NumLinhas, 0 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
            PonVar = 1
            For LinBco = 1 To AcqTotResulPT
                ' An order change before this entry's query means the previous group is complete.
                ' It is written into block PonVar with the previous entry's color, then the array
                ' is reset. PonVar advances by one per change, so blocks follow the count of
                ' changes, not the order value.
                If AcqVarResul(LinBco).AcqOrdemResul <> PonVar Then
                    For LinPla = 1 To NumLinhas
                        For ColPla = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                            With AcqVarResul(LinBco - 1)
                                QualPlanSheet.Cells(LinPla - 1, (PonVar - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + ColPla - 1).BackColor = Color.FromArgb(.AcqCorR, .AcqCorG, .AcqCorB)
                            End With
                            QualPlanSheet.Cells(LinPla - 1, (PonVar - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + ColPla - 1).Value = ValsResul(LinPla, ColPla)
                        Next
                    Next
                    ReDim ValsResul(0 To NumLinhas, 0 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                    PonVar = PonVar + 1
                End If
                If Not AcqEstaComparando Then
                    With AcqVarResul(LinBco)
                        AcqCmdSelResul = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " _
                                                          & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = " & CStr(.AcqNumElemento) _
                                                          & " ORDER BY Rodada, NumValor;", AcqCnxBcoTrab)
                    End With
                Else
                    With AcqVarResul(LinBco)
                        AcqCmdSelResul = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " AS xxx FROM " _
                                                          & .AcqNomeTab & " WHERE " & .AcqTipoResul & " = " & CStr(.AcqNumElemento) _
                                                          & " ORDER BY Rodada, NumValor;", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                    End With
                End If
                AcqRdrResul = AcqCmdSelResul.ExecuteReader
                Do While AcqRdrResul.Read()
                    ' Values are added, so every entry of the current group sums into the same
                    ' cell.
                    ValsResul(AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("NumValor")), AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("Rodada"))) += CSng(AcqRdrResul.GetValue(AcqRdrResul.GetOrdinal("xxx")))
                Loop
                AcqRdrResul.Close()
                AcqRdrResul = Nothing
                AcqCmdSelResul.Dispose()
                ' The last group has no following entry to trigger its write, so it is written
                ' here with the last entry's color.
                If LinBco = AcqTotResulPT Then
                    For LinPla = 1 To NumLinhas
                        For ColPla = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                            With AcqVarResul(LinBco)
                                QualPlanSheet.Cells(LinPla - 1, (PonVar - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + ColPla - 1).BackColor = Color.FromArgb(.AcqCorR, .AcqCorG, .AcqCorB)
                            End With
                            QualPlanSheet.Cells(LinPla - 1, (PonVar - 1) * (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1) + ColPla - 1).Value = ValsResul(LinPla, ColPla)
                        Next
                    Next
                End If
            Next
        End If

        ' Connections taken from AcqVarAnaComp are left open; only the local one is closed.
        AcqCnxBcoTrab.Close()

    End Sub

End Module
