Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum

Partial Public Module modRotinasAcquaNetQual

#Region "Inicialização"
'==============================================================================================================================
' Módulo para rotinas de inicialização de tabelas
'------------------------------------------------------------------------------------------------------------------------------
'------------------------------------------------------------------------------------------------------------------------------
' Índice das Rotinas
'------------------------------------------------------------------------------------------------------------------------------
' AcqMontaIdioma()                       - Monta as variáveis de idioma
'==============================================================================================================================
#End Region
    '----------------------------------------------------------------------------------------------------------------------
    ' Variáveis de idioma
    '----------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------

#Region "Inicialização das Rotinas de Idioma"
    '##################################################################
    ' Procedimento inicialização das variáveis de idioma
    '------------------------------------------------------------------
    Private Sub AcqMontaIdioma()
        '--------------------------------------------------
        ' Variáveis utilizadas: TxtIdioma
        '                       AcqQualIdioma
        '                       AcqNomeMeses
        '--------------------------------------------------
        ' Dimensiona a variável com os textos
        '------------------------------------
        ReDim TxtIdioma(85)

        '------------------------------------
        ' Dependendo do idioma escolhido
        '-------------------------------
        Select Case AcqQualIdioma
            ' ReDim without Preserve resets every entry to Nothing on each call, and only this
            ' branch fills all 86 entries. AcqNomeMeses holds twelve 3-letter month names back to
            ' back, read as Substring((month - 1) * 3, 3), so each language's string must be
            ' exactly 36 characters.
            Case AcqIdioma.Português
                ' Inicializa a variável de meses
                '-------------------------------
                AcqNomeMeses = "janfevmarabrmaijunjulagosetoutnovdez"

                ' Inicializa o nome das variáveis
                '--------------------------------
                TxtIdioma(0) = "Coliformes (N/100ml)"
                TxtIdioma(1) = "Fósforo (mg/l)"
                TxtIdioma(2) = "DBO (mg/l)"
                TxtIdioma(3) = "OD (mg/l)"
                TxtIdioma(4) = "TDS (mg/l)"
                TxtIdioma(5) = "Algas (mgChla/l)"
                TxtIdioma(6) = "Nitrogênio (mg/l)"
                TxtIdioma(7) = "Amônia (mg/l)"
                TxtIdioma(8) = "Nitrito (mg/l)"
                TxtIdioma(9) = "Nitrato (mg/l)"
                TxtIdioma(10) = "Temperatura (°C)"

                ' Inicializa os títulos das colunas da rede acquanet
                '---------------------------------------------------
                TxtIdioma(11) = "Coliformes"
                TxtIdioma(12) = "Fósforo"
                TxtIdioma(13) = "DBO"
                TxtIdioma(14) = "Nitrogênio"

                ' Inicializa as variáveis constantes da simulação do rio
                '-------------------------------------------------------
                TxtIdioma(15) = "Comprimento geográfico (km)"
                TxtIdioma(16) = "Comprimento de cálculo (km)"
                TxtIdioma(17) = "Base menor (m)"
                TxtIdioma(18) = "Declividade do canal (m/m)"
                TxtIdioma(19) = "n de Manning"
                TxtIdioma(20) = "Classificação do rio"
                TxtIdioma(21) = "Altitude da bacia (m)"
                TxtIdioma(22) = "T1"
                TxtIdioma(23) = "T2"

                ' Inicializa as variáveis calculadas da simulação do rio
                '-------------------------------------------------------
                TxtIdioma(24) = "Coeficiente de decaimento de coliformes (1/dia)"
                TxtIdioma(25) = "Coeficiente de decaimento do fósforo (1/dia)"
                TxtIdioma(26) = "Taxa de decaimento da DBO (1/dia)"
                TxtIdioma(27) = "Taxa de sedimentação da DBO (1/dia)"
                TxtIdioma(28) = "Fórmula do coeficiente de reaeração"
                TxtIdioma(29) = "Coeficiente de reaeração (1/dia)"
                TxtIdioma(30) = "Demanda de oxigênio do sedimento (g/m² dia)"
                TxtIdioma(31) = "Taxa de crescimento máximo das algas (1/dia)"
                TxtIdioma(32) = "Taxa de respiração das algas (1/dia)"
                TxtIdioma(33) = "Velocidade de sedimentação do fitoplâncton (m/dia)"
                TxtIdioma(34) = "Produção de oxigênio pelo crescimento das algas"
                TxtIdioma(35) = "Consumo de oxigênio pela respiração das algas"
                TxtIdioma(36) = "Presença de nitrogênio (mg N/mg A)"
                TxtIdioma(37) = "Presença de fósforo (mg P/mg A)"
                TxtIdioma(38) = "Fator da luz disponível para fotossíntese"
                TxtIdioma(39) = "Profundidade do disco de Secchi (m)"
                TxtIdioma(40) = "Intensidade média da luz do dia (ly/dia)"
                TxtIdioma(41) = "Intensidade da luz para o desenvolvimento ótimo das algas (ly/dia)"
                TxtIdioma(42) = "Taxa de reação do nitrogênio orgânico (1/dia)"
                TxtIdioma(43) = "Taxa de reação da amônia (1/dia)"
                TxtIdioma(44) = "Taxa de reação do nitrito (1/dia)"
                TxtIdioma(45) = "Coeficiente do fator de nitrificação"
                TxtIdioma(46) = "Coeficiente de meia saturação do nitrogênio"
                TxtIdioma(47) = "Coeficiente de meia saturação do fósforo"

                ' Inicializa os textos das classificações
                '----------------------------------------
                TxtIdioma(48) = "Especial"
                TxtIdioma(49) = "Classe 1"
                TxtIdioma(50) = "Classe 2"
                TxtIdioma(51) = "Classe 3"
                TxtIdioma(52) = "Classe 4"

                ' Inicializa os textos dos coeficientes de reaeração
                '---------------------------------------------------
                TxtIdioma(53) = "Churchill et al."
                TxtIdioma(54) = "O'Connor e Dobbins"
                TxtIdioma(55) = "Owens et al."
                TxtIdioma(56) = "Langbien e Durum"
                TxtIdioma(57) = "Manual"

                ' Outros textos
                '--------------
                TxtIdioma(58) = "Erro na rotina"
                TxtIdioma(59) = "Você deve selecionar, através do menu ou do botão"
                TxtIdioma(60) = "Definições Gerais"
                TxtIdioma(61) = "as variáveis de qualidade da água que deseja simular."
                TxtIdioma(62) = "O link "
                TxtIdioma(63) = "Para efetuar os cálculos é obrigatório salvar a rede do AcquaNet. Deseja salvar a rede agora?"
                TxtIdioma(64) = "Andamento do cálculo..."
                TxtIdioma(65) = "Inicializando as variáveis..."
                TxtIdioma(66) = "Ordenando a rede..."
                TxtIdioma(67) = "Lendo concentrações do lançamento no ponto "
                TxtIdioma(68) = "Lendo resultados de quantidade da demanda "
                TxtIdioma(69) = "Calculando lançamentos da demanda "
                TxtIdioma(70) = "Lendo resultados de quantidade do reservatório "
                TxtIdioma(71) = "Lendo resultados de quantidade do nó de passagem "
                TxtIdioma(72) = "Lendo resultados de quantidade do link "
                TxtIdioma(73) = "Lendo condições originais das vazões naturais..."
                TxtIdioma(74) = "Lendo condição inicial do reservatório "
                TxtIdioma(75) = "Salvando resultados do ponto "
                TxtIdioma(76) = "Calculando o link "
                TxtIdioma(77) = "Salvando resultados do link "
                TxtIdioma(78) = "Velocidade (m/s)"
                TxtIdioma(79) = " tem comprimento, base menor, declividade e/ou velocidade iguais a zero, o que impede a realização dos cálculos. Acerte os dados dos links e efetue novamente o cálculo."
                TxtIdioma(80) = "ano"
                TxtIdioma(81) = "Valor"
                TxtIdioma(82) = "Horizonte "
                TxtIdioma(83) = " de "
                TxtIdioma(84) = "Salvando e compactando rede AcquaNet..."
                TxtIdioma(85) = "Início"
            ' Only indices 58, 64 and 80 to 83 are set here. Every other entry, including the
            ' pollutant names 0 to 10 used for sheet names and row labels, stays Nothing.
            Case AcqIdioma.Inglês
                ' Inicializa a variável de meses
                '-------------------------------
                AcqNomeMeses = "janfebmaraprmayjunjulaugsepoctnovdec"

                ' Inicializa os textos
                '---------------------
                TxtIdioma(58) = "Error in the routine"
                TxtIdioma(64) = "Calculation progress..."
                TxtIdioma(80) = "year"
                TxtIdioma(81) = "Value"
                TxtIdioma(82) = "Horizon "
                TxtIdioma(83) = " of "
            ' As with English, only indices 58, 64 and 80 to 83 are set here.
            Case AcqIdioma.Espanhol
                ' Inicializa a variável de meses
                '-------------------------------
                AcqNomeMeses = "enefebmarabrmayjunjulagosepoctnovdic"

                ' Inicializa os textos
                '---------------------
                TxtIdioma(58) = "Error en la rutina"
                TxtIdioma(64) = "Procesando el cálculo..."
                TxtIdioma(80) = "año"
                TxtIdioma(81) = "Valor"
                TxtIdioma(82) = "Horizonte "
                TxtIdioma(83) = " de "

        End Select
    End Sub
