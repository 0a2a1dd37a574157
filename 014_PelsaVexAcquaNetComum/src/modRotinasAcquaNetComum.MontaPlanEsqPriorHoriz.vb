' Builds FarPoint Spread sheets for editing input data kept in the working Jet database
' AcqBcoTrab.mdb under AcqDirInst. Each routine first sizes, labels and formats the SheetView and
' fills in default values. It then opens its own OleDb connection, reads the stored rows, writes
' them over the defaults and closes the connection before returning. QuemChama picks the source
' table, cell type and default, NumSheetView + 1 is matched against the EstHidr column, and the
' module-level AcqPtoClicado or AcqLnkClicado selects the point or link. Layout must come before
' the reads, because values are written into cells the layout created.
Imports FarPoint.Win.Spread
Imports OleDb

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Lays out a one-cell sheet for a single constant and loads it. QuemChama 0, 2 and 4 read
    ''' AcqVazNat and 6 reads AcqPasLancSC, keyed only by point. QuemChama 1 reads AcqResVmetaSC and
    ''' 3 reads AcqDemDemSC, keyed by point and EstHidr, and 5 reads AcqLnkCmaxSC, keyed by link and
    ''' EstHidr. When the query returns no row, the default set here stays in the cell.
    ''' </summary>
    Public Sub AcqMontaPlanDurCte(QualPlanSheet As SheetView, QuemChama As Integer, NumSheetView As Integer)
        ' AcqMontaIdioma runs before TxtIdioma is read for the column header.
        AcqMontaIdioma()

        Dim cNomeTabela As String

        Dim cbConsulta As OleDbCommand
        Dim ReadConsulta As OleDbDataReader
        Dim AcqConecTrabEstrut As OleDbConnection

        cNomeTabela = ""

        With QualPlanSheet
            .ColumnCount = 1
            .RowCount = 1
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(5)

                .RowHeaderVisible = False

                .Columns(0).Width = 80

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center

                    ' Defaults: QuemChama 5 gets 1000 in an AcqCellNum01 cell, the other values in
                    ' 0 and 2 to 6 get 0 in the same cell type, and 1 gets 1 in an AcqCellNum03
                    ' cell.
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
                    .BackColor = System.Drawing.Color.White
                End With
            End If
        End With

        AcqConecTrabEstrut = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqConecTrabEstrut.Open()

        cbConsulta = Nothing
        With AcqConecTrabEstrut
            Select Case QuemChama
                Case 0, 2, 4, 6
                    If QuemChama = 6 Then
                        cNomeTabela = "AcqPasLancSC"
                    Else
                        cNomeTabela = "AcqVazNat"
                    End If
                    cbConsulta = New OleDbCommand("SELECT Valor FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " ORDER BY Data", AcqConecTrabEstrut)
                Case 1, 3
                    If QuemChama = 1 Then
                        cNomeTabela = "AcqResVmetaSC"
                    ElseIf QuemChama = 3 Then
                        cNomeTabela = "AcqDemDemSC"
                    End If
                    ' NumSheetView counts from 0 while EstHidr counts from 1, so sheet 0 reads the
                    ' EstHidr 1 rows.
                    cbConsulta = New OleDbCommand("SELECT Valor FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " AND EstHidr = " & CStr(NumSheetView + 1) & " ORDER BY Data", AcqConecTrabEstrut)
                Case 5
                    cNomeTabela = "AcqLnkCmaxSC"
                    cbConsulta = New OleDbCommand("SELECT Valor FROM " & cNomeTabela & " WHERE NumLnk = " & AcqLnkClicado & " AND EstHidr = " & CStr(NumSheetView + 1) & " ORDER BY Data", AcqConecTrabEstrut)
            End Select
        End With
        ReadConsulta = cbConsulta.ExecuteReader
        With ReadConsulta
            ' Only the first row in Data order is copied; Exit Do ends the loop after it, so any
            ' later rows are ignored.
            Do While .Read
                QualPlanSheet.Cells(0, 0).Value = .GetValue(.GetOrdinal("Valor"))
                Exit Do
            Loop
        End With
        ReadConsulta.Close()
        ReadConsulta = Nothing
        cbConsulta.Dispose()
        AcqConecTrabEstrut.Close()
    End Sub
    ''' <summary>
    ''' Builds a sheet of TotRes rows from the AcqNomeTabela(2) list followed by TotDem rows from
    ''' the AcqNomeTabela(3) list. Each of the AcqTkG.AcqNumEH sections is a column pair, with a
    ''' name column and a value column. Values come from AcqResPrior and AcqDemPrior, one per
    ''' EstHidr, and each pair is then sorted by value and then by name.
    ''' </summary>
    Public Sub AcqMontaPlanEsqPrior(QualPlanSheet As SheetView, TotRes As Integer, TotDem As Integer)
        AcqMontaIdioma()

        Dim j As Integer, i As Integer
        Dim g() As Integer
        Dim r As Integer

        Dim cNomeTabela As String
        Dim cbConsulta As OleDbCommand
        Dim ReadConsulta As OleDbDataReader
        Dim AcqConecTrabEstrut As OleDbConnection
        Dim Sort() As SortInfo

        With QualPlanSheet
            ' Section k uses column 2k - 2 for the name and 2k - 1 for the value. For example,
            ' with AcqNumEH 3, columns 0, 2 and 4 hold names and 1, 3 and 5 hold values.
            .ColumnCount = 2 * AcqTkG.AcqNumEH
            .RowCount = TotRes + TotDem

            If .RowCount > 0 Then

                For i = 0 To .ColumnCount - 1
                    If i Mod 2 = 0 Then
                        .ColumnHeader.Cells(0, i).Text = TxtIdioma(168)
                    Else
                        If AcqTkG.AcqNumEH = 1 Then
                            .ColumnHeader.Cells(0, i).Text = TxtIdioma(169)
                        Else
                            ' (i + 1) / 2 turns the odd column index into the section number, so
                            ' column 3 is labelled 2. The suffix is added only when there is more
                            ' than one section.
                            .ColumnHeader.Cells(0, i).Text = TxtIdioma(169) & " - " & TxtIdioma(6) & " " & CStr((i + 1) / 2)
                        End If
                    End If
                Next

                .RowHeaderVisible = False

                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = 100
                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    ' Every cell is locked here, and nothing below unlocks any of them.
                    .Locked = True
                End With

                For i = 0 To .ColumnCount - 1
                    With .Cells(0, i, .RowCount - 1, i)
                        If i Mod 2 = 0 Then
                            .CellType = AcqCellTxt01
                        Else
                            .CellType = AcqCellNum02
                        End If
                    End With
                Next

                ' Defaults before the database is read: 99 in every value column of the first
                ' TotRes rows and 1 in those of the TotDem rows. A row with no stored value for a
                ' section keeps its default.
                If TotRes > 0 Then
                    For i = 0 To .ColumnCount - 1
                        If i Mod 2 = 1 Then
                            .Cells(0, i, TotRes - 1, i).Value = 99
                        End If
                    Next
                End If

                If TotDem > 0 Then
                    For i = 0 To .ColumnCount - 1
                        If i Mod 2 = 1 Then
                            .Cells(TotRes, i, .RowCount - 1, i).Value = 1
                        End If
                    Next
                End If

                ' Row colours separate the two groups: light cyan for the first TotRes rows and
                ' light pink for the TotDem rows.
                If TotRes > 0 Then
                    .Cells(0, 0, TotRes - 1, .ColumnCount - 1).BackColor = System.Drawing.Color.FromArgb(224, 255, 255)
                End If
                If TotDem > 0 Then
                    .Cells(TotRes, 0, .RowCount - 1, .ColumnCount - 1).BackColor = System.Drawing.Color.FromArgb(255, 224, 255)
                End If
            End If
        End With

        AcqConecTrabEstrut = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqConecTrabEstrut.Open()

        j = 0
        If TotRes > 0 Then
            ' g is used from index 1. Because j is incremented before each store, g(1) to
            ' g(TotRes) hold NumPonto in the same Nome order as rows 0 to TotRes - 1, so g(r)
            ' belongs to row r - 1. The sheet and g are sized for exactly TotRes rows from this
            ' list.
            ReDim g(TotRes)
            cNomeTabela = AcqNomeTabela(2)

            cbConsulta = New OleDbCommand("SELECT Nome, NumPonto FROM " & cNomeTabela & "_FEA ORDER BY Nome", AcqConecTrabEstrut)
            ReadConsulta = cbConsulta.ExecuteReader
            With ReadConsulta
                Do While .Read
                    For i = 1 To AcqTkG.AcqNumEH
                        ' The name is copied into the name column of every section, because each
                        ' pair is sorted on its own at the end.
                        QualPlanSheet.Cells(j, 2 * i - 2).Value = .GetValue(.GetOrdinal("Nome"))
                    Next
                    j += 1
                    g(j) = CInt(.GetValue(.GetOrdinal("NumPonto")))
                Loop
            End With
            ReadConsulta.Close()
            ReadConsulta = Nothing
            cbConsulta.Dispose()

            ' j restarts at 0 so that row j moves in step with r; after this loop j equals TotRes.
            j = 0
            For r = 1 To TotRes
                cbConsulta = New OleDbCommand("SELECT EstHidr, Valor FROM AcqResPrior WHERE NumPto = " & CStr(g(r)) & " ORDER BY EstHidr", AcqConecTrabEstrut)
                ReadConsulta = cbConsulta.ExecuteReader
                With ReadConsulta
                    Do While .Read
                        ' EstHidr e lands in value column 2e - 1, beside that section's copy of
                        ' the name. For example, EstHidr 2 goes to column 3.
                        QualPlanSheet.Cells(j, 2 * CInt(.GetValue(.GetOrdinal("EstHidr"))) - 1).Value = .GetValue(.GetOrdinal("Valor"))
                    Loop
                End With
                ReadConsulta.Close()
                ReadConsulta = Nothing
                cbConsulta.Dispose()
                j += 1
            Next
        End If

        If TotDem > 0 Then
            ' ReDim Preserve keeps g(1) to g(TotRes) and extends the array. Because j continues
            ' from TotRes, or from 0 when TotRes is 0, the second list's ids go to g(TotRes + 1)
            ' onward and its names go to row TotRes onward.
            ReDim Preserve g(TotRes + TotDem)
            cNomeTabela = AcqNomeTabela(3)

            cbConsulta = New OleDbCommand("SELECT Nome, NumPonto FROM " & cNomeTabela & "_FEA ORDER BY Nome", AcqConecTrabEstrut)
            ReadConsulta = cbConsulta.ExecuteReader
            With ReadConsulta
                Do While .Read
                    For i = 1 To AcqTkG.AcqNumEH
                        QualPlanSheet.Cells(j, 2 * i - 2).Value = .GetValue(.GetOrdinal("Nome"))
                    Next
                    j += 1
                    g(j) = CInt(.GetValue(.GetOrdinal("NumPonto")))
                Loop
            End With
            ReadConsulta.Close()
            ReadConsulta = Nothing
            cbConsulta.Dispose()

            ' j is reset to the first row of the second block, so row j pairs with g(r) for r from
            ' TotRes + 1.
            j = TotRes
            For r = TotRes + 1 To TotRes + TotDem
                cbConsulta = New OleDbCommand("SELECT EstHidr, Valor FROM AcqDemPrior WHERE NumPto = " & CStr(g(r)) & " ORDER BY EstHidr", AcqConecTrabEstrut)
                ReadConsulta = cbConsulta.ExecuteReader
                With ReadConsulta
                    Do While .Read
                        QualPlanSheet.Cells(j, 2 * CInt(.GetValue(.GetOrdinal("EstHidr"))) - 1).Value = .GetValue(.GetOrdinal("Valor"))
                    Loop
                End With
                ReadConsulta.Close()
                ReadConsulta = Nothing
                cbConsulta.Dispose()
                j += 1
            Next
        End If

        AcqConecTrabEstrut.Close()
        ' Each section is sorted on its own over all rows and its own two columns, first by value
        ' ascending and then by name. The two row groups therefore mix, and different sections can
        ' end up in different row orders. For example, values 99, 1 and 5 come out as 1, 5 and 99.
        ReDim Sort(1)
        For i = 1 To AcqTkG.AcqNumEH
            Sort(0) = New SortInfo(2 * i - 1, True)
            Sort(1) = New SortInfo(2 * i - 2, True)
            With QualPlanSheet
                .SortRange(0, 2 * i - 2, .RowCount, 2, True, Sort)
            End With
        Next
    End Sub
    ''' <summary>
    ''' Lays out a one-column sheet with NumEH - 1 rows labelled TxtIdioma(22) 1, 2 and so on, with
    ''' default 0 in AcqCellNum03 cells. It then fills the rows in turn from the Valor column of
    ''' AcqFrontEH, ordered by NumFront. For example, NumEH 3 gives two rows, and NumEH 1 gives no
    ''' rows and skips the formatting block.
    ''' </summary>
    Public Sub AcqMontaPlanFront(QualPlanSheet As SheetView, NumEH As Integer)
        AcqMontaIdioma()

        Dim j As Integer, i As Integer
        Dim cbConsulta As OleDbCommand
        Dim ReadConsulta As OleDbDataReader
        Dim AcqConecTrabEstrut As OleDbConnection

        With QualPlanSheet
            .ColumnCount = 1
            .RowCount = NumEH - 1

            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(21)

                For i = 0 To .RowCount - 1
                    .RowHeader.Cells(i, 0).Text = TxtIdioma(22) & " " & CStr(i + 1)
                Next
                .RowHeader.Columns(0).Width = 80

                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = 80
                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .BackColor = System.Drawing.Color.White
                End With

                With .Cells(0, 0, .RowCount - 1, 0)
                    .CellType = AcqCellNum03
                    .Value = 0
                End With
            End If
        End With

        AcqConecTrabEstrut = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqConecTrabEstrut.Open()

        cbConsulta = New OleDbCommand("SELECT * FROM AcqFrontEH ORDER BY NumFront", AcqConecTrabEstrut)
        ReadConsulta = cbConsulta.ExecuteReader
        ' Rows are filled by read order, not by the NumFront value, and the sheet has room for
        ' only NumEH - 1 of them.
        j = 0
        With ReadConsulta
            Do While .Read
                QualPlanSheet.Cells(j, 0).Value = .GetValue(.GetOrdinal("Valor"))
                j += 1
            Loop
        End With
        ReadConsulta.Close()
        ReadConsulta = Nothing
        cbConsulta.Dispose()

        AcqConecTrabEstrut.Close()
    End Sub
    ''' <summary>
    ''' Lays out a time series over AcqTkG.AcqHorizonte and loads it. With AcqIntervalo 0 it is a
    ''' year-by-month grid whose cells outside the horizon stay locked and show dashes; with 1 or 2
    ''' it is a single row of AcqHorizonte periods. QuemChama 0 to 3 map to AcqResVmetaPT,
    ''' AcqDemDemPT, AcqLnkCmaxPT and AcqPasLancPT, and the first three are filtered by EstHidr.
    ''' Values are placed by their NumValor index.
    ''' </summary>
    Public Sub AcqMontaPlanHoriz(QualPlanSheet As SheetView, QuemChama As Integer, NumSheetView As Integer)
        AcqMontaIdioma()

        Dim LinIni As Date, LinFin As Date
        Dim Ctdr As Integer, CtdrLinha As Integer, CtdrColuna As Integer
        Dim NumColIni As Integer, NumLinIni As Integer
        Dim NumColFin As Integer, NumLinFin As Integer
        Dim cNomeTabela As String
        ' Headers are stored from index 1 and column c later reads VetColHead(c + 1), so index 0
        ' is never used.
        Dim VetColHead() As String = New String(0) {}
        Dim NumValor As Integer
        Dim cbConsulta As OleDbCommand
        Dim ReadConsulta As OleDbDataReader
        Dim AcqConecTrabEstrut As OleDbConnection

        cNomeTabela = ""

        Select Case AcqTkG.AcqIntervalo
            Case 0
                ' Monthly layout: LinFin is the last month of the horizon, and one row is made for
                ' each calendar year it touches. For example, a start in month 7 with AcqHorizonte
                ' 1 puts LinFin in month 6 of the next year, so DateDiff gives 1 and the grid has
                ' 2 rows.
                LinFin = AcqTkG.AcqDataHoraIni.AddMonths(AcqTkG.AcqHorizonte * 12 - 1)
                NumColFin = 12
                NumLinFin = CInt(DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, LinFin) + 1)
                ReDim VetColHead(NumColFin)
                For CtdrColuna = 1 To NumColFin
                    ' The header for calendar month m is the three characters starting at 3(m - 1)
                    ' in AcqNomeMeses, which matches column m - 1 used below.
                    VetColHead(CtdrColuna) = AcqNomeMeses.Substring((CtdrColuna - 1) * 3, 3)
                Next
            Case 1, 2
                NumColFin = AcqTkG.AcqHorizonte
                NumLinFin = 1
                ReDim VetColHead(NumColFin)
                If AcqTkG.AcqIntervalo = 1 Then
                    For CtdrColuna = 1 To NumColFin
                        VetColHead(CtdrColuna) = TxtIdioma(7) & " " & CStr(CtdrColuna)
                    Next
                Else
                    For CtdrColuna = 1 To NumColFin
                        VetColHead(CtdrColuna) = TxtIdioma(8) & " " & CStr(CtdrColuna)
                    Next
                End If
        End Select

        With QualPlanSheet
            .ColumnCount = NumColFin
            .RowCount = NumLinFin

            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                For CtdrColuna = 0 To .ColumnCount - 1
                    .ColumnHeader.Cells(0, CtdrColuna).Text = VetColHead(CtdrColuna + 1)
                Next

                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        For CtdrLinha = 0 To .RowCount - 1
                            .RowHeader.Cells(CtdrLinha, 0).Text = TxtIdioma(9) & " " & CStr(CtdrLinha + 1)
                        Next
                    Case 1, 2
                        .RowHeader.Cells(0, 0).Text = TxtIdioma(5)
                End Select
                .RowHeader.Columns(0).Width = 80

                For CtdrColuna = 0 To .ColumnCount - 1
                    .Columns(CtdrColuna).Width = 80
                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center

                    ' In the monthly grid every cell starts locked and shows dashes. The loop
                    ' below unlocks cells and sets defaults only for months inside the horizon, so
                    ' with a start in month 7 the first six cells of row 0 stay locked.
                    If AcqTkG.AcqIntervalo = 0 Then
                        .CellType = AcqCellTxt01
                        .Text = "-----"
                        .BackColor = System.Drawing.Color.LightYellow
                        .Locked = True
                    Else
                        ' Defaults: QuemChama 0 gets 1 in AcqCellNum03 cells, 2 gets 1000, and 1
                        ' and 3 get 0 in AcqCellNum01 cells.
                        Select Case QuemChama
                            Case 0
                                .CellType = AcqCellNum03
                                .Value = 1
                            Case 1 To 3
                                .CellType = AcqCellNum01
                                If QuemChama = 2 Then
                                    .Value = 1000
                                Else
                                    .Value = 0
                                End If
                        End Select
                    End If
                End With

                If AcqTkG.AcqIntervalo = 0 Then
                    For Ctdr = 1 To AcqTkG.AcqHorizonte * 12
                        LinIni = DateAdd(DateInterval.Month, Ctdr - 1, AcqTkG.AcqDataHoraIni)
                        ' Month Ctdr of the horizon is placed by calendar position: the row is the
                        ' number of years since the start year and the column is the month number
                        ' minus 1.
                        With QualPlanSheet.Cells(LinIni.Year - AcqTkG.AcqDataHoraIni.Year, LinIni.Month - 1)
                            .Locked = False
                            Select Case QuemChama
                                Case 0
                                    .CellType = AcqCellNum03
                                    .Value = 1
                                Case 1 To 3
                                    .CellType = AcqCellNum01
                                    If QuemChama = 2 Then
                                        .Value = 1000
                                    Else
                                        .Value = 0
                                    End If
                            End Select
                            .BackColor = System.Drawing.Color.White
                        End With
                    Next
                End If
            End If
        End With

        AcqConecTrabEstrut = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqConecTrabEstrut.Open()

        cbConsulta = Nothing
        ' NumValor holds the highest stored index and stays 0 when there are no rows. A NULL
        ' maximum makes CInt throw, the exception is caught and 0 is kept, so the second query is
        ' skipped and the defaults remain.
        NumValor = 0
        With AcqConecTrabEstrut
            Select Case QuemChama
                Case 0, 1
                    If QuemChama = 0 Then
                        cNomeTabela = "AcqResVmetaPT"
                    Else
                        cNomeTabela = "AcqDemDemPT"
                    End If
                    cbConsulta = New OleDbCommand("SELECT MAX(NumValor) FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " AND EstHidr = " & CStr(NumSheetView + 1), AcqConecTrabEstrut)
                Case 2
                    cNomeTabela = "AcqLnkCmaxPT"
                    cbConsulta = New OleDbCommand("SELECT MAX(NumValor) FROM " & cNomeTabela & " WHERE NumLnk = " & AcqLnkClicado & " AND EstHidr = " & CStr(NumSheetView + 1), AcqConecTrabEstrut)
                Case 3
                    cNomeTabela = "AcqPasLancPT"
                    ' AcqPasLancPT is filtered only by point, with no EstHidr term.
                    cbConsulta = New OleDbCommand("SELECT MAX(NumValor) FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado, AcqConecTrabEstrut)
            End Select
        End With
        ReadConsulta = cbConsulta.ExecuteReader
        With ReadConsulta
            If .Read Then
                Try
                    NumValor = CInt(.Item(0))
                Catch ex As Exception
                End Try
            End If
        End With
        ReadConsulta.Close()
        ReadConsulta = Nothing

        If NumValor > 0 Then
            With AcqConecTrabEstrut
                Select Case QuemChama
                    Case 0, 1
                        If QuemChama = 0 Then
                            cNomeTabela = "AcqResVmetaPT"
                        Else
                            cNomeTabela = "AcqDemDemPT"
                        End If
                        cbConsulta = New OleDbCommand("SELECT NumValor, Valor FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " AND EstHidr = " & CStr(NumSheetView + 1) & " ORDER BY NumValor", AcqConecTrabEstrut)
                    Case 2
                        cNomeTabela = "AcqLnkCmaxPT"
                        cbConsulta = New OleDbCommand("SELECT NumValor, Valor FROM " & cNomeTabela & " WHERE NumLnk = " & AcqLnkClicado & " AND EstHidr = " & CStr(NumSheetView + 1) & " ORDER BY NumValor", AcqConecTrabEstrut)
                    Case 3
                        cNomeTabela = "AcqPasLancPT"
                        cbConsulta = New OleDbCommand("SELECT NumValor, Valor FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " ORDER BY NumValor", AcqConecTrabEstrut)
                End Select
            End With
            ReadConsulta = cbConsulta.ExecuteReader
            NumColIni = 0
            NumLinIni = 0
            With ReadConsulta
                Do While .Read
                    If AcqTkG.AcqIntervalo = 0 Then
                        ' Monthly case: index n maps to column n Mod 12 - 1 and row (n - 1) \ 12.
                        ' So n = 14 goes to row 1, column 1, and n = 12, whose Mod result gives
                        ' -1, goes to row 0, column 11.
                        NumColIni = CInt(.GetValue(.GetOrdinal("NumValor"))) Mod 12 - 1
                        If NumColIni = -1 Then
                            NumColIni = QualPlanSheet.ColumnCount - 1
                        End If
                        NumLinIni = (CInt(.GetValue(.GetOrdinal("NumValor"))) - 1) \ 12
                        ' When the target cell is locked, the value goes to row NumValor \ 12 of
                        ' the same column, using the maximum index. Example: start month 7,
                        ' AcqHorizonte 1, indexes 1 to 12. Index 1 points to locked row 0, column
                        ' 0, so it is written to row 1, column 0, while index 7 fills row 0,
                        ' column 6.
                        If QualPlanSheet.Cells(NumLinIni, NumColIni).Locked Then
                            QualPlanSheet.Cells(NumValor \ 12, NumColIni).Value = .GetValue(.GetOrdinal("Valor"))
                        Else
                            QualPlanSheet.Cells(NumLinIni, NumColIni).Value = .GetValue(.GetOrdinal("Valor"))
                        End If
                    Else
                        ' Period layouts: index n goes to column n - 1 of the only row, and
                        ' NumLinIni stays 0.
                        NumColIni = CInt(.GetValue(.GetOrdinal("NumValor"))) - 1
                        QualPlanSheet.Cells(NumLinIni, NumColIni).Value = .GetValue(.GetOrdinal("Valor"))
                    End If
                Loop
            End With
            ReadConsulta.Close()
            ReadConsulta = Nothing
        End If

        cbConsulta.Dispose()
        AcqConecTrabEstrut.Close()
    End Sub
    ''' <summary>
    ''' Single-cell version of AcqMontaPlanHoriz with the same QuemChama defaults and tables. Only
    ''' the first Valor in NumValor order is shown, and when no row is found the default stays in
    ''' place.
    ''' </summary>
    Public Sub AcqMontaPlanHorizCte(QualPlanSheet As SheetView, QuemChama As Integer, NumSheetView As Integer)
        AcqMontaIdioma()

        Dim cNomeTabela As String

        Dim cbConsulta As OleDbCommand
        Dim ReadConsulta As OleDbDataReader
        Dim AcqConecTrabEstrut As OleDbConnection

        cNomeTabela = ""

        With QualPlanSheet
            .ColumnCount = 1
            .RowCount = 1
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(5)

                .RowHeaderVisible = False

                .Columns(0).Width = 80

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center

                    Select Case QuemChama
                        Case 0
                            .CellType = AcqCellNum03
                            .Value = 1
                        Case 1 To 3
                            .CellType = AcqCellNum01
                            If QuemChama = 2 Then
                                .Value = 1000
                            Else
                                .Value = 0
                            End If
                    End Select
                    .BackColor = System.Drawing.Color.White
                End With
            End If
        End With

        AcqConecTrabEstrut = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        AcqConecTrabEstrut.Open()

        cbConsulta = Nothing
        With AcqConecTrabEstrut
            Select Case QuemChama
                Case 0, 1
                    If QuemChama = 0 Then
                        cNomeTabela = "AcqResVmetaPT"
                    Else
                        cNomeTabela = "AcqDemDemPT"
                    End If
                    cbConsulta = New OleDbCommand("SELECT Valor FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " AND EstHidr = " & CStr(NumSheetView + 1) & " ORDER BY NumValor", AcqConecTrabEstrut)
                Case 2
                    cNomeTabela = "AcqLnkCmaxPT"
                    cbConsulta = New OleDbCommand("SELECT Valor FROM " & cNomeTabela & " WHERE NumLnk = " & AcqLnkClicado & " AND EstHidr = " & CStr(NumSheetView + 1) & " ORDER BY NumValor", AcqConecTrabEstrut)
                Case 3
                    cNomeTabela = "AcqPasLancPT"
                    cbConsulta = New OleDbCommand("SELECT Valor FROM " & cNomeTabela & " WHERE NumPto = " & AcqPtoClicado & " ORDER BY NumValor", AcqConecTrabEstrut)
            End Select
        End With
        ReadConsulta = cbConsulta.ExecuteReader
        With ReadConsulta
            Do While .Read
                ' Exit Do keeps only the value with the lowest NumValor.
                QualPlanSheet.Cells(0, 0).Value = .GetValue(.GetOrdinal("Valor"))
                Exit Do
            Loop
        End With
        ReadConsulta.Close()
        ReadConsulta = Nothing
        cbConsulta.Dispose()
        AcqConecTrabEstrut.Close()
    End Sub
End Module
