' Edits the soil-reservoir and irrigation-demand data of the point AcqPtoClicado in a tabbed
' dialog and, on OK, validates it and writes it to the working Jet database in one transaction.
' Load builds the localized captions and combo lists, reads the point's row from Tk_Rsl_FEA, and
' then fills the reference-Kc grid and the Kc, Vmeta, evapotranspiration, rainfall and priority
' grids. The flags Carregou, Mudou and ClicouBotOk link the events: edits count only after loading
' has finished, and FormClosing saves only when OK was pressed and something changed. Saving
' derives the per-period ETp and Pe vectors and the five-row TabCAV table from the form fields,
' then replaces the point's rows in the result tables.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.Uteis.FuncoesComuns
Imports PelsaVex.AcquaNetIrriga.modRotinasAcquaNetIrriga
Imports OleDb

Public Class frmDadIrr

#Region "Declaração de variáveis"

    ''' <summary>
    ''' Set True only as the last step of a successful Load; until then every change handler ignores
    ''' events, so the values Load assigns never mark the data as changed.
    ''' </summary>
    Private Carregou As Boolean
    ''' <summary>
    ''' Raised by the OK button and read, then cleared, in FormClosing; closing by any other route
    ''' never reaches the saving code.
    ''' </summary>
    Private ClicouBotOk As Boolean
    ''' <summary>
    ''' Set by any text, combo or grid edit after loading; when it is still False, pressing OK
    ''' closes the form without writing anything.
    ''' </summary>
    Private Mudou As Boolean
    ''' <summary>
    ''' Number of rows in TabCAV; the range between the lowest and highest level is split into
    ''' NPtosCAV - 1 = 4 equal steps.
    ''' </summary>
    Private Const NPtosCAV As Integer = 5
    ''' <summary>
    ''' Length of the ETo, Kc, ETp and Pe vectors: 12 for interval 0, otherwise AcqTkG.AcqDuracao.
    ''' Slots 1..QualDur are used and slot 0 stays unused.
    ''' </summary>
    Private QualDur As Integer
    ''' <summary>
    ''' Copied from the text boxes in FormClosing only after every check has passed, and read
    ''' afterwards by AcqCalculaTabCAV; Ai holds txtArea divided by 100.
    ''' </summary>
    Private Ai, CCvol, DS, GrupoP, PMPvol, Rcap, Rmin, Zr As Single
    ''' <summary>
    ''' TabCAV uses rows 1..NPtosCAV and columns 1..3, with row 0 and column 0 unused: column 1 =
    ''' Ks*Ai, column 2 = A*Ai*0.001, column 3 = the row number, saved as Area, Volume and Cota.
    ''' </summary>
    Private TabCAV(NPtosCAV, 3) As Single, ETo() As Single, ETp() As Single, Kc() As Single
    ''' <summary>
    ''' Localized strings at indices 0..38, rebuilt by AcqMontaIdioma; the order of the combo items,
    ''' and so every index test in this form, follows these positions.
    ''' </summary>
    Private TxtIdioma() As String

#End Region