#End Region

#Region "Inicialização dos Planilhas do Plano"
    '################################################################################
    ' Procedimento de preenchimento das planilhas relativas aos dados qualitativos
    '------------------------------------------------------------------------------
    Public Sub AcqMontaPlanConc(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView)

        '---------------------------------------------------------
        ' Variáveis utilizadas: TxtIdioma
        '                       AcqCellNum01
        '--------------------------------------------------------
        ' Monta os textos utilizados nos menus do programa
        '-------------------------------------------------
        AcqMontaIdioma()

        Dim Cont As Integer

        With QualPlanSheet
            '-----------------------------------------------------------
            ' Inicializa as variáveis da planilha com concentrações
            '-----------------------------------------------------------
            ' Inicializa a planilha
            '----------------------
            .ColumnCount = 1
            ' Eleven rows, one per pollutant, labelled from TxtIdioma 0 to 10, so this count must
            ' match those entries.
            .RowCount = 11
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)
            .ColumnHeader.Visible = False
            .RowHeader.Columns(0).Width = 120
            .Columns(0).Width = 120

            '--------------------------------------------------
            ' Coloca o nome dos títulos da planilha principal
            '--------------------------------------------------
            For Cont = 0 To .RowCount - 1
                .RowHeader.Cells(Cont, 0).Text = TxtIdioma(Cont)
            Next Cont

            '------------------------------------------------------------------
            ' Formata as células da planilha, excluindo as células de título
            '------------------------------------------------------------------
            With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                .BackColor = Color.White
                ' Every data cell starts as an editable number set to 0.
                .CellType = AcqCellNum01
                .Value = 0
            End With
        End With
    End Sub

    '######################################################################################
    ' Procedimento de preenchimento das planilhas relativas aos dados qualitativos
    ' com variação de qualidade
    '-------------------------------------------------------------------------------------
    Public Sub AcqMontaPlanConcVarDur(ByVal QualPlan As FarPoint.Win.Spread.FpSpread)
        '--------------------------------------------------------------------------------------------
        ' Variáveis utilizadas: TxtIdioma
        '                       AcqTkG
        '                       AcqDataHoraIni
        ' Variáveis locais:     DataAux -> recebe a data calculada
        '                       DuraPrg -> recebe o tempo de simulação a ser efetuado
        '                       NumColu -> guarda o porte da matriz de colunas da planilha
        '                       NumLinh -> guarda o porte da matriz de linhas da planinha
        '--------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------
        ' Inicializa a variável responsável pela passagem do texto dos idiomas
        '------------------------------------------------------------------------------
        AcqMontaIdioma()

        ' Declara as variáveis
        '---------------------
        Dim DataAux As Date
        ' DuraPrg is reused below as the loop index over columns, rows and time steps.
        Dim DuraPrg, NumColu, NumLinh As Integer
        Dim ColHora, LinHora As Integer

        ' Dimensiona os vetores do eixo X
        '--------------------------------
        Dim VtAbce() As String
        ' If AcqIntervalo is not 0, 1 or 2, NumColu and NumLinh stay 0 and every sheet gets no
        ' rows. The guard below then skips all formatting, and VtAbce(0) is never read.
        ReDim VtAbce(0)

        ' Declara o loop
        '---------------
        Dim Cont As Integer

        '----------------------------------------------------------------------------------
        ' Cria as planilhas para os dados qualitativos
        ' (1 - concentrações de coliformes; 2 - concentrações de fósforo;
        '  3 - concentrações de DBO;        4 - concentrações de OD;
        '  5 - concentrações de TDS;        6 - concentrações de algas;
        '  7 - concentrações de nitrogênio; 8 - concentrações de amônia;
        '  9 - concentrações de nitrito;   10 - concentrações de nitrato;
        ' 11 - concentrações de temperatura)
        '----------------------------------------------------------------------------------
        For Cont = 1 To 11
            ' Sheet 0 must already exist on entry, since only sheets 2 to 11 are added here. Sheet
            ' k takes the name TxtIdioma(k) and later receives the database column for the same
            ' pollutant.
            If Cont > 1 Then
                QualPlan.Sheets.Add(New FarPoint.Win.Spread.SheetView)
            End If
            QualPlan.Sheets(Cont - 1).SheetName = TxtIdioma(Cont - 1)
        Next

        '---------------------------------------------------------------
        ' Dependendo do intervalo de cáculo utilizado
        '--------------------------------------------
        Select Case AcqTkG.AcqIntervalo
            '------------------------
            ' Intervalor de cálculo
            '------------------------
            ' Anual
            '---------
            Case 0
                ' Dimensiona a variável
                '----------------------
                DataAux = AcqTkG.AcqDataHoraIni.AddMonths(AcqTkG.AcqDuracao * 12 - 1)
                NumColu = 12
                ' DateDiff by year counts calendar-year boundaries, so the example gives 2 + 1 = 3
                ' rows (2000, 2001, 2002) for a span of 24 months.
                NumLinh = DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, DataAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                ' Dimensiona a variável do Eixo X de tempo da simulação
                '------------------------------------------------------
                ReDim VtAbce(NumColu)
                ' VtAbce is filled from index 1, and index 0 is never read.
                For Cont = 1 To NumColu
                    VtAbce(Cont) = AcqNomeMeses.Substring((Cont - 1) * 3, 3)
                Next

            '-----------
            ' Mensal
            '-----------
            Case 1
                ' Dimensiona a variável
                '----------------------
                DataAux = AcqTkG.AcqDataHoraIni.AddDays(AcqTkG.AcqDuracao - 1)
                NumColu = 31
                NumLinh = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                ' Dimensiona a variável do Eixo X de tempo da simulação
                '------------------------------------------------------
                ReDim VtAbce(NumColu)
                For Cont = 1 To NumColu
                    VtAbce(Cont) = Cont
                Next

            '--------
            ' Diário
            '--------
            Case 2
                ' Dimensiona a variável
                '----------------------
                DataAux = AcqTkG.AcqDataHoraIni.AddHours(AcqTkG.AcqDuracao - 1)
                NumColu = 24
                ' The row count is found by stepping whole days from AcqDuracao \ 24 until the day
                ' of the month matches that of the last hour. Example: start at 10:00, 48 hours,
                ' last hour 09:00 two days later. The search starts at 2, matches at once, and
                ' gives 3 rows.
                Cont = AcqTkG.AcqDuracao \ 24
                Do
                    If DateAdd(DateInterval.Day, Cont, AcqTkG.AcqDataHoraIni).Day = DataAux.Day Then
                        NumLinh = Cont + 1
                        Exit Do
                    End If
                    Cont = Cont + 1
                Loop

                ' Dimensiona a variável do Eixo X de tempo da simulação
                '------------------------------------------------------
                ReDim VtAbce(NumColu)
                For Cont = 1 To NumColu
                    VtAbce(Cont) = Cont - 1 & ":00"
                Next
        End Select

        '---------------------------------------------------------
        ' Faz o loop para inicializar as abas da planilha
        '--------------------------------------------------------
        Dim QualTmpSheet As FarPoint.Win.Spread.SheetView
        For Cont = 1 To 11
            '-----------------------------------------------------------
            ' Inicializa as variáveis da aba do Banco de Dados
            '-----------------------------------------------------------
            ' Guarda o endereço da planinha dentro da variável
            '-------------------------------------------------
            QualTmpSheet = QualPlan.Sheets(Cont - 1)

            ' Inicializa a planilha
            '----------------------
            QualTmpSheet.ColumnCount = NumColu
            QualTmpSheet.RowCount = NumLinh

            '--------------------------------------------------------------------------------
            ' Se houver alguma linha na planilha, inicializa a planilha
            '--------------------------------------------------------------------------------
            If QualTmpSheet.RowCount > 0 Then
                QualTmpSheet.ClearRange(0, 0, QualTmpSheet.RowCount, QualTmpSheet.ColumnCount, True)

                ' Coloca o nome das colunas
                '--------------------------
                For DuraPrg = 0 To QualTmpSheet.ColumnCount - 1
                    ' Uses DuraPrg + 1 because the labels start at index 1.
                    QualTmpSheet.ColumnHeader.Cells(0, DuraPrg).Text = VtAbce(DuraPrg + 1)
                Next

                '----------------------------------------------------------------------------------------------------
                ' Coloca os cabeçalhos das linhas da planilha modificando pelo intervalo de tempo
                '----------------------------------------------------------------------------------------------------
                Select Case AcqTkG.AcqIntervalo

                    '-------------------------------
                    ' Cálculo de intervalor anual
                    '-------------------------------
                    Case 0
                        ' Monta as linhas da planilha
                        '----------------------------
                        For DuraPrg = 0 To QualTmpSheet.RowCount - 1
                            ' Inicializa a data
                            '------------------
                            DataAux = DateAdd(DateInterval.Year, DuraPrg, AcqTkG.AcqDataHoraIni)

                            ' Inicializa o nome da linha
                            '---------------------------
                            QualTmpSheet.RowHeader.Cells(DuraPrg, 0).Text = DataAux.Year
                        Next DuraPrg

                    '--------------------------------
                    ' Cálculo de intervalor mensal
                    '--------------------------------
                    Case 1
                        ' Monta as linhas da planilha
                        '----------------------------
                        For DuraPrg = 0 To QualTmpSheet.RowCount - 1
                            ' Inicializa a data
                            '------------------
                            DataAux = DateAdd(DateInterval.Month, DuraPrg, AcqTkG.AcqDataHoraIni)

                            ' Inicializa o nome da linha
                            '----------------------------
                            QualTmpSheet.RowHeader.Cells(DuraPrg, 0).Text = AcqNomeMeses.Substring((DataAux.Month - 1) * 3, 3) & "/" & DataAux.Year
                        Next DuraPrg

                    '--------------------------------
                    ' Cálculo de intervalor diário
                    '--------------------------------
                    Case 2
                        ' Monta as linhas da planilha
                        '----------------------------
                        For DuraPrg = 0 To QualTmpSheet.RowCount - 1
                            ' Inicializa a data
                            '------------------
                            DataAux = DateAdd(DateInterval.Day, DuraPrg, AcqTkG.AcqDataHoraIni)

                            ' Inicializa o nome da linha
                            '----------------------------
                            QualTmpSheet.RowHeader.Cells(DuraPrg, 0).Text = DataAux.Day & "/" & AcqNomeMeses.Substring((DataAux.Month - 1) * 3, 3) & "/" & DataAux.Year
                        Next DuraPrg

                End Select

                ' Muda a largura da coluna com os rótulos
                '----------------------------------------
                QualTmpSheet.RowHeader.Columns(0).Width = 80

                ' Muda a largura das colunas da planilha
                '---------------------------------------
                For DuraPrg = 0 To QualTmpSheet.ColumnCount - 1
                    QualTmpSheet.Columns(DuraPrg).Width = 80
                Next DuraPrg

                '------------------------------------------------------------------
                ' Formata as células da planilha, excluindo as células de título
                '------------------------------------------------------------------
                With QualTmpSheet.Cells(0, 0, QualTmpSheet.RowCount - 1, QualTmpSheet.ColumnCount - 1)
                    .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .CellType = AcqCellTxt01
                    .Text = "-----"
                    .BackColor = Color.LightYellow
                    .Locked = True
                End With

                '----------------------------------
                ' Coloca as linhas nas datas certas
                '----------------------------------
                Select Case AcqTkG.AcqIntervalo
                    '----------------------------------------
                    ' Habilita e coloca o valor 0
                    '----------------------------------------
                    ' Anual
                    '----------
                    Case 0
                        ' One cell per simulated month: row = years since the start year, column =
                        ' month - 1. Example: a start in March 2000 leaves January and February
                        ' 2000 locked.
                        For DuraPrg = 1 To AcqTkG.AcqDuracao * 12
                            DataAux = DateAdd(DateInterval.Month, DuraPrg - 1, AcqTkG.AcqDataHoraIni)
                            With QualTmpSheet.Cells(DataAux.Year - AcqTkG.AcqDataHoraIni.Year, DataAux.Month - 1)
                                .Locked = False
                                .CellType = AcqCellNum01
                                .Value = 0
                                .BackColor = Color.White
                            End With
                        Next DuraPrg
                    '---------
                    ' Mensal
                    '---------
                    Case 1
                        For DuraPrg = 1 To AcqTkG.AcqDuracao
                            DataAux = DateAdd(DateInterval.Day, DuraPrg - 1, AcqTkG.AcqDataHoraIni)
                            ' The row is the count of month boundaries since the start, matching
                            ' the row headers, and the column is day - 1.
                            With QualTmpSheet.Cells(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), DataAux.Day - 1)
                                .Locked = False
                                .CellType = AcqCellNum01
                                .Value = 0
                                .BackColor = Color.White
                            End With
                        Next DuraPrg
                    '--------
                    ' Diário
                    '--------
                    Case 2
                        ' Coloca as horas dos dados de iniciação
                        '---------------------------------------
                        ColHora = 0
                        LinHora = 0
                        ColHora = AcqTkG.AcqDataHoraIni.Hour - 1 ' aqui diminui de 1 para pegar 00:00:00
                        LinHora = 0

                        ' Coloca as demais horas da simulação
                        '------------------------------------
                        For DuraPrg = 0 To AcqTkG.AcqDuracao - 1
                            ' Define a coluna
                            '-----------------
                            ColHora = ColHora + 1

                            ' Vê se chegou no fim da coluna
                            '------------------------------
                            If ColHora > QualTmpSheet.ColumnCount - 1 Then
                                ' Inicializa a coluna e soma em uma linha
                                '----------------------------------------
                                ColHora = 0
                                LinHora = LinHora + 1
                            End If

                            ' Coloca o valor inicial da célula e fixa o tipo
                            '-----------------------------------------------
                            With QualTmpSheet.Cells(LinHora, ColHora)
                                .Locked = False
                                .CellType = AcqCellNum01
                                .Value = 0
                                .BackColor = Color.White
                            End With
                        Next DuraPrg
                End Select

            End If

            ' Libera a variável temporária
            '-----------------------------
            QualTmpSheet = Nothing
        Next Cont

        '------------------------------------------
        ' Declara as variáveis
        '------------------------------------------
        Dim DBAcquaNet As OleDb.OleDbConnection
        Dim QualSCOleDb As OleDb.OleDbCommand
        Dim TabQualSC As String

        '----------------------------------------------------------
        ' Inicializa o Banco de Dados
        '----------------------------------------------------------
        ' Inicializa a conexão com a tabela
        '----------------------------------
        DBAcquaNet = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")

        ' Abre o Banco de Dados
        '----------------------
        DBAcquaNet.Open()

        ' Inicializa o objeto de conexão à tabela do Banco de Dados
        '----------------------------------------------------------
        QualSCOleDb = Nothing

        ' Monta a tabela
        '-----------------------------------------------------------
        TabQualSC = "AcqQualConcSC"

        '----------------------------------------------------------------------------------
        ' Abre uma tabela auxiliar para contar o número de pontos de concentração
        '----------------------------------------------------------------------------------
        QualSCOleDb = New OleDb.OleDbCommand("SELECT * FROM " & TabQualSC & " WHERE NumPto = ? ORDER BY Data", DBAcquaNet)
        ' OLE DB binds "?" parameters by position, not by name, so the order of AddWithValue calls
        ' must match the order of "?" in the text.
        QualSCOleDb.Parameters.AddWithValue("NumPto", AcqPtoClicado)
        Dim AcqSCDtReader As OleDb.OleDbDataReader = QualSCOleDb.ExecuteReader()

        ' Inicializa as variáveis auxiliares
        '-----------------------------------------------------------
        NumColu = 0
        ' These held the grid size above. From here on they hold the cell position of each record.
        NumLinh = 0

        With AcqSCDtReader
            '-----------------------------------------------------------------------
            ' Lê os dados das concentrações obtidas a partir dos resultados de SC
            '-----------------------------------------------------------------------
            While .Read()
                ' Inicializa a data
                '------------------------
                DataAux = CDate(.GetValue(.GetOrdinal("Data")))

                '---------------------------------------------------------------
                ' Como a tabela com concentrações pode não ter a mesma
                ' duração do que a tabela do AcquaNet, procura pela data na
                ' planilha
                '---------------------------------------------------------------
                ' Dependendo do intervalo de cáculo utilizado
                '--------------------------------------------
                Select Case AcqTkG.AcqIntervalo
                    '------------------------
                    ' Intervalor de cálculo
                    '------------------------
                    ' Anual
                    '---------
                    Case 0
                        ' Inicializa o mês, a coluna e a linha
                        '--------------------------------------
                        NumLinh = DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, DataAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        NumColu = DataAux.Month - 1

                    '-----------
                    ' Mensal
                    '-----------
                    Case 1
                        ' Inicializa o mês, a coluna e a linha
                        '--------------------------------------
                        NumLinh = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        NumColu = DataAux.Day - 1

                    '--------
                    ' Diário
                    '--------
                    Case 2
                        ' Inicializa o dia, a coluna e a linha
                        '--------------------------------------
                        NumLinh = DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DataAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        NumColu = DataAux.Hour
                End Select

                '--------------------------------------------------
                ' Lê o valor do registro em SC
                '--------------------------------------------------
                QualPlan.Sheets(0).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcColi"))
                QualPlan.Sheets(1).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcFosf"))
                QualPlan.Sheets(2).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcDBO"))
                QualPlan.Sheets(3).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcOD"))
                QualPlan.Sheets(4).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcTDS"))
                QualPlan.Sheets(5).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcAlgas"))
                QualPlan.Sheets(6).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcNitro"))
                QualPlan.Sheets(7).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcAmonia"))
                QualPlan.Sheets(8).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcNitri"))
                QualPlan.Sheets(9).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcNitra"))
                QualPlan.Sheets(10).Cells(NumLinh, NumColu).Value = .GetValue(.GetOrdinal("Qual_ConcTemp"))
            End While

            ' Fecha a tabela com os dados lidos pelo comando
            '-----------------------------------------------
            .Close()
        End With

        '-------------------------------------------------------------
        ' Descarrega a tabela temporária e fecha o Banco de Dados
        '-------------------------------------------------------------
        ' Descarrega a tabela temporária com os valores de qualidade
        '-----------------------------------------------------------
        QualSCOleDb.Dispose()

        ' Fecha o Banco de Dados
        '-----------------------
        DBAcquaNet.Close()
    End Sub
