' Lays out FarPoint Spread sheets: a set of eleven concentration sheets filled from a Jet
' database, a parameter sheet in five layouts chosen by a code, a read-only grid of results by
' distance, and a four-row single-column sheet. Each routine first sets the row and column counts,
' then clears the range, writes headers from TxtIdioma, and finally assigns cell types and default
' values. The cell types and text tables are shared module state, so they must be ready before any
' call. AcqTkG.AcqIntervalo sets the period layout: 0 gives a month-by-year grid, and 1 or 2 give
' numbered periods. Only the concentration routine reads the database.
Option Strict Off
Option Explicit On

Imports OleDb
Imports FarPoint.Win.Spread
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Partial Public Module modRotinasAcquaNetQual

    ''' <summary>
    ''' Builds eleven sheets in QualPlan, one for each concentration column of AcqQualConcPT. All of
    ''' them get the same layout for the plan horizon, and then they are filled with the stored
    ''' readings of point AcqPtoClicado. The lock state of sheet 0 records which month cells fall
    ''' inside the horizon, so the formatting pass must run before the loading pass.
    ''' </summary>
    Public Sub AcqMontaPlanConcVarHoriz(ByVal QualPlan As FpSpread)
        Dim MesClass As Date
        Dim TotLinhas As Integer
        Dim TotColunas As Integer
        Dim IndLin As Integer
        Dim IndCol As Integer
        Dim IndPlan As Integer
        Dim ResulRef As Integer
        Dim DATbl As OleDbConnection
        Dim DACmd As OleDbCommand
        Dim DARd As OleDbDataReader

        AcqMontaIdioma()

        'Cria as varias planilhas que existiram (uma para cada variavel de qualidade)
        Dim TxtSheet(0) As String
        With QualPlan

            ' Sheet 0 is reused and ten more are added, named TxtIdioma(0) to TxtIdioma(10). The
            ' loading loop later writes query columns 1 to 11 onto these sheets in the same order.
            For IndCol = 1 To 11
                If IndCol > 1 Then
                    .Sheets.Add(New SheetView)
                End If
                .Sheets(IndCol - 1).SheetName = TxtIdioma(IndCol - 1)
            Next IndCol

        End With

        'Monta array de strings com os cabeçalhos das colunas
        Select Case AcqTkG.AcqIntervalo
            Case 0

                ' MesClass is the last month of the horizon, and TotLinhas counts the calendar
                ' years it touches. Example: a start in March 2020 with horizon 2 gives February
                ' 2022, so 2022 − 2020 + 1 = 3 rows.
                MesClass = AcqTkG.AcqDataHoraIni.AddMonths(AcqTkG.AcqHorizonte * 12 - 1)
                TotColunas = 12
                TotLinhas = DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, MesClass, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                ' TxtSheet is used from index 1, so index 0 stays empty. AcqNomeMeses is read as
                ' consecutive three-character month names, and column c takes the characters at (c
                ' − 1) × 3.
                ReDim TxtSheet(TotColunas)
                For IndCol = 1 To TotColunas
                    TxtSheet(IndCol) = AcqNomeMeses.Substring((IndCol - 1) * 3, 3)
                Next

            Case 1, 2

                ' Intervals 1 and 2 use a single row with one numbered column per horizon period,
                ' labelled with TxtIdioma(7) or TxtIdioma(8) plus the period number.
                TotColunas = AcqTkG.AcqHorizonte
                TotLinhas = 1
                ReDim TxtSheet(TotColunas)
                If AcqTkG.AcqIntervalo = 1 Then
                    For IndCol = 1 To TotColunas
                        TxtSheet(IndCol) = TxtIdioma(7) & " " & IndCol
                    Next
                Else
                    For IndCol = 1 To TotColunas
                        TxtSheet(IndCol) = TxtIdioma(8) & " " & IndCol
                    Next
                End If

        End Select

        'Formata as planilhas
        For IndLin = 1 To 11

            Dim QualPlanSheet As SheetView
            QualPlanSheet = QualPlan.Sheets(IndLin - 1)

            With QualPlanSheet

                'Define o numero de linhas e colunas
                .ColumnCount = TotColunas
                .RowCount = TotLinhas

                ' Any other interval value leaves TotLinhas and TotColunas at zero, so every sheet
                ' skips all the formatting below.
                If .RowCount > 0 Then

                    'Limpa eventual informação previa
                    .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                    'Cabeçalhos de coluna
                    For IndCol = 0 To .ColumnCount - 1
                        ' Header column IndCol reads TxtSheet(IndCol + 1) because of the 1-based
                        ' array.
                        .ColumnHeader.Cells(0, IndCol).Text = TxtSheet(IndCol + 1)
                    Next IndCol

                    'Cabeçalhos de linha
                    Select Case AcqTkG.AcqIntervalo
                        Case 0

                            For IndCol = 0 To .RowCount - 1
                                .RowHeader.Cells(IndCol, 0).Text = TxtIdioma(80) & " " & (IndCol + 1)
                            Next

                        Case 1, 2

                            .RowHeader.Cells(0, 0).Text = TxtIdioma(81)

                    End Select

                    'Formata em geral nos cabeçalhos
                    .RowHeader.Columns(0).Width = 80
                    For IndCol = 0 To .ColumnCount - 1
                        .Columns(IndCol).Width = 80
                    Next IndCol

                    'Formata a area dos dados
                    With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                        .HorizontalAlignment = CellHorizontalAlignment.Center
                        .VerticalAlignment = CellVerticalAlignment.Center

                        ' In the monthly layout every cell starts as a locked yellow placeholder.
                        ' The loop below opens only the real months. Other intervals get editable
                        ' numeric cells at zero.
                        If AcqTkG.AcqIntervalo = 0 Then
                            .CellType = AcqCellTxt01
                            .Text = "-----"
                            .BackColor = Color.LightYellow
                            .Locked = True
                        Else
                            .CellType = AcqCellNum01
                            .Value = 0
                        End If
                    End With

                    'Revê as células que deviam realmente ter concentração onde devem estar
                    If AcqTkG.AcqIntervalo = 0 Then
                        ' Opens exactly the horizon's months: the row is the number of years since
                        ' the start year and the column is the month minus one. Example: a start
                        ' in March 2020 with horizon 2 opens row 0 columns 2–11, all of row 1, and
                        ' row 2 columns 0–1. January and February 2020 and March to December 2022
                        ' stay locked placeholders.
                        For IndCol = 1 To AcqTkG.AcqHorizonte * 12
                            MesClass = DateAdd(DateInterval.Month, IndCol - 1, AcqTkG.AcqDataHoraIni)
                            With .Cells(MesClass.Year - AcqTkG.AcqDataHoraIni.Year, MesClass.Month - 1)
                                .Locked = False
                                .CellType = AcqCellNum01
                                .Value = 0
                                .BackColor = Color.White
                            End With
                        Next IndCol
                    End If
                End If

            End With

        Next IndLin

        'Carrega na última leitura de concentrações gravada para o ponto em causa
        DATbl = New OleDbConnection _
              ("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" _
               & AcqDirInst & "AcqBcoTrab.mdb" _
               & ";Jet OLEDB:Database Password=<password>")
        DATbl.Open()

        'Vê qual é a medicao mais tardia existente para o ponto em causa
        ResulRef = 0
        ' MAX gives the highest reading number stored for the point. With no rows it returns NULL,
        ' CInt throws, and the empty Catch leaves ResulRef at 0, which skips the data load.
        DACmd = New OleDbCommand("SELECT MAX(NumValor) FROM AcqQualConcPT WHERE NumPto = ?", DATbl)
        DACmd.Parameters.AddWithValue("@NumPto", AcqPtoClicado)
        DARd = DACmd.ExecuteReader
        If DARd.Read Then
            Try
                ResulRef = CInt(DARd(0))
            Catch excep As Exception
            End Try
        End If
        DARd.Close()
        DARd = Nothing

        'Carrega os dados
        If ResulRef > 0 Then

            ' Rows arrive in ascending NumValor order, so when two readings land in the same cell,
            ' the later one is the value that stays.
            DACmd = New OleDbCommand("SELECT NumValor, Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp FROM AcqQualConcPT WHERE NumPto = ? ORDER BY NumValor", DATbl)
            DACmd.Parameters.AddWithValue("@NumPto", AcqPtoClicado)
            DARd = DACmd.ExecuteReader

            IndCol = 0
            IndLin = 0
            With DARd
                Do While .Read

                    If AcqTkG.AcqIntervalo = 0 Then
                        ' NumValor is treated as a 1-based month count from January of the first
                        ' row's year. The column is NumValor mod 12 − 1, with multiples of 12
                        ' mapped to the last column, and the row is (NumValor − 1) \ 12. Example:
                        ' 14 goes to row 1, column 1, and 24 goes to row 1, column 11.
                        IndCol = CInt(.GetValue(0)) Mod 12 - 1
                        If IndCol = -1 Then
                            IndCol = QualPlan.Sheets(0).ColumnCount - 1
                        End If
                        IndLin = (CInt(.GetValue(0)) - 1) \ 12

                        ' If that cell on sheet 0 is locked, the month lies outside the horizon.
                        ' The values then go to row ResulRef \ 12 in the same column; for example,
                        ' ResulRef 30 writes to row 2. All sheets share one layout, so checking
                        ' sheet 0 alone is enough.
                        If QualPlan.Sheets(0).Cells(IndLin, IndCol).Locked Then
                            'Leitura não se reporta à convenção de meses dentro dos horizontes do plano
                            For IndPlan = 1 To 11
                                QualPlan.Sheets(IndPlan - 1).Cells(ResulRef \ 12, IndCol).Value = .GetValue(IndPlan)
                            Next IndPlan
                        Else
                            'Leitura reporta-se à convenção de meses dentro dos horizontes do plano
                            For IndPlan = 1 To 11
                                QualPlan.Sheets(IndPlan - 1).Cells(IndLin, IndCol).Value = .GetValue(IndPlan)
                            Next IndPlan
                        End If
                    Else

                        ' For intervals 1 and 2, NumValor is the 1-based period number, and IndLin
                        ' stays 0, so every reading goes into the single row.
                        IndCol = CInt(.GetValue(0)) - 1

                        'Leitura reporta-se à convenção de meses dentro dos horizontes do plano
                        For IndPlan = 1 To 11
                            QualPlan.Sheets(IndPlan - 1).Cells(IndLin, IndCol).Value = .GetValue(IndPlan)
                        Next IndPlan

                    End If

                Loop
                .Close()
            End With

        End If


        'Destroi as várias varáveis usadas
        DACmd.Dispose()
        ' DARd has already been closed in both branches, so closing the connection ends the
        ' routine.
        DATbl.Close()

    End Sub

    ''' <summary>
    ''' Formats one sheet in a layout picked by Qual. Layout 1 is a ten-row single-column parameter
    ''' list. Layouts 2 to 5 are per-period tables with 2, 5, 11 and 6 columns. A Qual outside 1 to
    ''' 5 keeps whatever counts the sheet already had and only gets the general formatting.
    ''' </summary>
    Public Sub AcqMontaPlanDadLnk(ByVal QualPlanSheet As SheetView, ByVal Qual As Integer)
        Dim MesClass As Date
        Dim IndCol As Integer

        AcqMontaIdioma()

        'Formata as planilhas
        With QualPlanSheet

            'Prepara linha de titulo
            Select Case Qual
                Case 1
                    .ColumnCount = 1
                Case 2
                    .ColumnCount = 2
                Case 3
                    .ColumnCount = 5
                Case 4
                    .ColumnCount = 11
                Case 5
                    .ColumnCount = 6
            End Select

            'Define o numero de linhas
            Select Case Qual
                Case 1
                    .RowCount = 10
                ' Period tables get 12 month rows in the monthly interval, or AcqDuracao numbered
                ' rows for intervals 1 and 2.
                Case 2, 3, 4, 5
                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            .RowCount = 12
                        Case 1, 2
                            .RowCount = AcqTkG.AcqDuracao
                    End Select
            End Select

            'Limpa eventual informação previa
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)

            'Titulos
            Select Case Qual
                Case 1
                    .ColumnHeader.Visible = False
                Case 2
                    .ColumnHeader.Cells(0, 0).Text = TxtIdioma(24)
                    .ColumnHeader.Cells(0, 1).Text = TxtIdioma(25)
                Case 3
                    .ColumnHeader.Cells(0, 0).Text = TxtIdioma(26)
                    .ColumnHeader.Cells(0, 1).Text = TxtIdioma(27)
                    .ColumnHeader.Cells(0, 2).Text = TxtIdioma(28)
                    .ColumnHeader.Cells(0, 3).Text = TxtIdioma(29)
                    .ColumnHeader.Cells(0, 4).Text = TxtIdioma(30)
                Case 4
                    .ColumnHeader.Cells(0, 0).Text = TxtIdioma(31)
                    .ColumnHeader.Cells(0, 1).Text = TxtIdioma(32)
                    .ColumnHeader.Cells(0, 2).Text = TxtIdioma(33)
                    .ColumnHeader.Cells(0, 3).Text = TxtIdioma(34)
                    .ColumnHeader.Cells(0, 4).Text = TxtIdioma(35)
                    .ColumnHeader.Cells(0, 5).Text = TxtIdioma(36)
                    .ColumnHeader.Cells(0, 6).Text = TxtIdioma(37)
                    .ColumnHeader.Cells(0, 7).Text = TxtIdioma(38)
                    .ColumnHeader.Cells(0, 8).Text = TxtIdioma(39)
                    .ColumnHeader.Cells(0, 9).Text = TxtIdioma(40)
                    .ColumnHeader.Cells(0, 10).Text = TxtIdioma(41)
                Case 5
                    .ColumnHeader.Cells(0, 0).Text = TxtIdioma(42)
                    .ColumnHeader.Cells(0, 1).Text = TxtIdioma(43)
                    .ColumnHeader.Cells(0, 2).Text = TxtIdioma(44)
                    .ColumnHeader.Cells(0, 3).Text = TxtIdioma(45)
                    .ColumnHeader.Cells(0, 4).Text = TxtIdioma(46)
                    .ColumnHeader.Cells(0, 5).Text = TxtIdioma(47)
            End Select
            ' Only the titled layouts get the taller header row. Layout 1 hides its column header
            ' instead.
            If Qual > 1 Then
                .ColumnHeader.Rows(0).Height = 67
            End If

            'Formata em geral nos cabeçalhos
            Select Case Qual
                Case 1
                    .RowHeader.Columns(0).Width = 160
                Case 2, 3, 4, 5
                    .RowHeader.Columns(0).Width = 80
            End Select
            Select Case Qual
                Case 1
                    .Columns(0).Width = 120
                Case 2, 3, 4, 5
                    For IndCol = 0 To .ColumnCount - 1
                        .Columns(IndCol).Width = 120
                    Next IndCol
            End Select

            'Compõe titulos das linhas
            Select Case Qual
                Case 1
                    .RowHeader.Cells(0, 0).Text = TxtIdioma(15)
                    .RowHeader.Cells(1, 0).Text = TxtIdioma(16)
                    .RowHeader.Cells(2, 0).Text = TxtIdioma(17)
                    .RowHeader.Cells(3, 0).Text = TxtIdioma(18)
                    .RowHeader.Cells(4, 0).Text = TxtIdioma(19)
                    .RowHeader.Cells(5, 0).Text = TxtIdioma(78)
                    .RowHeader.Cells(6, 0).Text = TxtIdioma(20)
                    .RowHeader.Cells(7, 0).Text = TxtIdioma(21)
                    .RowHeader.Cells(8, 0).Text = TxtIdioma(22)
                    .RowHeader.Cells(9, 0).Text = TxtIdioma(23)
                Case 2, 3, 4, 5
                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            For IndCol = 0 To .RowCount - 1
                                ' Month labels start at the start month and wrap across the year.
                                ' For example, a March start gives Mar, Apr, … Feb, taking the
                                ' three characters at (month − 1) × 3.
                                MesClass = DateAdd(DateInterval.Month, IndCol, AcqTkG.AcqDataHoraIni)
                                .RowHeader.Cells(IndCol, 0).Text = AcqNomeMeses.Substring((MesClass.Month - 1) * 3, 3)
                            Next IndCol
                        Case 1
                            For IndCol = 0 To .RowCount - 1
                                .RowHeader.Cells(IndCol, 0).Text = TxtIdioma(7) & " " & (IndCol + 1)
                            Next IndCol
                        Case 2
                            For IndCol = 0 To .RowCount - 1
                                .RowHeader.Cells(IndCol, 0).Text = TxtIdioma(8) & " " & (IndCol + 1)
                            Next IndCol
                    End Select
            End Select

            'Formata area em geral
            With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                .HorizontalAlignment = CellHorizontalAlignment.Center
                .VerticalAlignment = CellVerticalAlignment.Center
                .BackColor = Color.White
            End With

            Select Case Qual
                Case 1
                    For IndCol = 0 To .RowCount - 1
                        With .Cells(IndCol, 0)
                            Select Case IndCol
                                ' In layout 1, row 3 uses AcqCellNum08 and row 6 is a five-option
                                ' combo with no default selection. All the other rows are numeric
                                ' and start at zero.
                                Case 0 To 2, 4, 5, 7 To 9
                                    .CellType = AcqCellNum01
                                    .Value = 0
                                Case 3
                                    .CellType = AcqCellNum08
                                    .Value = 0
                                Case 6
                                    .CellType = AcqCellCmbCaracClasse
                                    Dim AcqLstClasse(4) As String
                                    AcqLstClasse(0) = TxtIdioma(48)
                                    AcqLstClasse(1) = TxtIdioma(49)
                                    AcqLstClasse(2) = TxtIdioma(50)
                                    AcqLstClasse(3) = TxtIdioma(51)
                                    AcqLstClasse(4) = TxtIdioma(52)
                                    ' The option texts come from TxtIdioma(48) to TxtIdioma(52)
                                    ' and are set on the shared combo cell type after it is
                                    ' attached to the cell.
                                    AcqCellCmbCaracClasse.Items = AcqLstClasse
                            End Select
                        End With
                    Next IndCol
                Case 2
                    With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                        .CellType = AcqCellNum01
                        .Value = 0.5
                    End With
                Case 3
                    With .Cells(0, 0, .RowCount - 1, 1)
                        .CellType = AcqCellNum01
                        .Value = 0.5
                    End With
                    With .Cells(0, 2, .RowCount - 1, 2)
                        ' Column 2 is a five-option combo from TxtIdioma(53) to TxtIdioma(57), and
                        ' the last option is its default. The columns around it default to 0.5,
                        ' except column 4, which starts at zero.
                        .CellType = AcqCellCmbDboOdFormulaK2
                        Dim AcqLstDboOd(4) As String
                        AcqLstDboOd(0) = TxtIdioma(53)
                        AcqLstDboOd(1) = TxtIdioma(54)
                        AcqLstDboOd(2) = TxtIdioma(55)
                        AcqLstDboOd(3) = TxtIdioma(56)
                        AcqLstDboOd(4) = TxtIdioma(57)
                        AcqCellCmbDboOdFormulaK2.Items = AcqLstDboOd
                        .Value = AcqLstDboOd(4)
                    End With
                    With .Cells(0, 3, .RowCount - 1, 3)
                        .CellType = AcqCellNum01
                        .Value = 0.5
                    End With
                    With .Cells(0, 4, .RowCount - 1, 4)
                        .CellType = AcqCellNum01
                        .Value = 0
                    End With
                Case 4
                    ' In layout 4 all eleven columns are numeric, and each has its own default.
                    ' Columns 9 and 10 share the value 400.
                    With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                        .CellType = AcqCellNum01
                    End With
                    .Cells(0, 0, .RowCount - 1, 0).Value = 2.5
                    .Cells(0, 1, .RowCount - 1, 1).Value = 0.05
                    .Cells(0, 2, .RowCount - 1, 2).Value = 0.3
                    .Cells(0, 3, .RowCount - 1, 3).Value = 1.6
                    .Cells(0, 4, .RowCount - 1, 4).Value = 2
                    .Cells(0, 5, .RowCount - 1, 5).Value = 0
                    .Cells(0, 6, .RowCount - 1, 6).Value = 0.013
                    .Cells(0, 7, .RowCount - 1, 7).Value = 0.4
                    .Cells(0, 8, .RowCount - 1, 8).Value = 1.34
                    .Cells(0, 9, .RowCount - 1, 10).Value = 400
                Case 5
                    With .Cells(0, 0, .RowCount - 1, 4)
                        .CellType = AcqCellNum01
                    End With
                    ' In layout 5, column 5 uses AcqCellNum08 while columns 0–4 use AcqCellNum01.
                    .Cells(0, 5, .RowCount - 1, 5).CellType = AcqCellNum08
                    .Cells(0, 0, .RowCount - 1, 0).Value = 0.5
                    .Cells(0, 1, .RowCount - 1, 1).Value = 0.48
                    .Cells(0, 2, .RowCount - 1, 2).Value = 0.46
                    .Cells(0, 3, .RowCount - 1, 3).Value = 0.6
                    .Cells(0, 4, .RowCount - 1, 4).Value = 0.155
                    .Cells(0, 5, .RowCount - 1, 5).Value = 0.0255
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Builds a display-only results grid with one column per result variable and one row per
    ''' position along a stretch. Row labels show the cumulative distance. TxtIdioma is read here
    ''' without first calling AcqMontaIdioma, so it must already be filled.
    ''' </summary>
    Public Sub AcqMontaPlanLnkDetalhe(ByVal QualPlanSheet As SheetView, ByVal NumLinhas As Integer, ByVal LTrecho As Single, ByVal LUltimo As Single)
        Dim IndCol As Integer
        Dim IndLin As Integer

        'Formata as planilhas
        With QualPlanSheet

            'Define o numero de linhas e colunas
            .ColumnCount = AcqTotResulSC
            .RowCount = NumLinhas

            If .RowCount > 0 Then

                'Limpa eventual informação previa
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                'Cabeçalhos de coluna
                For IndCol = 0 To .ColumnCount - 1
                    ' AcqVarResul is read from index 1, so column c shows the legend of entry c +
                    ' 1.
                    .ColumnHeader.Cells(0, IndCol).Text = AcqVarResul(IndCol + 1).AcqLegenda
                Next IndCol

                'Cabeçalhos de linha
                .RowHeader.Cells(0, 0).Text = TxtIdioma(85)
                ' Row 0 keeps the TxtIdioma(85) label. Inner row i is labelled LTrecho × i with
                ' three decimals, formatted with the current culture's decimal separator.
                For IndLin = 1 To .RowCount - 2
                    .RowHeader.Cells(IndLin, 0).Text = (LTrecho * IndLin).ToString("0.000")
                Next IndLin
                ' When LUltimo is zero, all segments are equal. Otherwise the last segment has
                ' length LUltimo. Example: NumLinhas 5, LTrecho 0.5 and LUltimo 0.2 give 0.500,
                ' 1.000, 1.500 and then 1.700, while LUltimo 0 gives 2.000 for the last row. With
                ' a single row, this label overwrites row 0's.
                If LUltimo = 0 Then
                    .RowHeader.Cells(.RowCount - 1, 0).Text = (LTrecho * (.RowCount - 1)).ToString("0.000")
                Else
                    .RowHeader.Cells(.RowCount - 1, 0).Text = (LTrecho * (.RowCount - 2) + LUltimo).ToString("0.000")
                End If

                'Formata em geral nos cabeçalhos
                .ColumnHeader.Rows(0).Height = 67
                .RowHeader.Columns(0).Width = 120
                For IndCol = 0 To .ColumnCount - 1
                    .Columns(IndCol).Width = 120
                Next IndCol

                'Formata a area dos dados
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .CellType = AcqCellNum01
                    .Value = 0
                    ' Locking every data cell makes the whole grid read-only for the user.
                    .Locked = True
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Formats a one-column, four-row sheet with its column header hidden. The row labels come from
    ''' TxtIdioma(11) to TxtIdioma(14), and each value is an AcqCellNum07 cell starting at zero.
    ''' </summary>
    Public Sub AcqMontaPlanTrat(ByVal QualPlanSheet As SheetView)

        AcqMontaIdioma()

        'Formata dima
        With QualPlanSheet

            'Define o numero de linhas e colunas
            .ColumnCount = 1
            .RowCount = 4

            'Limpa eventual informação previa
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)

            'Cabeçalhos de coluna
            .ColumnHeader.Visible = False

            'Cabeçalhos de linha
            .RowHeader.Columns(0).Width = 120
            .Columns(0).Width = 120
            .RowHeader.Cells(0, 0).Text = TxtIdioma(11)
            .RowHeader.Cells(1, 0).Text = TxtIdioma(12)
            .RowHeader.Cells(2, 0).Text = TxtIdioma(13)
            .RowHeader.Cells(3, 0).Text = TxtIdioma(14)

            'Formata a area dos dados
            With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                .HorizontalAlignment = CellHorizontalAlignment.Center
                .VerticalAlignment = CellVerticalAlignment.Center
                .BackColor = Color.White
                .CellType = AcqCellNum07
                .Value = 0
            End With

        End With

    End Sub

End Module