#Region "Rotinas do Módulo"

    ''' <summary>
    ''' Fills TabCAV from Zr, Rcap, Rmin, DS and Ai, so FormClosing must assign those fields before
    ''' calling it. It spaces NPtosCAV levels A evenly from VzrMin to VzrMax and shapes Ks with the
    ''' curve chosen in cboKs.
    ''' </summary>
    Private Sub AcqCalculaTabCAV()
        Dim i As Integer
        Dim PasDelta, Vzr, VzrMax, VzrMin As Single
        Dim Ks(NPtosCAV), Xi(NPtosCAV), A(NPtosCAV) As Single
        ' Index 0 is TxtIdioma(5) (% of volume) and ignores DS; any other index, including -1 when
        ' the text matches no item, multiplies by DS. Example: Rcap 30, Rmin 10, Zr 50 gives
        ' VzrMax = 0.3*500 = 150, VzrMin = 0.1*500 = 50 and PasDelta = 100/4 = 25; with DS 1.4 the
        ' bounds become 210 and 70.
        If cboSolo.Items.IndexOf(cboSolo.Text) = 0 Then
            VzrMax = (Rcap / 100) * (Zr * 10)
            VzrMin = (Rmin / 100) * (Zr * 10)
            PasDelta = (VzrMax - VzrMin) / (NPtosCAV - 1)
        Else
            VzrMax = (Rcap / 100) * DS * (Zr * 10)
            VzrMin = (Rmin / 100) * DS * (Zr * 10)
            PasDelta = (VzrMax - VzrMin) / (NPtosCAV - 1)
        End If
        ' The loop starts at i = 1 and stops when i reaches NPtosCAV, so it fills A(2)..A(5); in
        ' the example A is 50, 75, 100, 125, 150, and the last value equals VzrMax apart from
        ' Single rounding.
        A(1) = VzrMin
        Xi(1) = 0
        i = 1
        Do
            A(i + 1) = A(i) + PasDelta
            Xi(i + 1) = A(i + 1) - A(1)
            i = i + 1
        Loop While i <> NPtosCAV
        ' Ks follows the order of TxtIdioma(2..4) in cboKs: 0 is logarithmic, 1 is linear, 2 is
        ' constant 1. If the text matches no item, Ks stays 0. The +1 keeps the log argument at 1
        ' or more, so Ks(1) = 0 and Ks(5) = 1. Example for A(2) = 75: log gives ln 26 / ln 101 ≈
        ' 3.258/4.615 ≈ 0.706, and linear gives 0.25. When Rcap equals Rmin, both shapes divide
        ' zero by zero and give NaN in Single arithmetic.
        For i = 1 To NPtosCAV
            If cboKs.Items.IndexOf(cboKs.Text) = 0 Then
                Ks(i) = Math.Log(A(i) - VzrMin + 1) / Math.Log(VzrMax - VzrMin + 1)
            ElseIf cboKs.Items.IndexOf(cboKs.Text) = 1 Then
                Ks(i) = (A(i) - VzrMin) / (VzrMax - VzrMin)
            ElseIf cboKs.Items.IndexOf(cboKs.Text) = 2 Then
                Ks(i) = 1.0#
            End If
            ' Example with Ai 2.5 (an area of 250): row 2 gets Volume 75*2.5*0.001 = 0.1875,
            ' linear Area 0.25*2.5 = 0.625, and Cota 2.
            TabCAV(i, 2) = A(i) * Ai * 0.001
            TabCAV(i, 3) = i
            TabCAV(i, 1) = Ks(i) * Ai
        Next i
    End Sub

    ''' <summary>
    ''' Sets every caption and TxtIdioma for the language in AcqQualIdioma. The ReDim clears the
    ''' array, so a language matching no case leaves all 39 entries Nothing. EstaAbrindo decides
    ''' whether the window title is reset, so later calls keep the point name that Load appends to
    ''' it.
    ''' </summary>
    Private Sub AcqMontaIdioma(ByVal EstaAbrindo As Boolean)
        ReDim TxtIdioma(38)
        ' Each language branch must fill the same 39 keys in the same order, because combo indices
        ' and message lookups go by position.
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPort
                '------------------------------
                ' Português
                '------------------------------

                ' Botões
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                ' Grupos-Frames
                grpCaracSolo.Text = "Características físicas"
                grpClassifCul.Text = "Características"
                ' AcqTkG.AcqIntervalo 0, 1 or 2 picks month, day or hour units; any other value
                ' leaves these captions unchanged. The same switch sets QualDur in FormClosing.
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        grpEvap.Text = "Evapotranspiração (mm/mês)"
                        grpPP.Text = "Precipitação (mm/mês)"
                    Case 1
                        grpEvap.Text = "Evapotranspiração (mm/dia)"
                        grpPP.Text = "Precipitação (mm/dia)"
                    Case 2
                        grpEvap.Text = "Evapotranspiração (mm/hora)"
                        grpPP.Text = "Precipitação (mm/hora)"
                End Select
                grpIdentCult.Text = "Identificação"
                grpPrior.Text = "Prioridade do volume meta"
                grpSistIrr.Text = "Sistema"
                grpVmeta.Text = "Volume meta do solo (fração da capacidade de campo)"

                ' Labels
                lblArea.Text = "Área irrigada (ha):"
                lblCC.Text = "Capacidade de campo (%):"
                lblClima.Text = "Tipo de dados de evapotranspiração:"
                lblCultura.Text = "Tipo de cultura:"
                lblDa.Text = "Densidade aparente do solo (g/cm³):"
                lblEfic.Text = "Eficiência do sistema de irrigação (%):"
                lblGrupoP.Text = "Coeficiente de água remanescente no solo"
                lblKc.Text = "Coeficiente de cultivo:"
                lblKcRef.Text = "Coeficiente de cultivo (valores de referência):"
                lblKs.Text = "Variação da umidade no solo (Ks):"
                lblNome.Text = "Nome:"
                lblPMP.Text = "Ponto de murcha permanente (%):"
                lblSisIrr.Text = "Sistema de irrigação:"
                lblSolo.Text = "Dados com base:"
                lblVolIni.Text = "Água no solo no início da simulação (%):"
                lblZr.Text = "Profundidade efetiva do sistema radicular (cm):"

                ' TabPages
                TabPage1.Text = "Cultura"
                TabPage2.Text = "Solo"
                TabPage3.Text = "Clima"
                TabPage4.Text = "Irrigação"

                ' Próprio
                If EstaAbrindo Then Me.Text = "Dados do reservatório do solo e da demanda de irrigação"

                ' Erros, messages, etc
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "mês"
                TxtIdioma(2) = "Logarítmico"
                TxtIdioma(3) = "Linear"
                TxtIdioma(4) = "Constante (Ks=1)"
                TxtIdioma(5) = "% do Volume"
                TxtIdioma(6) = "% da Densidade Aparente"
                TxtIdioma(7) = "Evapotranspiração de Referência"
                TxtIdioma(8) = "Evapotranspiração Potencial"
                TxtIdioma(9) = "Sulcos de Infiltração - solos longos e/ou solos arenosos"
                TxtIdioma(10) = "Sulcos de Infiltração - solo e comprimento adequados"
                TxtIdioma(11) = "Inundação (tabuleiros) - solo arenoso (lençol profundo)"
                TxtIdioma(12) = "Inundação (tabuleiros) - solo argiloso (lençol superficial)"
                TxtIdioma(13) = "Aspersão Convencional - sob ação dos ventos"
                TxtIdioma(14) = "Aspersão Convencional - com ventos leves ou sem"
                TxtIdioma(15) = "Autopropelido/montagem direta - sob ação dos ventos"
                TxtIdioma(16) = "Autopropelido/montagem direta - com ventos leves ou sem"
                TxtIdioma(17) = "Pivô Central - vento/condições razoáveis"
                TxtIdioma(18) = "Pivô Central - em condições favoráveis"
                TxtIdioma(19) = "Microaspersão - condições razoáveis"
                TxtIdioma(20) = "Microaspersão - em condições favoráveis"
                TxtIdioma(21) = "Gotejamento - condições razoáveis"
                TxtIdioma(22) = "Gotejamento - em condições favoráveis"
                TxtIdioma(23) = "Tubos pefurados - perfuração manual"
                TxtIdioma(24) = "Tubos pefurados - em condições favoráveis"
                TxtIdioma(25) = "É necessário fornecer um nome para o reservatório do solo."
                TxtIdioma(26) = "O valor da área irrigada não é válido."
                TxtIdioma(27) = "A área irrigada não pode ser negativa."
                TxtIdioma(28) = "O valor do coeficiente de cultivo não é válido."
                TxtIdioma(29) = "Pelo menos uma das características físicas não é válida."
                TxtIdioma(30) = "O ponto de murcha permanente não pode ser negativo."
                TxtIdioma(31) = "A água no solo no início da simulação não pode ser menor que o ponto de murcha permanente."
                TxtIdioma(32) = "A capacidade de campo não pode ser menor que a água no solo no início da simulação."
                TxtIdioma(33) = "A densidade aparente do solo não pode ser negativa."
                TxtIdioma(34) = "A prioridade do volume meta não é válida."
                TxtIdioma(35) = "O volume meta do solo não é válido."
                TxtIdioma(36) = "A evapotranspiração não é válida."
                TxtIdioma(37) = "A precipitação não é válida."
                ' Added last to cboSisIrr, so it becomes item index 16, whose default efficiency
                ' is 100.
                TxtIdioma(38) = "Sistema sem perdas"

            ' Same keys and order as the Portuguese branch.
            Case AcqIdioma.AcqIng
                '------------------------------
                ' Inglês
                '------------------------------

                ' Botões
                botCanc.Text = "Cancel"
                botOk.Text = "Ok"

                ' Grupos-Frames
                grpCaracSolo.Text = "Physical characteristics"
                grpClassifCul.Text = "Characteristics"
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        grpEvap.Text = "Evapotranspiration (mm/month)"
                        grpPP.Text = "Precipitation (mm/month)"
                    Case 1
                        grpEvap.Text = "Evapotranspiration (mm/day)"
                        grpPP.Text = "Precipitation (mm/day)"
                    Case 2
                        grpEvap.Text = "Evapotranspiration (mm/hour)"
                        grpPP.Text = "Precipitation (mm/hour)"
                End Select
                grpIdentCult.Text = "Identification"
                grpPrior.Text = "Goal storage priority"
                grpSistIrr.Text = "System"
                grpVmeta.Text = "Soil goal storage (fraction of field capacity)"

                ' Labels
                lblArea.Text = "Irrigated area (ha):"
                lblCC.Text = "Field capacity (%):"
                lblClima.Text = "Type of evapotranspiration data:"
                lblCultura.Text = "Crop type:"
                lblDa.Text = "Soil bulk density (g/cm³):"
                lblEfic.Text = "Irrigation system efficiency (%):"
                lblGrupoP.Text = "Remaining soil water coefficient"
                lblKc.Text = "Crop coefficient:"
                lblKcRef.Text = "Crop coefficient (reference values):"
                lblKs.Text = "Soil moisture variation (Ks):"
                lblNome.Text = "Name:"
                lblPMP.Text = "Permanent wilting point (%):"
                lblSisIrr.Text = "Irrigation system:"
                lblSolo.Text = "Data based on:"
                lblVolIni.Text = "Soil water at the start of the simulation (%):"
                lblZr.Text = "Effective root depth (cm):"

                ' TabPages
                TabPage1.Text = "Crop"
                TabPage2.Text = "Soil"
                TabPage3.Text = "Climate"
                TabPage4.Text = "Irrigation"

                If EstaAbrindo Then Me.Text = "Soil reservoir and irrigation demand data"

                ' Erros, messages, etc
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "month"
                TxtIdioma(2) = "Logarithmic"
                TxtIdioma(3) = "Linear"
                TxtIdioma(4) = "Constant (Ks=1)"
                TxtIdioma(5) = "% of Volume"
                TxtIdioma(6) = "% of Bulk Density"
                TxtIdioma(7) = "Reference Evapotranspiration"
                TxtIdioma(8) = "Potential Evapotranspiration"
                TxtIdioma(9) = "Infiltration furrows - long furrows and/or sandy soils"
                TxtIdioma(10) = "Infiltration furrows - suitable soil and length"
                TxtIdioma(11) = "Flooding (basins) - sandy soil (deep water table)"
                TxtIdioma(12) = "Flooding (basins) - clay soil (shallow water table)"
                TxtIdioma(13) = "Conventional sprinkler - under wind action"
                TxtIdioma(14) = "Conventional sprinkler - with light or no wind"
                TxtIdioma(15) = "Traveling gun/direct assembly - under wind action"
                TxtIdioma(16) = "Traveling gun/direct assembly - with light or no wind"
                TxtIdioma(17) = "Center pivot - wind/fair conditions"
                TxtIdioma(18) = "Center pivot - under favorable conditions"
                TxtIdioma(19) = "Microsprinkler - fair conditions"
                TxtIdioma(20) = "Microsprinkler - under favorable conditions"
                TxtIdioma(21) = "Drip - fair conditions"
                TxtIdioma(22) = "Drip - under favorable conditions"
                TxtIdioma(23) = "Perforated pipes - manual perforation"
                TxtIdioma(24) = "Perforated pipes - under favorable conditions"
                TxtIdioma(25) = "A name must be given for the soil reservoir."
                TxtIdioma(26) = "The irrigated area value is not valid."
                TxtIdioma(27) = "The irrigated area can't be negative."
                TxtIdioma(28) = "The crop coefficient value is not valid."
                TxtIdioma(29) = "At least one of the physical characteristics is not valid."
                TxtIdioma(30) = "The permanent wilting point can't be negative."
                TxtIdioma(31) = "The soil water at the start of the simulation can't be smaller than the permanent wilting point."
                TxtIdioma(32) = "The field capacity can't be smaller than the soil water at the start of the simulation."
                TxtIdioma(33) = "The soil bulk density can't be negative."
                TxtIdioma(34) = "The goal storage priority is not valid."
                TxtIdioma(35) = "The soil goal storage is not valid."
                TxtIdioma(36) = "The evapotranspiration is not valid."
                TxtIdioma(37) = "The precipitation is not valid."
                TxtIdioma(38) = "System without losses"

            ' Same keys and order as the Portuguese branch.
            Case AcqIdioma.AcqEsp
                '------------------------------
                ' Espanhol
                '------------------------------

                ' Botões
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                ' Grupos-Frames
                grpCaracSolo.Text = "Características físicas"
                grpClassifCul.Text = "Características"
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        grpEvap.Text = "Evapotranspiración (mm/mes)"
                        grpPP.Text = "Precipitación (mm/mes)"
                    Case 1
                        grpEvap.Text = "Evapotranspiración (mm/día)"
                        grpPP.Text = "Precipitación (mm/día)"
                    Case 2
                        grpEvap.Text = "Evapotranspiración (mm/hora)"
                        grpPP.Text = "Precipitación (mm/hora)"
                End Select
                grpIdentCult.Text = "Identificación"
                grpPrior.Text = "Prioridad del volumen meta"
                grpSistIrr.Text = "Sistema"
                grpVmeta.Text = "Volumen meta del suelo (fracción de la capacidad de campo)"

                ' Labels
                lblArea.Text = "Área irrigada (ha):"
                lblCC.Text = "Capacidad de campo (%):"
                lblClima.Text = "Tipo de datos de evapotranspiración:"
                lblCultura.Text = "Tipo de cultivo:"
                lblDa.Text = "Densidad aparente del suelo (g/cm³):"
                lblEfic.Text = "Eficiencia del sistema de irrigación (%):"
                lblGrupoP.Text = "Coeficiente de agua remanente en el suelo"
                lblKc.Text = "Coeficiente de cultivo:"
                lblKcRef.Text = "Coeficiente de cultivo (valores de referencia):"
                lblKs.Text = "Variación de la humedad del suelo (Ks):"
                lblNome.Text = "Nombre:"
                lblPMP.Text = "Punto de marchitez permanente (%):"
                lblSisIrr.Text = "Sistema de irrigación:"
                lblSolo.Text = "Datos con base en:"
                lblVolIni.Text = "Agua en el suelo al inicio de la simulación (%):"
                lblZr.Text = "Profundidad efectiva del sistema radicular (cm):"

                ' TabPages
                TabPage1.Text = "Cultivo"
                TabPage2.Text = "Suelo"
                TabPage3.Text = "Clima"
                TabPage4.Text = "Irrigación"

                If EstaAbrindo Then Me.Text = "Datos del almacenamiento del suelo y de la demanda de irrigación"

                ' Erros, messages, etc
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "mes"
                TxtIdioma(2) = "Logarítmico"
                TxtIdioma(3) = "Lineal"
                TxtIdioma(4) = "Constante (Ks=1)"
                TxtIdioma(5) = "% del Volumen"
                TxtIdioma(6) = "% de la Densidad Aparente"
                TxtIdioma(7) = "Evapotranspiración de Referencia"
                TxtIdioma(8) = "Evapotranspiración Potencial"
                TxtIdioma(9) = "Surcos de infiltración - surcos largos y/o suelos arenosos"
                TxtIdioma(10) = "Surcos de infiltración - suelo y longitud adecuados"
                TxtIdioma(11) = "Inundación (tablones) - suelo arenoso (capa freática profunda)"
                TxtIdioma(12) = "Inundación (tablones) - suelo arcilloso (capa freática superficial)"
                TxtIdioma(13) = "Aspersión convencional - bajo la acción de los vientos"
                TxtIdioma(14) = "Aspersión convencional - con vientos leves o sin viento"
                TxtIdioma(15) = "Autopropulsado/montaje directo - bajo la acción de los vientos"
                TxtIdioma(16) = "Autopropulsado/montaje directo - con vientos leves o sin viento"
                TxtIdioma(17) = "Pivote central - viento/condiciones razonables"
                TxtIdioma(18) = "Pivote central - en condiciones favorables"
                TxtIdioma(19) = "Microaspersión - condiciones razonables"
                TxtIdioma(20) = "Microaspersión - en condiciones favorables"
                TxtIdioma(21) = "Goteo - condiciones razonables"
                TxtIdioma(22) = "Goteo - en condiciones favorables"
                TxtIdioma(23) = "Tubos perforados - perforación manual"
                TxtIdioma(24) = "Tubos perforados - en condiciones favorables"
                TxtIdioma(25) = "Es necesario proporcionar un nombre para el almacenamiento del suelo."
                TxtIdioma(26) = "El valor del área irrigada no es válido."
                TxtIdioma(27) = "El área irrigada no puede ser negativa."
                TxtIdioma(28) = "El valor del coeficiente de cultivo no es válido."
                TxtIdioma(29) = "Por lo menos una de las características físicas no es válida."
                TxtIdioma(30) = "El punto de marchitez permanente no puede ser negativo."
                TxtIdioma(31) = "El agua en el suelo al inicio de la simulación no puede ser menor que el punto de marchitez permanente."
                TxtIdioma(32) = "La capacidad de campo no puede ser menor que el agua en el suelo al inicio de la simulación."
                TxtIdioma(33) = "La densidad aparente del suelo no puede ser negativa."
                TxtIdioma(34) = "La prioridad del volumen meta no es válida."
                TxtIdioma(35) = "El volumen meta del suelo no es válido."
                TxtIdioma(36) = "La evapotranspiración no es válida."
                TxtIdioma(37) = "La precipitación no es válida."
                TxtIdioma(38) = "Sistema sin pérdidas"

        End Select
    End Sub

    ''' <summary>
    ''' Resets sprKcRef to one locked row of 12 month columns, then fills in the Kc values stored in
    ''' AcqIrrTabCul for cboCultura.Text. It also overwrites txtZr and txtGrupoP with the table
    ''' values for that crop.
    ''' </summary>
    Private Sub AcqMontaPlanKcRef()

        ' Refreshes TxtIdioma so the month headers below have text; False keeps the window title
        ' that already carries the point name.
        AcqMontaIdioma(False)

        Dim I, MesCult, NUI, NumElem As Integer
        Dim TmpCultura As OleDbCommand, TmpConn As OleDbConnection

        ' Define e monta o plan
        Dim row As FarPoint.Win.Spread.SheetView = sprKcRef.Sheets(0)
        ' Always 12 columns whatever the interval, and one row, so the RowCount test below is
        ' always true.
        row.ColumnCount = 12
        row.RowCount = 1
        With row
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                For I = 0 To .ColumnCount - 1
                    .ColumnHeader.Cells(0, I).Text = TxtIdioma(1) & " " & CStr(I + 1)
                Next I
                .RowHeaderVisible = False
                For I = 0 To .ColumnCount - 1
                    .Columns(I).Width = 80
                Next I
                ' Every cell starts as a locked "-----" text cell; months without a table row keep
                ' this placeholder.
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .BackColor = Color.LightYellow
                    .CellType = AcqCellTxt01
                    .Text = "-----"
                    .Locked = True
                End With
            End If
        End With

        ' Abre a conexão com o BD pela primeira vez e com permissão de escrita
        TmpConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                      "Data source=" & AcqDirInst & "AcqBcoTrab.mdb" & _
                                      ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        TmpConn.Open()
        ' OleDb binds parameters by position, so @A simply takes the single value added. Ordering
        ' by Mes makes the first non-permanent row the earliest month.
        TmpCultura = New OleDbCommand("SELECT Mes, Kc, Zr, Grupo_P, " & _
                                      "Permanente " & _
                                      "FROM AcqIrrTabCul " & _
                                      "WHERE Cultura = @A" & _
                                      " ORDER BY Mes", TmpConn)
        TmpCultura.Parameters.AddWithValue("@A", cboCultura.Text)
        Dim DtC As OleDbDataReader = TmpCultura.ExecuteReader()
        ' MesCult serves as the column counter for permanent crops and as the "first row already
        ' seen" flag for seasonal ones.
        MesCult = 0
        With DtC
            Do While .Read
                ' A Permanente row copies one Kc into all 12 columns. The For loop exits with
                ' MesCult = 12, so any later seasonal row no longer overwrites txtZr or txtGrupoP.
                If .GetBoolean(.GetOrdinal("Permanente")) Then
                    txtZr.Text = .GetFloat(.GetOrdinal("Zr")).ToString("0.00")
                    txtGrupoP.Text = .GetFloat(.GetOrdinal("Grupo_P")).ToString("0")
                    For MesCult = 0 To sprKcRef.Sheets(0).ColumnCount - 1
                        sprKcRef.Sheets(0).Cells(0, MesCult).CellType = AcqCellNum06
                        sprKcRef.Sheets(0).Cells(0, MesCult).Value = .GetValue(.GetOrdinal("Kc"))
                    Next
                Else
                    ' For seasonal crops only the first row sets Zr and GrupoP. Mes 1..12 maps to
                    ' columns 0..11 (Mes 3 goes to column 2); a Mes outside that range throws.
                    If MesCult = 0 Then
                        txtZr.Text = .GetFloat(.GetOrdinal("Zr")).ToString("0.00")
                        txtGrupoP.Text = .GetFloat(.GetOrdinal("Grupo_P")).ToString("0")
                    End If
                    NUI = CInt(.GetValue(.GetOrdinal("Mes"))) - 1
                    sprKcRef.Sheets(0).Cells(0, NUI).CellType = AcqCellNum06
                    sprKcRef.Sheets(0).Cells(0, NUI).Value = .GetValue(.GetOrdinal("Kc"))
                    MesCult = MesCult + 1
                End If
            Loop
            .Close()
        End With
        ' There is no Try here, so a database error reaches the caller, which is either Load's
        ' Catch or the crop combo handler.
        TmpCultura.Dispose()
        TmpConn.Close()
    End Sub

