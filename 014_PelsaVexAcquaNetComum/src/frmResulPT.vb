' Shows one chosen kind of simulation result in a window that can switch between a spreadsheet, a
' line chart and a box plot chart. All three sit on the same rectangle, so visibility decides
' which one is seen. Load sets the captions in the selected language, picks the title and the
' scroll bar caption from the result kind in AcqResultadoPT, fills the sheets through module
' routines, and leaves the spreadsheet showing. For guarantee and probability kinds, a hidden
' sheet sprProb holds the data that AcqCalcResulPTprob reads again each time the scroll bar moves.
' The box plot is built only the first time it is asked for, and then reused.
Option Strict Off
Option Explicit On

Public Class frmResulPT
    '****************************************************************************************
    'Declaração de variáveis
    '****************************************************************************************
    Private Carregou As Boolean
    ''' <summary>
    ''' Reset to False in Load and set True once the box plot sheet and chart are built, so later
    ''' clicks on the box plot button only switch visibility.
    ''' </summary>
    Private ExisteBplot As Boolean
    ''' <summary>
    ''' Together with ValMinGraf, these fields are passed to the sheet building routines in Load and
    ''' to every later AcqCalcResulPTprob or AcqCalcResulPTfal call, so every call works on the same
    ''' pair of fields.
    ''' </summary>
    Private ValMaxGraf As Single
    Private ValMinGraf As Single
    ''' <summary>
    ''' Caption table filled by AcqMontaIdioma. Index 0 is the error prefix, 1 to 3 are scroll bar
    ''' captions, and 4 to 37 are window titles. Load picks a title by AcqResultadoPT + 4.
    ''' </summary>
    Private TxtIdioma() As String

    '****************************************************************************************
    'Nome: AcertaPosGarProbValue
    'Chamada: pelo programa
    '****************************************************************************************
    'Finalidade: Acerta a posição de exibição dos valores de garantia (probabilidade)
    '****************************************************************************************
    Private Sub AcertaPosGarProbValue()
        ' Places the value label flush against the right edge of the caption label. Load calls
        ' this after setting the caption text, because that text differs by result kind and
        ' language.
        lblGarProb.Left = lbltxtGarProb.Left + lbltxtGarProb.Width
    End Sub
    '****************************************************************************************
    'Nome: AcqMontaIdioma
    'Chamada: publica
    '****************************************************************************************
    'Finalidade: Montagem do idioma correto
    '****************************************************************************************
    Private Sub AcqMontaIdioma()
        ' Bounds 0 to 37 give 38 entries. The array is reallocated on every call, so with an
        ' unknown language (Case Else) every entry stays Nothing and the buttons keep their
        ' designer captions.
        ReDim TxtIdioma(37)
        ' AcqQualIdioma picks one of three branches, Portuguese, English or Spanish, each filling
        ' the same indices with the same meaning.
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt
                'Títulos dos botões
                Me.botBplot.Text = "Box Plot"
                Me.botGraf.Text = "Gráfico"
                Me.botPlan.Text = "Planilha"
                Me.botSair.Text = "Sair"
                'Títulos auxiliares
                TxtIdioma(0) = "Erro na rotina"
                ' Entries 1 to 3 are used twice: Load shows them, followed by a colon, as the
                ' scroll bar caption, and the titles below quote them.
                TxtIdioma(1) = "Garantia (%)"
                TxtIdioma(2) = "Volume (%)"
                TxtIdioma(3) = "Probabilidade (%)"
                ' Load reads entry k + 4 as the title and entry k + 1 as the caption for result
                ' value k. For example, if AcqResGarVfim is 0, it gets title 4 and caption 1,
                ' which is the guarantee quoted in this title.
                TxtIdioma(4) = "Reservatórios - Volume final (Mm³) em função da """ & _
                               TxtIdioma(1) & """"
                TxtIdioma(5) = "Reservatórios - Probabilidade (%) do volume final ser maior ou igual ao """ & _
                               TxtIdioma(2) & """"
                TxtIdioma(6) = "Reservatórios - Volume inicial (Mm³)"
                TxtIdioma(7) = "Reservatórios - Volume final (Mm³)"
                TxtIdioma(8) = "Reservatórios - Volume meta (Mm³)"
                TxtIdioma(9) = "Reservatórios - Volume vertido (Mm³)"
                TxtIdioma(10) = "Reservatórios - Vazão natural (m³/s)"
                TxtIdioma(11) = "Reservatórios - Vazão afluente (m³/s)"
                TxtIdioma(12) = "Reservatórios - Vazão efluente (m³/s)"
                TxtIdioma(13) = "Reservatórios - Evaporação (Mm³)"
                TxtIdioma(14) = "Reservatórios - Transferência de (m³/s)"
                TxtIdioma(15) = "Demandas - Probabilidade (%) de falhas no mês"
                TxtIdioma(16) = "Demandas - Probabilidade (%) de falhas consecutivas (2 ou mais meses)"
                TxtIdioma(17) = "Demandas - Déficit (m³/s) em função da """ & _
                                TxtIdioma(3) & """"
                TxtIdioma(18) = "Demandas - Vazão mensal fornecida (m³/s) em função da """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(19) = "Demandas - Vazão média anual fornecida (m³/s) em função da """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(20) = "Demandas - Demanda necessária (m³/s)"
                TxtIdioma(21) = "Demandas - Déficit na demanda (m³/s)"
                TxtIdioma(22) = "Demandas - Vazão natural (m³/s)"
                TxtIdioma(23) = "Demandas - Vazão afluente (m³/s)"
                TxtIdioma(24) = "Demandas - Vazão efluente (m³/s)"
                TxtIdioma(25) = "Demandas - Vazão fornecida (m³/s)"
                TxtIdioma(26) = "Demandas - Transferência de (m³/s)"
                TxtIdioma(27) = "Demandas - Transferência para (m³/s)"
                TxtIdioma(28) = "Nós de passagem - Vazão natural (m³/s)"
                TxtIdioma(29) = "Nós de passagem - Vazão afluente (m³/s)"
                TxtIdioma(30) = "Nós de passagem - Vazão efluente (m³/s)"
                TxtIdioma(31) = "Nós de passagem - Transferência de (m³/s)"
                TxtIdioma(32) = "Nós de passagem - Lançamento (m³/s)"
                TxtIdioma(33) = "Links - Vazões ótimas (m³/s) em função da """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(34) = "Links - Vazão mínima (m³/s)"
                TxtIdioma(35) = "Links - Vazão máxima (m³/s)"
                TxtIdioma(36) = "Links - Vazão ótima (m³/s)"
                TxtIdioma(37) = "Links - Perda no link (m³/s)"
                'Títulos das janelas
                Me.Text = "Resultados"
            Case AcqIdioma.AcqEng
                'Títulos dos botões
                Me.botBplot.Text = "Box Plot"
                Me.botGraf.Text = "Chart"
                Me.botPlan.Text = "Spreadsheet"
                Me.botSair.Text = "Exit"
                'Títulos auxiliares
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "Guarantee (%)"
                TxtIdioma(2) = "Storage (%)"
                TxtIdioma(3) = "Probability (%)"
                ' Entries 1 to 3 are copied into the titles below, so they are assigned first.
                TxtIdioma(4) = "Reservoirs - Final storage (Mm³) as a function of the """ & _
                               TxtIdioma(1) & """"
                TxtIdioma(5) = "Reservoirs - Probability (%) of the final storage being greater than or equal to the """ & _
                               TxtIdioma(2) & """"
                TxtIdioma(6) = "Reservoirs - Initial storage (Mm³)"
                TxtIdioma(7) = "Reservoirs - Final storage (Mm³)"
                TxtIdioma(8) = "Reservoirs - Goal storage (Mm³)"
                TxtIdioma(9) = "Reservoirs - Shed storage (Mm³)"
                TxtIdioma(10) = "Reservoirs - Natural flow (m³/s)"
                TxtIdioma(11) = "Reservoirs - Affluent flow (m³/s)"
                TxtIdioma(12) = "Reservoirs - Effluent flow (m³/s)"
                TxtIdioma(13) = "Reservoirs - Evaporation (Mm³)"
                TxtIdioma(14) = "Reservoirs - Transference of (m³/s)"
                TxtIdioma(15) = "Demands - Fail probability (%) in the month"
                TxtIdioma(16) = "Demands - Consecutive fails probability (%) (2 or more months)"
                TxtIdioma(17) = "Demands - Deficit (m³/s) as a function of the """ & _
                                TxtIdioma(3) & """"
                TxtIdioma(18) = "Demands - Monthly supplied flow (m³/s) as a function of the """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(19) = "Demands - Annual mean supplied flow (m³/s) as a function of the """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(20) = "Demands - Necessary Demand (m³/s)"
                TxtIdioma(21) = "Demands - Deficit on the demand (m³/s)"
                TxtIdioma(22) = "Demands - Natural flow (m³/s)"
                TxtIdioma(23) = "Demands - Affluent flow (m³/s)"
                TxtIdioma(24) = "Demands - Effluent flow (m³/s)"
                TxtIdioma(25) = "Demands - Supplied flow (m³/s)"
                TxtIdioma(26) = "Demands - Transference from (m³/s)"
                TxtIdioma(27) = "Demands - Transference to (m³/s)"
                TxtIdioma(28) = "Passages - Natural flow (m³/s)"
                TxtIdioma(29) = "Passages - Affluent flow (m³/s)"
                TxtIdioma(30) = "Passages - Effluent flow (m³/s)"
                TxtIdioma(31) = "Passages - Transference from (m³/s)"
                TxtIdioma(32) = "Passages - Release (m³/s)"
                TxtIdioma(33) = "Links - Optimum flows (m³/s) as a function of the """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(34) = "Links - Minimum Flow (m³/s)"
                TxtIdioma(35) = "Links - Maximum Flow (m³/s)"
                TxtIdioma(36) = "Links - Optimum Flow (m³/s)"
                TxtIdioma(37) = "Links - Loss in the link (m³/s)"
                'Títulos das janelas
                Me.Text = "Results"
            Case AcqIdioma.AcqEsp
                'Títulos dos botões
                Me.botBplot.Text = "Box Plot"
                Me.botGraf.Text = "Gráfico"
                Me.botPlan.Text = "Planilla"
                Me.botSair.Text = "Salir"
                'Títulos auxiliares
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Garantía (%)"
                TxtIdioma(2) = "Volumen final (%)"
                TxtIdioma(3) = "Probabilidad (%)"
                TxtIdioma(4) = "Almacenamientos - Volumen final (Mm³) en función de la """ & _
                               TxtIdioma(1) & """"
                TxtIdioma(5) = "Almacenamientos - Probabilidad (%) del volumen final ser mayor o igual al """ & _
                               TxtIdioma(2) & """"
                TxtIdioma(6) = "Almacenamientos - Volumen inicial (Mm³)"
                TxtIdioma(7) = "Almacenamientos - Volumen final (Mm³)"
                TxtIdioma(8) = "Almacenamientos - Volumen meta (Mm³)"
                TxtIdioma(9) = "Almacenamientos - Volumen vertido (Mm³)"
                TxtIdioma(10) = "Almacenamientos - Caudal natural (m³/s)"
                TxtIdioma(11) = "Almacenamientos - Caudal afluente (m³/s)"
                TxtIdioma(12) = "Almacenamientos - Caudal efluente (m³/s)"
                TxtIdioma(13) = "Almacenamientos - Evaporación (Mm³)"
                TxtIdioma(14) = "Almacenamientos - Transferencia de (m³/s)"
                TxtIdioma(15) = "Demandas - Probabilidad (%) de fallas en el mes"
                TxtIdioma(16) = "Demandas - Probabilidad (%) de fallas consecutivas (2 o mas meses)"
                TxtIdioma(17) = "Demandas - Déficit (m³/s) en función de la """ & _
                                TxtIdioma(3) & """"
                TxtIdioma(18) = "Demandas - Caudal mensual suministrado (m³/s) en función de la """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(19) = "Demandas - Caudal medio anual suministrado (m³/s) en función de la """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(20) = "Demandas - Demanda necesaria (m³/s)"
                TxtIdioma(21) = "Demandas - Déficit en la demanda (m³/s)"
                TxtIdioma(22) = "Demandas - Caudal natural (m³/s)"
                TxtIdioma(23) = "Demandas - Caudal afluente (m³/s)"
                TxtIdioma(24) = "Demandas - Caudal efluente (m³/s)"
                TxtIdioma(25) = "Demandas - Caudal suministrado (m³/s)"
                TxtIdioma(26) = "Demandas - Transferencia de (m³/s)"
                TxtIdioma(27) = "Demandas - Transferencia para (m³/s)"
                TxtIdioma(28) = "Passagem - Caudal natural (m³/s)"
                TxtIdioma(29) = "Passagem - Caudal afluente (m³/s)"
                TxtIdioma(30) = "Passagem - Caudal efluente (m³/s)"
                TxtIdioma(31) = "Passagem - Transferencia de (m³/s)"
                TxtIdioma(32) = "Passagem - Descarga (m³/s)"
                TxtIdioma(33) = "Vínculo - Caudales óptimos (m³/s) en función de la """ & _
                                TxtIdioma(1) & """"
                TxtIdioma(34) = "Vínculo - Caudal mínimo (m³/s)"
                TxtIdioma(35) = "Vínculo - Caudal máximo (m³/s)"
                TxtIdioma(36) = "Vínculo - Caudal óptimo (m³/s)"
                TxtIdioma(37) = "Vínculo - Pérdida en el vínculo (m³/s)"
                'Títulos das janelas
                Me.Text = "Resultados"
            ' An unknown language leaves the table empty, so Load later builds titles and the
            ' error text from unset entries.
            Case Else : Exit Sub
        End Select
    End Sub
    '****************************************************************************************
    'Evento: botBplot.Click
    '****************************************************************************************
    'Finalidade: Exibe o Box Plot os dados do planilha
    '****************************************************************************************
    Private Sub botBplot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botBplot.Click
        ' The box plot is built once per form instance. sprBplot is filled from sprResul first,
        ' and the chart then reads sprBplot, so the two calls must stay in this order.
        If Not (ExisteBplot) Then
            ' Both calls get the same two numbers: AcqDuracao - AcqHorizonte + 1 and AcqHorizonte
            ' * 12. For example, AcqDuracao 10 and AcqHorizonte 2 give 9 and 24.
            Call AcqMontaPlanResulBoxPlot(Me.sprBplot.Sheets(0), Me.sprResul.Sheets(0), AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1, AcqTkG.AcqHorizonte * 12)
            Call AcqMontaBoxPlotResul(Me.tchBplot, Me.sprBplot.Sheets(0), AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1, AcqTkG.AcqHorizonte * 12)
            ExisteBplot = True
        End If
        With Me
            ' The spreadsheet button comes back, and the box plot button is disabled because its
            ' view is now the current one.
            .botPlan.Enabled = True
            .botBplot.Enabled = False
            .tchBplot.Visible = True
            ' Pending window messages are processed so the chart is drawn before the other views
            ' are hidden.
            Application.DoEvents()
            .tchResul.Visible = False
            .sprResul.Visible = False
            'Define o incremento dos eixos para 10% do intervalo
            With Me.tchBplot
                ' Left axis step is a tenth of its range. An axis from 0 to 500 gets steps of 50;
                ' an axis whose maximum equals its minimum gets a step of 0.
                .Axes.Left.Increment = (.Axes.Left.Maximum - .Axes.Left.Minimum) / 10
                .Refresh()
            End With
            .tchBplot.Focus()
        End With
    End Sub
    '****************************************************************************************
    'Evento: botGraf.Click
    '****************************************************************************************
    'Finalidade: Exibe o gráfico dos dados da planilha
    '****************************************************************************************
    Private Sub botGraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botGraf.Click
        With Me
            ' botBplot is left as it is. The chart button is only enabled, in botPlan_Click, for
            ' kinds that also disable the box plot.
            .botPlan.Enabled = True
            .botGraf.Enabled = False
            .tchResul.Visible = True
            Application.DoEvents()
            .tchBplot.Visible = False
            .sprResul.Visible = False

            With Me.tchResul
                ' Both axes of the result chart get a step of one tenth of their own range, as in
                ' the box plot view.
                .Axes.Left.Increment = (.Axes.Left.Maximum - .Axes.Left.Minimum) / 10
                .Axes.Right.Increment = (.Axes.Right.Maximum - .Axes.Right.Minimum) / 10
                .Refresh()
            End With

            .tchResul.Focus()
        End With
    End Sub
    '****************************************************************************************
    'Evento: botPlan.Click
    '****************************************************************************************
    'Finalidade: Exibe a planilha dos dados calculados
    '****************************************************************************************
    Private Sub botPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botPlan.Click
        ' The spreadsheet becomes the current view, so its own button is disabled. The other two
        ' buttons are set per result kind below.
        Me.botPlan.Enabled = False
        Select Case AcqResultadoPT
            ' Guarantee and probability kinds offer the line chart as the other view and never the
            ' box plot.
            Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqResProbVfim, AcqResulPT.AcqDemProbFmes, AcqResulPT.AcqDemProbFconsec, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqDemGarQfano, AcqResulPT.AcqLnkGarQotm
                Me.botBplot.Enabled = False
                Me.botGraf.Enabled = True
            ' Per-value kinds have no line chart built in Load, so the chart button stays off. The
            ' box plot is offered only under the single-run test below.
            Case AcqResulPT.AcqResVini, AcqResulPT.AcqResVfim, AcqResulPT.AcqResVmeta, AcqResulPT.AcqResVvert, AcqResulPT.AcqResQnat, AcqResulPT.AcqResQafl, AcqResulPT.AcqResQefl, AcqResulPT.AcqResEvap, AcqResulPT.AcqResTrDe, AcqResulPT.AcqDemDem, AcqResulPT.AcqDemDef, AcqResulPT.AcqDemQnat, AcqResulPT.AcqDemQafl, AcqResulPT.AcqDemQefl, AcqResulPT.AcqDemQfornec, AcqResulPT.AcqDemTrDe, AcqResulPT.AcqDemTrPara, AcqResulPT.AcqPasQnat, AcqResulPT.AcqPasQafl, AcqResulPT.AcqPasQefl, AcqResulPT.AcqPasTrDe, AcqResulPT.AcqPasLanc, AcqResulPT.AcqLnkQmin, AcqResulPT.AcqLnkQmax, AcqResulPT.AcqLnkQotm, AcqResulPT.AcqLnkPerd
                Me.botGraf.Enabled = False
                ' AcqResulSist chooses which counter is checked. For example, AcqResulSist False
                ' with AcqTotResulPT 1 enables the box plot, while AcqTotResulPT 3 disables it. A
                ' kind in neither list leaves both buttons unchanged.
                If (AcqResulSist = False And AcqTotResulPT = 1) Or (AcqResulSist = True And AcqTotResulPTsist = 1) Then
                    Me.botBplot.Enabled = True
                Else
                    Me.botBplot.Enabled = False
                End If
        End Select
        ' Only sprResul is made visible. sprProb and sprBplot stay hidden in every view.
        Me.tchResul.Visible = False
        Me.tchBplot.Visible = False
        Me.sprResul.Visible = True
        Me.sprResul.Focus()
    End Sub
    '****************************************************************************************
    'Evento: frmResulPT.Load
    '****************************************************************************************
    'Finalidade: Exibe interface de acordo com o tipo de unidade selecionada
    '****************************************************************************************
    Private Sub frmResulPT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Carrega o idioma selecionado
        Call AcqMontaIdioma()

        Try
            With Me
                ' Reset to 0 while Carregou is still False, so the ValueChanged handler does
                ' nothing here.
                .hscrGarProb.Value = 0
                ' Option Strict Off lets the integer value go into Text through implicit
                ' conversion.
                Me.lblGarProb.Text = Me.hscrGarProb.Value 'ok
                Me.ExisteBplot = False
                Select Case AcqResultadoPT
                    Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqResProbVfim
                        ' These two kinds keep the scroll bar visible. The caption comes from
                        ' entry k + 1, so they get different captions even though they share this
                        ' branch.
                        Me.Text = TxtIdioma(AcqResultadoPT + 4)
                        Me.lbltxtGarProb.Text = TxtIdioma(AcqResultadoPT + 1) & ":" 'ok
                        Me.botBplot.Enabled = False
                    Case AcqResulPT.AcqResVini, AcqResulPT.AcqResVfim, AcqResulPT.AcqResVmeta, AcqResulPT.AcqResVvert, AcqResulPT.AcqResQnat, AcqResulPT.AcqResQafl, AcqResulPT.AcqResQefl, AcqResulPT.AcqResEvap, AcqResulPT.AcqResTrDe, AcqResulPT.AcqDemDem, AcqResulPT.AcqDemDef, AcqResulPT.AcqDemQnat, AcqResulPT.AcqDemQafl, AcqResulPT.AcqDemQefl, AcqResulPT.AcqDemQfornec, AcqResulPT.AcqDemTrDe, AcqResulPT.AcqDemTrPara, AcqResulPT.AcqPasQnat, AcqResulPT.AcqPasQafl, AcqResulPT.AcqPasQefl, AcqResulPT.AcqPasTrDe, AcqResulPT.AcqPasLanc, AcqResulPT.AcqLnkQmin, AcqResulPT.AcqLnkQmax, AcqResulPT.AcqLnkQotm, AcqResulPT.AcqLnkPerd
                        ' Per-value kinds show plain values per period, so the whole guarantee or
                        ' probability control group is hidden.
                        Me.Text = TxtIdioma(AcqResultadoPT + 4)
                        'ok
                        Me.lbltxtGarProb.Visible = False
                        'ok
                        Me.lblGarProb.Visible = False
                        'ok
                        Me.hscrGarProb.Visible = False
                        'ok
                        Me.botGraf.Enabled = False
                        If (AcqResulSist = False And AcqTotResulPT = 1) Or (AcqResulSist = True And AcqTotResulPTsist = 1) Then
                            ' Button Bplot habilitado somente se 1 cenário executado
                            Me.botBplot.Enabled = True
                        Else
                            Me.botBplot.Enabled = False
                        End If
                    ' Failure probabilities are computed once, not per scroll position, so the
                    ' scroll bar group is hidden. The chart button keeps its designer state.
                    Case AcqResulPT.AcqDemProbFmes, AcqResulPT.AcqDemProbFconsec
                        Me.Text = TxtIdioma(AcqResultadoPT + 4)
                        'ok
                        Me.lbltxtGarProb.Visible = False
                        'ok
                        Me.lblGarProb.Visible = False
                        'ok
                        Me.hscrGarProb.Visible = False
                        'ok
                        Me.botBplot.Enabled = False
                    Case AcqResulPT.AcqDemProbDef
                        Me.Text = TxtIdioma(AcqResultadoPT + 4)
                        ' The deficit kind is driven by probability (entry 3), while the three
                        ' kinds below are driven by guarantee (entry 1), whatever their enum
                        ' values are.
                        Me.lbltxtGarProb.Text = TxtIdioma(3) & ":" 'ok
                        Me.botBplot.Enabled = False 'novo
                    Case AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqDemGarQfano, AcqResulPT.AcqLnkGarQotm
                        Me.Text = TxtIdioma(AcqResultadoPT + 4)
                        'ok
                        Me.lbltxtGarProb.Text = TxtIdioma(1) & ":" 'novo
                        Me.botBplot.Enabled = False 'novo
                End Select
                ' Called only after every branch above has set the caption text, so the value
                ' label lines up with the final caption.
                Call AcertaPosGarProbValue()

                Select Case AcqResultadoPT
                    ' Order matters: the hidden sprProb is filled first, together with the chart
                    ' range fields, then sprResul is laid out, then AcqCalcResulPTprob fills
                    ' sprResul and tchResul for the scroll position 0.
                    Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqResProbVfim, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqLnkGarQotm : Call AcqMontaPlanResulPTprob(Me.sprProb.Sheets(0), ValMaxGraf, ValMinGraf) 'novo
                        Call AcqMontaPlanResulPT(Me.sprResul.Sheets(0))
                        Call AcqCalcResulPTprob(Me.hscrGarProb.Value, Me.sprProb.Sheets(0), Me.sprResul.Sheets(0), Me.tchResul, ValMaxGraf, ValMinGraf)
                    Case AcqResulPT.AcqResVini, AcqResulPT.AcqResVfim, AcqResulPT.AcqResVmeta, AcqResulPT.AcqResVvert, AcqResulPT.AcqResQnat, AcqResulPT.AcqResQafl, AcqResulPT.AcqResQefl, AcqResulPT.AcqResEvap, AcqResulPT.AcqResTrDe, AcqResulPT.AcqDemDem, AcqResulPT.AcqDemDef, AcqResulPT.AcqDemQnat, AcqResulPT.AcqDemQafl, AcqResulPT.AcqDemQefl, AcqResulPT.AcqDemQfornec, AcqResulPT.AcqDemTrDe, AcqResulPT.AcqDemTrPara, AcqResulPT.AcqPasQnat, AcqResulPT.AcqPasQafl, AcqResulPT.AcqPasQefl, AcqResulPT.AcqPasTrDe, AcqResulPT.AcqPasLanc, AcqResulPT.AcqLnkQmin, AcqResulPT.AcqLnkQmax, AcqResulPT.AcqLnkQotm, AcqResulPT.AcqLnkPerd
                        ' Only the spreadsheet is filled for per-value kinds. tchResul is never
                        ' built for them, which is why the chart button was disabled above.
                        Call AcqMontaPlanResulPTValores(Me.sprResul.Sheets(0))
                    Case AcqResulPT.AcqDemProbFmes, AcqResulPT.AcqDemProbFconsec
                        Call AcqMontaPlanResulPT(Me.sprResul.Sheets(0))
                        ' Failure results come from one calculation with no scroll value. That is
                        ' why the ValueChanged handler does not list these kinds.
                        Call AcqCalcResulPTfal(Me.sprResul.Sheets(0), Me.tchResul, ValMaxGraf, ValMinGraf)
                    Case AcqResulPT.AcqDemGarQfano
                        ' Annual guarantee uses the annual builder for sprProb. After that it
                        ' follows the same sequence and the same calculation call as the monthly
                        ' kinds.
                        Call AcqMontaPlanResulPTprobAnual(Me.sprProb.Sheets(0), ValMaxGraf, ValMinGraf)
                        Call AcqMontaPlanResulPT(Me.sprResul.Sheets(0))
                        Call AcqCalcResulPTprob(Me.hscrGarProb.Value, Me.sprProb.Sheets(0), Me.sprResul.Sheets(0), Me.tchResul, ValMaxGraf, ValMinGraf)
                End Select
                'Dimensionando a planilha sprResul
                With Me.sprResul
                    ' All five views get the same rectangle at (8, 8), 780 by 528. They overlap
                    ' exactly, and the view handlers switch between them only through Visible.
                    .Height = 528
                    .Location = New System.Drawing.Point(8, 8)
                    .Width = 780
                End With
                'Dimensionando a planilha sprProb
                With Me.sprProb
                    .Height = 528
                    .Location = New System.Drawing.Point(8, 8)
                    .Width = 780
                End With
                'Dimensionando a planilha sprBplot
                With Me.sprBplot
                    .Height = 528
                    .Location = New System.Drawing.Point(8, 8)
                    .Width = 780
                End With
                'Dimensionando o gráfico (Zoom?)
                With Me.tchResul
                    .Height = 528
                    .Location = New System.Drawing.Point(8, 8)
                    .Width = 780
                End With
                'Dimensionando o gráfico (Zoom?)
                With Me.tchBplot
                    .Height = 528
                    .Location = New System.Drawing.Point(8, 8)
                    .Width = 780
                End With

                ' The form always opens on the spreadsheet view, so its button starts disabled, as
                ' botPlan_Click would leave it.
                .botPlan.Enabled = False
                .tchResul.Visible = False
                .tchBplot.Visible = False
                .sprBplot.Visible = False
                ' sprProb is never shown. It only serves as the data source that
                ' AcqCalcResulPTprob reads.
                .sprProb.Visible = False
                .sprResul.Visible = True
                ' finaliza o carregamento do form ResulPT
                Me.Carregou = True
            End With
        Catch EX As Exception
            ' The message starts with TxtIdioma(0) in the current language and names the routine.
            ' The form then closes with Carregou still False.
            MessageBox.Show(TxtIdioma(0) & " frmResulPT_Load." & Environment.NewLine &
                            EX.Message, "PelsaVex-AcquaNet",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub
    '****************************************************************************************
    'Evento: hscrGarProb.ValueChanged
    '****************************************************************************************
    'Finalidade: Montagem da planilha de acordo com o valor de garantia 
    '****************************************************************************************
    Private Sub hscrGarProb_ValueChanged(sender As System.Object, e As System.EventArgs) Handles hscrGarProb.ValueChanged
        ' Changes made before Load finishes are ignored, because the sheets the calculation reads
        ' are not ready yet.
        If Me.Carregou = True Then
            Me.lblGarProb.Text = Me.hscrGarProb.Value
            Select Case AcqResultadoPT
                ' All six guarantee or probability kinds recalculate here, including the annual
                ' one whose sprProb was built by the annual routine. The calculation redraws
                ' sprResul and tchResul for the new value.
                Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqResProbVfim, AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqDemGarQfano, AcqResulPT.AcqLnkGarQotm
                    Call AcqCalcResulPTprob(Me.hscrGarProb.Value, Me.sprProb.Sheets(0), Me.sprResul.Sheets(0), Me.tchResul, ValMaxGraf, ValMinGraf)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both charts. The sender's name tells which chart was double-clicked.
    ''' </summary>
    Private Sub Tch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tchResul.DoubleClick, tchBplot.DoubleClick
        Dim NomeCnt As String
        ' The cast assumes the sender is a TeeChart control, which holds because only the two
        ' charts are wired to this handler.
        NomeCnt = CType(sender, Steema.TeeChart.TChart).Name
        Select Case NomeCnt
            ' ShowEditor opens the TeeChart interactive editor, where the user can change the look
            ' of that chart at run time.
            Case Me.tchResul.Name : Me.tchResul.ShowEditor()
            Case Me.tchBplot.Name : Me.tchBplot.ShowEditor()
        End Select
    End Sub

End Class