#End Region

    '################################################################################
    ' Função de cálculo da profundidade do canal pelo método de Fibonacci
    '------------------------------------------------------------------------------
    Private Function AcqFibonacci(ByVal Q As Single, ByVal nMan As Single, ByVal Decliv As Single, ByVal Base As Single, ByVal T1 As Single, ByVal T2 As Single) As Single
        ' ----------------------------------------------------------------------------
        ' Função que retorna a profundidade para dado deflúvio, dimensões do canal e 
        ' rugosidade utilizando a função Incremental de Fibonacci
        ' ---------------------------------------------------------------------------
        ' Parâmetros:
        ' Q     -> Vazão total (m3/s)
        ' nMan  -> Coeficiente n de Maninng
        ' Decliv-> Declividade (m/m)
        ' Base  -> Base do canal (m)
        ' T1    -> Talude do canal
        ' T2    -> Talude da margem (m)

        Dim Iter, Cont, N As Integer
        Dim Y, A, P As Single
        Dim FibMax, FibMed As Single
        Dim Ymin, Ymed, Ymax As Single
        Dim Fib(50) As Single
        Dim Tol, ErroMed, ErroMax, ErroDif As Single

        ' Inicia a série de Fibonacci

        N = 50

        FibMax = 100
        Fib(0) = 1
        Fib(1) = 1
        ' With Fib(0) = Fib(1) = 1, Fib(50) is about 2.04e10. Single keeps about 7 digits, but the
        ' ratios used below stay near 0.382.
        For Cont = 2 To N
            Fib(Cont) = Fib(Cont - 1) + Fib(Cont - 2)
        Next Cont

        ' Trata de cada ponto

        Tol = 0.0000000001
        ' Fibonacci search for the depth whose Manning flow matches Q, over 0 to 100 m, since Ymin
        ' starts at 0 and FibMax at 100. Each pass puts Ymed at Fib(N-Iter-2)/Fib(N-Iter) of the
        ' span Y, about 0.382 at first, so the first trial depths are about 38.2 m and 61.8 m.
        Y = FibMax
        Do
            'Calcula a profundidade

            FibMed = (Fib(N - Iter - 2) / Fib(N - Iter)) * Y
            Ymed = Ymin + FibMed
            Ymax = FibMax - FibMed
            ' Trapezoidal section with side slopes T1 and T2, horizontal per unit depth. Example:
            ' Base 10, T1 = T2 = 2, depth 1 gives A = 10 + 1 + 1 = 12 and P = 10 + 2·√5 ≈ 14.47.
            A = Base * Ymed + T1 * Ymed * Ymed / 2 + T2 * Ymed * Ymed / 2
            P = Base + Ymed * (1 + T1 ^ 2) ^ 0.5 + Ymed * (1 + T2 ^ 2) ^ 0.5
            ' Manning's equation Q = (A/n)·R^(2/3)·S^(1/2) with R = A/P. In VB, 2 / 3 is floating
            ' division, so the exponent is 0.667, not 0.
            ErroMed = (((A / nMan) * (A / P) ^ (2 / 3) * Decliv ^ 0.5) - Q)
            ' Clipping gives every depth whose flow is at or below Q a score of 0, so only the
            ' excess over Q is compared.
            If ErroMed < 0 Then ErroMed = 0

            ' Calcula a vazão

            A = Base * Ymax + T1 * Ymax * Ymax / 2 + T2 * Ymax * Ymax / 2
            P = Base + Ymax * (1 + T1 ^ 2) ^ 0.5 + Ymax * (1 + T2 ^ 2) ^ 0.5
            ErroMax = (((A / nMan) * (A / P) ^ (2 / 3) * Decliv ^ 0.5) - Q)
            If ErroMax < 0 Then ErroMax = 0

            ' Atribui valores
            ErroDif = ErroMed - ErroMax
            ' If the upper trial overshoots more, the upper bound drops to Ymax; otherwise the
            ' lower bound rises to Ymed.
            If ErroMax > ErroMed Then
                FibMax = Ymax
            Else
                Ymin = Ymed
            End If

            Y = Ymax - Ymed
            Iter = Iter + 1
        Loop While Math.Abs(ErroDif) > Tol And N - Iter - 2 >= 0

        ' Returns the last middle trial depth, in the same length unit as Base.
        AcqFibonacci = Ymed

    End Function