#End Region

#Region "Rotinas de eventos"

    ''' <summary>
    ''' Only raises the flag; all validation and saving happen in FormClosing.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

    ''' <summary>
    ''' One handler serves five combos. The Carregou guard makes the Text assignments Load performs
    ''' do nothing here, so only user choices set Mudou. Changes to cboKs and cboClima only set
    ''' Mudou.
    ''' </summary>
    Private Sub Cbo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cboCultura.SelectedIndexChanged, cboKs.SelectedIndexChanged, cboSolo.SelectedIndexChanged, _
                cboClima.SelectedIndexChanged, cboSisIrr.SelectedIndexChanged
        If Carregou Then
            Mudou = True
            Select Case CType(sender, ComboBox).Name
                ' Changing the crop reloads the reference Kc row and overwrites txtZr and
                ' txtGrupoP with the crop table values, then moves the focus to the first
                ' reference cell.
                Case cboCultura.Name
                    ' Marca os grupos
                    AcqMontaPlanKcRef()
                    ' Coloca o foco no 1o. coef na tabela
                    sprKcRef.Focus()
                    sprKcRef.Sheets(0).SetActiveCell(0, 0)
                ' The chosen cboSolo item later decides, in FormClosing and AcqCalculaTabCAV,
                ' whether DS scales the soil amounts.
                Case cboSolo.Name
                    If cboSolo.Items.IndexOf(cboSolo.Text) = 0 Then
                        lblDa.Visible = True
                        txtDa.Visible = True
                    Else
                        lblDa.Visible = True
                        txtDa.Visible = True
                    End If
                ' Maps the system index to a default efficiency in percent, overwriting whatever
                ' was typed; for example, index 9 (TxtIdioma(18)) gives "85.00" and index 16
                ' (TxtIdioma(38)) gives "100.00". An index of -1 leaves txtEfic unchanged. The
                ' same table is repeated in Load and must stay in step with it.
                Case cboSisIrr.Name
                    With cboSisIrr
                        Select Case .Items.IndexOf(.Text)
                            Case 0 : txtEfic.Text = CSng(45).ToString("0.00")
                            Case 1, 14 : txtEfic.Text = CSng(65).ToString("0.00")
                            Case 2 : txtEfic.Text = CSng(40).ToString("0.00")
                            Case 3 : txtEfic.Text = CSng(60).ToString("0.00")
                            Case 4, 6 : txtEfic.Text = CSng(50).ToString("0.00")
                            Case 5, 7, 8 : txtEfic.Text = CSng(75).ToString("0.00")
                            Case 9, 12 : txtEfic.Text = CSng(85).ToString("0.00")
                            Case 10, 15 : txtEfic.Text = CSng(80).ToString("0.00")
                            Case 11 : txtEfic.Text = CSng(90).ToString("0.00")
                            Case 13 : txtEfic.Text = CSng(95).ToString("0.00")
                            Case 16 : txtEfic.Text = CSng(100).ToString("0.00")
                        End Select
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Saves only when OK was pressed and Mudou is set. Validation runs tab by tab; the first
    ''' failure shows its message, cancels the close and exits. After that, every write goes into
    ''' one transaction on the point AcqPtoClicado.
    ''' </summary>
    Private Sub frmDadIrr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        Try
            If ClicouBotOk And Mudou Then

                ' Cleared before validating, so a rejected save needs another OK click; closing
                ' the form any other way afterwards discards the edits.
                ClicouBotOk = False
                Dim TmpCmd1 As OleDbCommand, TmpConn As OleDbConnection, TmpTrans As OleDbTransaction
                Dim iIceD, jIceD As Integer, Kvep As CellType.NumberCellType, Pe() As Single
                Dim Ev As CellType.NumberCellType
                Dim sKvvep As SheetView

                ' Nome do reservatório de solo
                txtNome.Text = txtNome.Text.Trim
                ' The name is trimmed in place. An empty name is rejected, and a name longer than
                ' 100 characters is cut to 100 without a message.
                If txtNome.Text.Length = 0 Then
                    AcqMostraMensagem(TxtIdioma(25), tabIrr, 0, _
                                      txtNome, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                ElseIf txtNome.Text.Length > 100 Then
                    txtNome.Text = txtNome.Text.Substring(0, 100)
                End If

                ' Área irrigada
                If Not IsNumeric(txtArea.Text.Trim) Then
                    AcqMostraMensagem(TxtIdioma(26), tabIrr, 0, _
                                      txtArea, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                ElseIf CSng(txtArea.Text) < 0 Then
                    AcqMostraMensagem(TxtIdioma(27), tabIrr, 0, _
                                      txtArea, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                End If

                ' Coeficientes de cultivo - Kc
                Kvep = AcqCellNum06
                With sprKc.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            If Not .Cells(iIceD, jIceD).Locked Then
                                If Not IsNumeric(.Cells(iIceD, jIceD).Text) Or _
                                   Not Kvep.IsValid(.Cells(iIceD, jIceD).Value) Then
                                    AcqMostraMensagem(TxtIdioma(28), tabIrr, 0, _
                                                      sprKc, 0, iIceD, jIceD)
                                    e.Cancel = True : Exit Sub
                                End If
                            End If
                        Next
                    Next
                End With

                ' Solos - Volume inicial, Capacidade de campo, Ponto de murcha permanente, Da
                If Not IsNumeric(txtVolIni.Text.Trim) Or _
                   Not IsNumeric(txtCC.Text.Trim) Or _
                   Not IsNumeric(txtPMP.Text.Trim) Or _
                   Not IsNumeric(txtDa.Text.Trim) Then
                    AcqMostraMensagem(TxtIdioma(29), tabIrr, 1, _
                                      txtVolIni, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                ElseIf CSng(txtPMP.Text) < 0 Then
                    AcqMostraMensagem(TxtIdioma(30), tabIrr, 1, _
                                      txtPMP, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                ElseIf CSng(txtVolIni.Text) < CSng(txtPMP.Text) Then
                    AcqMostraMensagem(TxtIdioma(31), tabIrr, 1, _
                                      txtVolIni, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                ElseIf CSng(txtCC.Text) < CSng(txtVolIni.Text) Then
                    AcqMostraMensagem(TxtIdioma(32), tabIrr, 1, _
                                      txtCC, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                ElseIf CSng(txtDa.Text) < 0 Then
                    AcqMostraMensagem(TxtIdioma(33), tabIrr, 1, _
                                      txtDa, -1, 0, 0)
                    e.Cancel = True : Exit Sub
                End If

                ' Prioridades
                Dim CellInt As CellType.NumberCellType = AcqCellNum02
                With sprPrior.Sheets(0)
                    For jIceD = 0 To .ColumnCount - 1
                        If Not IsNumeric(.Cells(0, jIceD).Text) Or _
                           Not CellInt.IsValid(.Cells(0, jIceD).Value) Then
                            AcqMostraMensagem(TxtIdioma(34), tabIrr, 1, _
                                              sprPrior, 0, 0, jIceD)
                            e.Cancel = True : Exit Sub
                        End If
                    Next
                End With

                ' Volumes meta
                Dim Vmeta As CellType.NumberCellType = AcqCellNum06
                With sprVmeta.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            If Not .Cells(iIceD, jIceD).Locked Then
                                If Not IsNumeric(.Cells(iIceD, jIceD).Text) Or _
                                   Not Vmeta.IsValid(.Cells(iIceD, jIceD).Value) Then
                                    AcqMostraMensagem(TxtIdioma(35), tabIrr, 1, _
                                                      sprVmeta, 0, iIceD, jIceD)
                                    e.Cancel = True : Exit Sub
                                End If
                            End If
                        Next
                    Next
                End With

                ' Evapotranspiração e precipitação
                Ev = AcqCellNum06
                With sprETo.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            If Not .Cells(iIceD, jIceD).Locked Then
                                If Not IsNumeric(.Cells(iIceD, jIceD).Text) Or _
                                   Not Ev.IsValid(.Cells(iIceD, jIceD).Value) Then
                                    AcqMostraMensagem(TxtIdioma(36), tabIrr, 2, _
                                                      sprETo, 0, iIceD, jIceD)
                                    e.Cancel = True : Exit Sub
                                End If
                            End If
                        Next
                    Next
                End With
                Ev = AcqCellNum06
                With sprPP.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            If Not .Cells(iIceD, jIceD).Locked Then
                                If Not IsNumeric(.Cells(iIceD, jIceD).Text) Or _
                                   Not Ev.IsValid(.Cells(iIceD, jIceD).Value) Then
                                    AcqMostraMensagem(TxtIdioma(37), tabIrr, 2, _
                                                      sprPP, 0, iIceD, jIceD)
                                    e.Cancel = True : Exit Sub
                                End If
                            End If
                        Next
                    Next
                End With

                ' Atribui à memória
                Ai = CSng(txtArea.Text) / 100
                Zr = CSng(txtZr.Text)
                GrupoP = CSng(txtGrupoP.Text)
                Rcap = CSng(txtCC.Text)
                Rmin = CSng(txtPMP.Text)
                DS = CSng(txtDa.Text)

                ' Teor da água limite para irrigação
                If cboSolo.Items.IndexOf(cboSolo.Text) = 0 Then
                    CCvol = (Rcap / 100) * Ai * (Zr / 100)
                    PMPvol = (Rmin / 100) * Ai * (Zr / 100)
                Else
                    CCvol = (Rcap / 100) * Ai * (Zr / 100) * DS
                    PMPvol = (Rmin / 100) * Ai * (Zr / 100) * DS
                End If

                ' Monta os vetores
                Select Case AcqTkG.AcqIntervalo
                    Case 0 : QualDur = 12
                    Case 1, 2 : QualDur = AcqTkG.AcqDuracao
                End Select
                ' ReDim discards earlier contents, so a slot without an unlocked cell stays 0.
                ReDim ETo(QualDur) : ReDim Kc(QualDur)
                With sprKc.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            ' Grid column j fills slot j+1, and only the column picks the slot. A
                            ' grid wider than QualDur columns overruns the array and ends in the
                            ' Catch.
                            If Not .Cells(iIceD, jIceD).Locked Then Kc(jIceD + 1) = CSng(.Cells(iIceD, jIceD).Text)
                        Next
                    Next
                End With
                With sprETo.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            If Not .Cells(iIceD, jIceD).Locked Then ETo(jIceD + 1) = CSng(.Cells(iIceD, jIceD).Text)
                        Next
                    Next
                End With

                ' Adiciona a precipitação efetiva no cálculo
                ReDim ETp(QualDur)
                For iIceD = 1 To QualDur
                    If cboClima.Items.IndexOf(cboClima.Text) = 0 Then
                        ETp(iIceD) = ETo(iIceD) * Kc(iIceD)
                    Else
                        ETp(iIceD) = ETo(iIceD)
                    End If
                Next iIceD

                ' Abre a conexão com o BD pela primeira vez e com permissão de escrita
                TmpConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                              "Data source=" & AcqDirInst & "AcqBcoTrab.mdb" & _
                                              ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
                TmpConn.Open()
                TmpCmd1 = New OleDbCommand()
                TmpCmd1.Connection = TmpConn
                TmpTrans = TmpConn.BeginTransaction(IsolationLevel.ReadCommitted)
                TmpCmd1.Transaction = TmpTrans

                ' Atualiza a eficiência do sistema de distribuição
                TmpCmd1.CommandText = "UPDATE Tk_Lnk_FEA SET " & _
                                      "Coef = '" & CStr(1 - CSng(txtEfic.Text) / 100) & _
                                      "' WHERE NoFim = " & AcqPtoClicado
                TmpCmd1.ExecuteNonQuery()

                ' Monta e guarda o vetor Pe: AcqInterpolaPe turns the rainfall of sprPP into
                ' effective rainfall in place.
                ReDim Pe(QualDur)
                With sprPP.Sheets(0)
                    For iIceD = 0 To .RowCount - 1
                        For jIceD = 0 To .ColumnCount - 1
                            If Not .Cells(iIceD, jIceD).Locked Then Pe(jIceD + 1) = CSng(.Cells(iIceD, jIceD).Text)
                        Next
                    Next
                End With
                ' The Pe column written in the KVEP rows below takes the values left in Pe after
                ' this call, while the PP column keeps the grid text.
                AcqInterpolaPe(ETp, Pe, QualDur, 0.0#)

                ' Apaga as informações do ponto
                TmpCmd1.CommandText = "DELETE * FROM AcqIrrRslKVEP" & _
                                      " WHERE NumPto = " & AcqPtoClicado
                TmpCmd1.ExecuteNonQuery()

                ' Grava a planilha KVEP por ponto
                TmpCmd1.CommandText = "INSERT INTO AcqIrrRslKVEP " & _
                                      "(NumPto, NumValor, Kc, Vmeta, Evapt, PP, Pe, Asub) " & _
                                      "VALUES (@A, @B, @C, @D, @E, @F, @G, @H)"
                sKvvep = sprKc.Sheets(0)
                For iIceD = 0 To sKvvep.RowCount - 1
                    For jIceD = 0 To sKvvep.ColumnCount - 1
                        If Not sKvvep.Cells(iIceD, jIceD).Locked Then
                            TmpCmd1.Parameters.Clear()
                            TmpCmd1.Parameters.AddWithValue("@A", AcqPtoClicado)
                            TmpCmd1.Parameters.AddWithValue("@B", jIceD + 1)
                            TmpCmd1.Parameters.AddWithValue("@C", sKvvep.Cells(iIceD, jIceD).Text)
                            TmpCmd1.Parameters.AddWithValue("@D", sprVmeta.Sheets(0).Cells(iIceD, jIceD).Text)
                            TmpCmd1.Parameters.AddWithValue("@E", sprETo.Sheets(0).Cells(iIceD, jIceD).Text)
                            TmpCmd1.Parameters.AddWithValue("@F", sprPP.Sheets(0).Cells(iIceD, jIceD).Text)
                            TmpCmd1.Parameters.AddWithValue("@G", Pe(jIceD + 1))
                            TmpCmd1.Parameters.AddWithValue("@H", 0)
                            TmpCmd1.ExecuteNonQuery()
                        End If
                    Next
                Next
                sKvvep = Nothing

                ' Apaga as informações do ponto
                TmpCmd1.CommandText = "DELETE * FROM AcqIrrRslPrior" & _
                                      " WHERE NumPto = " & AcqPtoClicado
                TmpCmd1.ExecuteNonQuery()

                ' Grava as prioridades
                TmpCmd1.CommandText = "INSERT INTO AcqIrrRslPrior " & _
                                      "(NumPto, EstHidr, Valor) " & _
                                      "VALUES (@A, @B, @C)"
                With sprPrior.Sheets(0)
                    For jIceD = 0 To .ColumnCount - 1
                        TmpCmd1.Parameters.Clear()
                        TmpCmd1.Parameters.AddWithValue("@A", AcqPtoClicado)
                        TmpCmd1.Parameters.AddWithValue("@B", jIceD + 1)
                        TmpCmd1.Parameters.AddWithValue("@C", .Cells(0, jIceD).Text)
                        TmpCmd1.ExecuteNonQuery()
                    Next
                End With

                ' Calcula a tabela C,A,V
                AcqCalculaTabCAV()

                ' Apaga as informações do ponto
                TmpCmd1.CommandText = "DELETE * FROM AcqIrrRslCAV" & _
                                      " WHERE NumPto = " & AcqPtoClicado
                TmpCmd1.ExecuteNonQuery()

                ' Grava a tabela C,A,V
                TmpCmd1.CommandText = "INSERT INTO AcqIrrRslCAV " & _
                                      "(NumPto, Cota, Area, Volume) " & _
                                      "VALUES (@A, @B, @C, @D)"
                ' Writes the five TabCAV rows as Cota = row number, Area = Ks*Ai and Volume =
                ' A*Ai*0.001.
                For jIceD = 1 To NPtosCAV
                    TmpCmd1.Parameters.Clear()
                    TmpCmd1.Parameters.AddWithValue("@A", AcqPtoClicado)
                    TmpCmd1.Parameters.AddWithValue("@B", TabCAV(jIceD, 3))
                    TmpCmd1.Parameters.AddWithValue("@C", TabCAV(jIceD, 1))
                    TmpCmd1.Parameters.AddWithValue("@D", TabCAV(jIceD, 2))
                    TmpCmd1.ExecuteNonQuery()
                Next jIceD

                ' Limpa a memória e fecha
                TmpTrans.Commit()
                TmpCmd1.Dispose() : TmpConn.Close()

                ' Apaga os resultados da simulação no BD
                AcqApagaResultadosBco()
                AcqMudouRede = True

            End If

        Catch ex As Exception
            ' Any failure shows the error, prefixed with TxtIdioma(0), and cancels the close, so
            ' the form stays open with the user's entries.
            MessageBox.Show(TxtIdioma(0) & " frmDadIrr_FormClosing." & Environment.NewLine & _
                            ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: captions, combo lists, the point's saved fields, then the grids, and
    ''' finally Carregou. Every assignment made along the way happens while change events are still
    ''' ignored.
    ''' </summary>
    Private Sub frmDadIrr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Called before the Try so that TxtIdioma already holds text for the combo items and for
        ' the error message in the Catch.
        AcqMontaIdioma(True)

        Try

            ' Carrega os cboKs
            With cboKs.Items
                .Clear()
                .Add(TxtIdioma(2)) : .Add(TxtIdioma(3)) : .Add(TxtIdioma(4))
            End With

            ' Carrega o cboSolo
            With cboSolo.Items
                .Clear()
                .Add(TxtIdioma(5)) : .Add(TxtIdioma(6))
            End With

            ' Carrega o cboClima
            With cboClima.Items
                .Clear()
                .Add(TxtIdioma(7)) : .Add(TxtIdioma(8))
            End With

            ' Carrega os sistemas de irrigação e as eficiências
            With cboSisIrr.Items
                .Clear()
                .Add(TxtIdioma(9)) : .Add(TxtIdioma(10)) : .Add(TxtIdioma(11)) : .Add(TxtIdioma(12))
                .Add(TxtIdioma(13)) : .Add(TxtIdioma(14)) : .Add(TxtIdioma(15)) : .Add(TxtIdioma(16))
                .Add(TxtIdioma(17)) : .Add(TxtIdioma(18)) : .Add(TxtIdioma(19)) : .Add(TxtIdioma(20))
                .Add(TxtIdioma(21)) : .Add(TxtIdioma(22)) : .Add(TxtIdioma(23)) : .Add(TxtIdioma(24))
                .Add(TxtIdioma(38))
            End With

            ' Abre a conexão pela primeira com o BD com permissão de leitura
            Dim TmpConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                               "Data source=" & AcqDirInst & "AcqBcoTrab.mdb" & _
                                               ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            TmpConn.Open()
            Dim TmpCmd1 As OleDbCommand, TmpDt1 As OleDbDataReader
            Dim I As Integer, TmpCultura As String

            ' Preenche o combo de cultura
            cboCultura.Items.Clear()
            TmpCmd1 = New OleDbCommand("SELECT DISTINCT Cultura " & _
                                       "FROM AcqIrrTabCul " & _
                                       "ORDER BY Cultura", TmpConn)
            TmpDt1 = TmpCmd1.ExecuteReader()
            With TmpDt1
                Do While .Read
                    cboCultura.Items.Add(.GetString(.GetOrdinal("Cultura")))
                Loop
                .Close()
            End With
            TmpDt1 = Nothing

            ' Lê as informações do ponto
            TmpCmd1 = New OleDbCommand("SELECT Nome, Ai, Cultura, Zr, GrupoP, Fstart, TipoKs, VolPeso, " & _
                                       "Rcap, Rmin, DS, EvaptPotencial, SisIrr " & _
                                       "FROM Tk_Rsl_FEA " & _
                                       "WHERE NumPonto = " & AcqPtoClicado, TmpConn)
            TmpDt1 = TmpCmd1.ExecuteReader()
            With TmpDt1
                If .Read Then
                    ' Informações gerais
                    txtNome.Text = .GetString(.GetOrdinal("Nome"))
                    ' Appends the point name to the title, which is why later calls to
                    ' AcqMontaIdioma pass False.
                    Text = Text & " " & txtNome.Text
                    txtArea.Text = .GetFloat(.GetOrdinal("Ai")).ToString("0.000")
                    ' Reservatório de Solo
                    cboCultura.Text = CStr(cboCultura.Items(CInt(.GetValue(.GetOrdinal("Cultura")))))
                    txtZr.Text = .GetFloat(.GetOrdinal("Zr")).ToString("0.00")
                    txtGrupoP.Text = .GetFloat(.GetOrdinal("GrupoP")).ToString("0")
                    txtVolIni.Text = .GetFloat(.GetOrdinal("Fstart")).ToString("0.00")
                    cboKs.Text = CStr(cboKs.Items(CInt(.GetValue(.GetOrdinal("TipoKs")))))
                    cboSolo.Text = CStr(cboSolo.Items(CInt(.GetValue(.GetOrdinal("VolPeso")))))
                    If cboSolo.Items.IndexOf(cboSolo.Text) = 0 Then
                        lblDa.Visible = True
                        txtDa.Visible = True
                    Else
                        lblDa.Visible = True
                        txtDa.Visible = True
                    End If
                    txtCC.Text = .GetFloat(.GetOrdinal("Rcap")).ToString("0.00")
                    txtPMP.Text = .GetFloat(.GetOrdinal("Rmin")).ToString("0.00")
                    ' txtDa is filled whatever the cboSolo choice, since both cboSolo items leave
                    ' it visible.
                    txtDa.Text = .GetFloat(.GetOrdinal("DS")).ToString("0.00")
                    ' Clima
                    cboClima.Text = CStr(cboClima.Items(CInt(.GetValue(.GetOrdinal("EvaptPotencial")))))
                    ' Sistema de irrigação
                    cboSisIrr.Text = CStr(cboSisIrr.Items.Item(CInt(.GetValue(.GetOrdinal("SisIrr")))))
                    ' The efficiency shown comes from the default table for the system, not from a
                    ' saved value; a save writes it only as Coef in Tk_Lnk_FEA.
                    With cboSisIrr
                        Select Case .Items.IndexOf(.Text)
                            Case 0 : txtEfic.Text = CSng(45).ToString("0.00")
                            Case 1, 14 : txtEfic.Text = CSng(65).ToString("0.00")
                            Case 2 : txtEfic.Text = CSng(40).ToString("0.00")
                            Case 3 : txtEfic.Text = CSng(60).ToString("0.00")
                            Case 4, 6 : txtEfic.Text = CSng(50).ToString("0.00")
                            Case 5, 7, 8 : txtEfic.Text = CSng(75).ToString("0.00")
                            Case 9, 12 : txtEfic.Text = CSng(85).ToString("0.00")
                            Case 10, 15 : txtEfic.Text = CSng(80).ToString("0.00")
                            Case 11 : txtEfic.Text = CSng(90).ToString("0.00")
                            Case 13 : txtEfic.Text = CSng(95).ToString("0.00")
                            Case 16 : txtEfic.Text = CSng(100).ToString("0.00")
                        End Select
                    End With
                End If
                .Close()
            End With
            TmpDt1 = Nothing : TmpCmd1.Dispose() : TmpConn.Close()

            ' Preenche o vmeta, kc, EvpPt, PP, Prioridades e CAV
            AcqMontaPlanKcRef()
            AcqMontaPlanKVEP(sprKc.Sheets(0), "Kc")
            AcqMontaPlanKVEP(sprVmeta.Sheets(0), "Vmeta")
            AcqMontaPlanKVEP(sprETo.Sheets(0), "Evapt")
            AcqMontaPlanKVEP(sprPP.Sheets(0), "PP")
            AcqMontaPlanPrior(sprPrior.Sheets(0), 2)

            ' Termina
            Carregou = True
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDadIrr_Load." & Environment.NewLine & _
                            ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Any cell change after loading counts as an edit.
    ''' </summary>
    Private Sub Spr_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) _
        Handles sprETo.Change, sprKc.Change, sprPP.Change, sprPrior.Change, sprVmeta.Change
        If Carregou Then Mudou = True
    End Sub

    ''' <summary>
    ''' When AcqCopiaPlan returns True for the key on the active sheet, the data counts as changed.
    ''' There is no Carregou check, since key events arrive only after the form is shown.
    ''' </summary>
    Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles sprETo.KeyDown, sprKc.KeyDown, sprPP.KeyDown, sprPrior.KeyDown, sprVmeta.KeyDown
        If AcqCopiaPlan(CType(sender, FpSpread).ActiveSheet, e) Then Mudou = True
    End Sub

    ''' <summary>
    ''' Moves the focus to the first control of the selected page; before loading has finished,
    ''' nothing happens.
    ''' </summary>
    Private Sub tabIrr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabIrr.Click
        If Carregou Then
            Select Case tabIrr.SelectedTab.Name
                Case TabPage1.Name
                    txtNome.Focus()
                Case TabPage2.Name
                    txtVolIni.Focus()
                Case TabPage3.Name
                    cboClima.Focus()
                Case TabPage4.Name
                    cboSisIrr.Focus()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Selects all the text on focus, so typing replaces the whole value.
    ''' </summary>
    Private Sub Txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtArea.GotFocus, txtNome.GotFocus, txtVolIni.GotFocus, _
                txtCC.GotFocus, txtPMP.GotFocus, txtDa.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' AcqObjKeyPress gets mode 2 for the name and mode 1 for the numeric boxes; a True result sets
    ''' e.Handled and drops the character. txtZr, txtGrupoP and txtEfic are not wired to this
    ''' handler.
    ''' </summary>
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtArea.KeyPress, txtNome.KeyPress, txtVolIni.KeyPress, _
                txtCC.KeyPress, txtPMP.KeyPress, txtDa.KeyPress
        Select Case CType(sender, TextBox).Name
            Case txtNome.Name
                e.Handled = AcqObjKeyPress(e.KeyChar, 2)
            Case txtArea.Name, txtVolIni.Name, txtCC.Name, txtPMP.Name, txtDa.Name
                e.Handled = AcqObjKeyPress(e.KeyChar, 1)
        End Select
    End Sub

    ''' <summary>
    ''' Typing in any of the six boxes marks the data as changed; the values Load assigns are
    ''' ignored because Carregou is still False.
    ''' </summary>
    Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtArea.TextChanged, txtNome.TextChanged, txtVolIni.TextChanged, _
                txtCC.TextChanged, txtPMP.TextChanged, txtDa.TextChanged
        If Carregou Then Mudou = True
    End Sub

#End Region

End Class