#Region "Rotinas de Saída"
    '###########################################################################################
    '  Procedimento de reorganização dos pontos de dentro de um link de dentro rede em hierarquia
    '------------------------------------------------------------------------------------------
    Private Sub AcqHierarquia(ByVal Cont As Integer, ByVal NLink As Integer)
        '-------------------------------------------------------------------------------------------------
        ' Variáveis utilizadas: M1 -> Matriz que contém as amarrações dos pontos dentro do link de passagem
        '-------------------------------------------------------------------------------------------------
        ' Declara as variáveis
        '---------------------
        Dim Cont1, Cont2 As Integer
        Dim Fim As Boolean

        ' Inicia as variáveis do Link
        '----------------------------
        Cont1 = 1
        Fim = False

        ' Cont1 starts at 1. It moves one row forward for each unplaced row whose column 3 equals
        ' column 2 of row Cont1, and again when it lands on a row already placed. Passes repeat
        ' until a full pass finds no such match.
        Do While Fim = False
            ' Inicializa as variáveis do Link
            '-------------------------------
            Fim = True

            ' Vê se ainda há algum ponto sem ligação com a cabeça
            '----------------------------------------------------
            For Cont2 = 1 To NLink
                ' Verifica se este ponto de dentro de link está ligado com o último que entrou na lista
                '-------------------------------------------------------------------------------
                If M1(Cont1, 2) = M1(Cont2, 3) And M1(Cont2, 4) = 0 Then
                    ' Inicializa a variável que controla o fim
                    '-----------------------------------------
                    Fim = False

                    ' Inicializa a variável que controla o contador
                    '----------------------------------------------
                    Cont1 = Cont1 + 1
                End If

                ' Verifica se já passou por este ponto de dentro link
                '----------------------------------------------------
                If M1(Cont1, 4) = 1 Then
                    ' Inicializa a variável que controla o contador
                    '----------------------------------------------
                    Cont1 = Cont1 + 1
                End If
            Next Cont2
        Loop

        ' Coloca o ponto da posição Cont1 na posição Cont
        '------------------------------------------------
        M2(Cont, 1) = M1(Cont1, 1)
        M2(Cont, 2) = M1(Cont1, 2)
        M2(Cont, 3) = M1(Cont1, 3)

        ' Marca a linha da matriz Avalia como verdadeira para não ser percorrida de novo
        '-------------------------------------------------------------------------------
        M1(Cont1, 4) = 1

        ' Se há linhas ainda sem fazer hierarquia, chama esta rotina recursiva
        '---------------------------------------------------------------------
        Fim = True
        For Cont2 = 1 To NLink
            If M1(Cont2, 4) = 0 Then Fim = False
        Next Cont2

        ' Incrementa o contador e chama a rotina novamente
        '-------------------------------------------------
        Cont = Cont + 1
        If Fim = False Then AcqHierarquia(Cont, NLink)
    End Sub
#End Region

End Module
