' Dialog that collects the parameters for building the CAR curves. It keeps two reservoir lists:
' every reservoir read from Tk_Res_FEA, and the ones chosen for the Equivalent System. It also
' takes a horizon of 1 to 3 years, a withdrawal node, and the reserve and withdrawal-flow limits.
' Whenever the chosen list or the horizon changes, AcqVerificaMontaPlan rebuilds a spreadsheet of
' summed natural inflows per horizon window, where the user picks a start year and sees its
' reliability. Load restores everything from the shared AcqTkG settings and sets Carregou last. On
' closing with OK, FormClosing validates the inputs in a fixed order, rewrites the CAR_Subsist
' flags, copies the values back to AcqTkG and saves them.
Imports FarPoint.Win.Spread
Imports OleDb
Imports PelsaVex.Uteis
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum

Public Class frmDG

    Dim Carregou As Boolean ' para verificar se o formulário foi carregado
    ''' <summary>
    ''' Read by FormClosing together with DialogResult to decide whether the inputs are validated
    ''' and saved; closing the dialog any other way skips all checks and writes nothing.
    ''' </summary>
    Dim ClicouBotOk As Boolean ' para verificar se o usuário clicou no botão Ok
    ''' <summary>
    ''' Set by the list, combo, key-press and cell handlers; on an accepted OK it makes FormClosing
    ''' call AcqApagaResultadosBco and raise AcqMudouRede.
    ''' </summary>
    Dim Mudou As Boolean ' para saber se alguma coisa foi modificada
    ''' <summary>
    ''' Horizon in years taken from cmbHoriz. It sets how many months each spreadsheet row spans and
    ''' how many rows fit in the simulation period, and it is saved as AcqCAR_Horizonte on OK.
    ''' </summary>
    Dim HorizonteCAR As Integer
    ''' <summary>
    ''' Point number of the chosen withdrawal node, obtained through AcqNomeToNumPonto; 0 means no
    ''' node is chosen and blocks closing with OK.
    ''' </summary>
    Dim NoDem As Integer
    Dim TxtIdioma() As String ' textos no idioma selecionado

    '******************************************************************************
    'ASSOCIADA AO BOTÃO -> CALCULAR AS VAZÕES AFLUENTES AO SISTEMA EQUIVALENTE DA CAR
    '******************************************************************************
    Private Sub AcqCalcVazAfluCAR()

        Dim Nat As Single ' acumulador das vazões naturais
        Dim I, J As Integer
        Dim Com As OleDbCommand
        Dim Rs As OleDbDataReader

        ' ReDim without Preserve clears the array on every call, so the sums below start from zero
        ' on each rebuild. Slots 1 to AcqDuracao*12 hold one month each, and slot 0 stays unused.
        ReDim AcqVazNatCAR(AcqTkG.AcqDuracao * 12)

        Dim Con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

        Con.Open()

        ' Adds the monthly natural inflows of every chosen reservoir month by month, so
        ' AcqVazNatCAR ends up holding the inflow of the Equivalent System. Each reservoir's
        ' series must have at most AcqDuracao*12 rows, because J is used directly as the array
        ' index.
        For I = 0 To lstResSist.Items.Count - 1

            ' The reservoir name is turned into its point number by AcqNomeToNumPonto. ORDER BY
            ' Data makes the J-th row read the J-th month of the period.
            Com = New OleDbCommand("SELECT Valor FROM AcqVazNat WHERE NumPto = " & AcqNomeToNumPonto(lstResSist.Items(I).ToString(), 2) & " ORDER BY Data;", Con)
            Rs = Com.ExecuteReader()

            ' J restarts for each reservoir, so every series is added onto the same month slots.
            J = 0
            While Rs.Read()
                J = J + 1
                AcqVazNatCAR(J) += CSng(Rs.GetValue(Rs.GetOrdinal("Valor")))
            End While

            Rs.Close()
            Rs = Nothing

            Com.Dispose()

        Next I

        Con.Close()

        'faz a lista de vazões no intervalo
        Dim SpreadPlan As SheetView ' apontador para a planilha do Spread que apresenta os resultados
        Dim SortInfo() As SortInfo
        Dim V As Single

        SpreadPlan = spdVaz.Sheets(0)

        ' One row per window of HorizonteCAR years, each starting at the start of a simulation
        ' year. With AcqDuracao = 10 and HorizonteCAR = 2 there are 9 rows; row I-1 covers months
        ' (I-1)*12+1 to (I-1)*12+24, so I = 3 uses months 25 to 48. Months after the last full
        ' window are not shown.
        For I = 1 To AcqTkG.AcqDuracao - HorizonteCAR + 1
            ' Column 0 holds the first year of the window, counted from the year of
            ' AcqDataHoraIni.
            SpreadPlan.Cells(I - 1, 0).Value = AcqTkG.AcqDataHoraIni.Year + I - 1
            ' Column 1 holds the last calendar year the window touches. A 2-year window starting
            ' in January of year Y ends in December of Y+1. A window starting in any other month
            ' runs into Y+2.
            If AcqTkG.AcqDataHoraIni.Month = 1 Then
                SpreadPlan.Cells(I - 1, 1).Value = CInt(SpreadPlan.Cells(I - 1, 0).Value) + HorizonteCAR - 1
            Else
                SpreadPlan.Cells(I - 1, 1).Value = CInt(SpreadPlan.Cells(I - 1, 0).Value) + HorizonteCAR
            End If

            Nat = 0
            ' Columns 4 onward receive the monthly inflows of the window, and Nat accumulates them
            ' for the mean.
            For J = 1 To HorizonteCAR * 12
                SpreadPlan.Cells(I - 1, J + 3).Value = AcqVazNatCAR((I - 1) * 12 + J)
                Nat += AcqVazNatCAR((I - 1) * 12 + J)
            Next J
            ' Column 2 is the mean monthly inflow of the window; for example, a total of 240 over
            ' 24 months gives 10.
            SpreadPlan.Cells(I - 1, 2).Value = Nat / (HorizonteCAR * 12)
        Next I

        'ordena a lista por ordem decrescente de vazão afluente do Sistema Equivalente
        ReDim SortInfo(0)
        ' Sorts the whole sheet by the mean column (index 2), with True as the sort flag. Whole
        ' rows move together, so year, end year, months and mean stay matched.
        SortInfo(0) = New SortInfo(2, True)
        SpreadPlan.SortRange(0, 0, SpreadPlan.RowCount, SpreadPlan.ColumnCount, True, SortInfo)

        'constroi a coluna da garantia de vazão
        For I = 0 To SpreadPlan.RowCount - 1
            ' Column 3 is the reliability of each row, taken from its position after sorting. With
            ' 9 rows, row 0 gets 9/9*100 = 100, row 1 gets 88.89 and the last row gets 11.11.
            SpreadPlan.Cells(I, 3).Value = (SpreadPlan.RowCount - I) / SpreadPlan.RowCount * 100
        Next I

        ' The four start-year labels are hidden first; the branches below show them again when a
        ' row for the start year is found or chosen.
        lblTxtAnoIni.Visible = False
        lblAnoIni.Visible = False
        lblTxtGarantia.Visible = False
        lblGarantia.Visible = False

        ' A saved start year above zero is looked up in column 0. When it is found, its
        ' reliability is shown with two decimals and its row becomes the active cell. If no row
        ' has that year, this loop leaves the labels as set above.
        If AcqTkG.AcqCAR_AnoIni > 0 Then
            For I = 0 To SpreadPlan.RowCount - 1
                If CInt(SpreadPlan.Cells(I, 0).Value) = AcqTkG.AcqCAR_AnoIni Then
                    lblTxtAnoIni.Visible = True
                    lblAnoIni.Text = AcqTkG.AcqCAR_AnoIni.ToString()
                    lblAnoIni.Visible = True
                    lblTxtGarantia.Visible = True
                    V = SpreadPlan.Cells(I, 3).Value
                    lblGarantia.Text = V.ToString("0.00")
                    lblGarantia.Visible = True
                    spdVaz.Focus()
                    spdVaz.ActiveSheet = spdVaz.Sheets(0)
                    SpreadPlan.SetActiveCell(I, 0)
                    Exit For
                End If
            Next I
        Else
            ' With no saved start year, the first row after sorting is taken, and its year is
            ' written straight into AcqTkG.AcqCAR_AnoIni. The shared settings therefore change
            ' here, before OK is pressed.
            lblTxtAnoIni.Visible = True
            AcqTkG.AcqCAR_AnoIni = SpreadPlan.Cells(0, 0).Value
            lblAnoIni.Text = AcqTkG.AcqCAR_AnoIni.ToString()
            lblAnoIni.Visible = True
            lblTxtGarantia.Visible = True
            V = SpreadPlan.Cells(0, 3).Value
            lblGarantia.Text = V.ToString("0.00")
            lblGarantia.Visible = True
            spdVaz.Focus()
            spdVaz.ActiveSheet = spdVaz.Sheets(0)
            SpreadPlan.SetActiveCell(0, 0)
        End If

        SpreadPlan = Nothing

    End Sub
    '*******************************************************
    'ASSOCIADA AO FORMULÁRIO -> TRADUZ OS TEXTOS DO FORMULÁRIO
    '*******************************************************
    Private Sub AcqMontaIdioma()

        ' Entries 0 to 18 are used by index from FormClosing, Load and the double-click handlers,
        ' so their order decides which message each check shows. If AcqQualIdioma matches none of
        ' the three cases, the entries stay Nothing and the controls keep their designer texts.
        ReDim TxtIdioma(18)

        Select Case AcqQualIdioma

            Case AcqIdioma.Portugues
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"
                grpCAR.Text = "Parâmetros das CAR"
                grpSist.Text = "Sistema Equivalente"
                grpVaz.Text = "Vazões afluentes ao Sistema Equivalente"
                grpVazRet.Text = "Vazão de Retirada"
                lblAviso.Text = "Para visualizar a planilha com os valores das vazões afluentes é necessário montar um Sistema Equivalente e definir um Horizonte para as CAR."
                lblHoriz.Text = "Horizonte das CAR (anos):"
                lblNoDem.Text = "Nó de retirada:"
                lblReserva.Text = "Reserva Estratégica (%):"
                lblResRede.Text = "Reservatórios existentes:"
                lblResSist.Text = "Reservatórios escolhidos:"
                lblTxtAnoIni.Text = "Ano inicial para construção das CAR:"
                lblTxtGarantia.Text = "Garantia (%):"
                lblVazMax.Text = "Máxima (m³/s):"
                lblVazMin.Text = "Mínima (m³/s):"
                lblVminHoriz.Text = "Vol. mín. no horizonte (%):"
                lblVazPasso.Text = "Intervalo de cálculo (m³/s):"
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para construir as CAR é necessário definir um Horizonte."
                TxtIdioma(2) = "Para adicionar um reservatório ao Sistema Equivalente é necessário dar um duplo clique sobre o nome do reservatório."
                TxtIdioma(3) = "Não existe nenhum reservatório para ser adicionado ao Sistema Equivalente."
                TxtIdioma(4) = "O reservatório escolhido já faz parte do Sistema Equivalente."
                TxtIdioma(5) = "Para retirar um reservatório do Sistema Equivalente é necessário dar um duplo clique sobre o nome do reservatório."
                TxtIdioma(6) = "Não existe nenhum reservatório para ser retirado do Sistema Equivalente."
                TxtIdioma(7) = "Para construir as CAR é necessário definir um Sistema Equivalente."
                TxtIdioma(8) = "O valor não é válido."
                TxtIdioma(9) = "A Reserva Estratégica não pode ser negativa e nem maior do que 100 %."
                TxtIdioma(10) = "O Volume mínimo no horizonte não pode ser negativo e nem maior do que a Reserva Estratégica."
                TxtIdioma(11) = "A Vazão Mínima de Retirada deve ser maior do que zero."
                TxtIdioma(12) = "A Vazão Máxima de Retirada deve ser maior ou igual a Vazão Mínima de Retirada."
                TxtIdioma(13) = "Para calcular as CAR é necessário definir um Nó de retirada."
                TxtIdioma(14) = "O Intervalo de cálculo da Vazão de retirada não pode ser negativo."
                TxtIdioma(15) = "O Intervalo de cálculo só pode ser igual a zero se as Vazões Máxima e Mínima de Retirada forem iguais."
                TxtIdioma(16) = "As Vazões Máxima e Mínima de Retirada são iguais e neste caso o Intervalo de cálculo deve ser igual a zero."
                TxtIdioma(17) = "O Intervalo de cálculo deve ser um divisor da diferença entre as Vazões Máxima e Mínima de Retirada."
                TxtIdioma(18) = "O ano inicial para construção das CAR deve ser maior que zero."
                Me.Text = "Dados para construção das CAR - Curvas de Aversão a Risco"

            Case AcqIdioma.English
                botCanc.Text = "Cancel"
                botOk.Text = "Ok"
                grpCAR.Text = "CAR parameters"
                grpSist.Text = "Equivalent System"
                grpVaz.Text = "Inflows to the Equivalent System"
                grpVazRet.Text = "Withdrawal flow"
                lblAviso.Text = "To view the sheet with the inflow values it is necessary to build an Equivalent System and to define a Horizon for the CAR."
                lblHoriz.Text = "CAR horizon (years):"
                lblNoDem.Text = "Withdrawal node:"
                lblReserva.Text = "Strategic Reserve (%):"
                lblResRede.Text = "Existing reservoirs:"
                lblResSist.Text = "Chosen reservoirs:"
                lblTxtAnoIni.Text = "Beginning year for building the CAR:"
                lblTxtGarantia.Text = "Reliability (%):"
                lblVazMax.Text = "Maximum (m³/s):"
                lblVazMin.Text = "Minimum (m³/s):"
                lblVminHoriz.Text = "Min. storage at the horizon (%):"
                lblVazPasso.Text = "Calculation interval (m³/s):"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To build the CAR it is necessary to define a Horizon."
                TxtIdioma(2) = "To add a reservoir to the Equivalent System it is necessary to double-click on the reservoir name."
                TxtIdioma(3) = "There is no reservoir to be added to the Equivalent System."
                TxtIdioma(4) = "The chosen reservoir is already part of the Equivalent System."
                TxtIdioma(5) = "To remove a reservoir from the Equivalent System it is necessary to double-click on the reservoir name."
                TxtIdioma(6) = "There is no reservoir to be removed from the Equivalent System."
                TxtIdioma(7) = "To build the CAR it is necessary to define an Equivalent System."
                TxtIdioma(8) = "The value is not valid."
                TxtIdioma(9) = "The Strategic Reserve can be neither negative nor greater than 100 %."
                TxtIdioma(10) = "The minimum storage at the horizon can be neither negative nor greater than the Strategic Reserve."
                TxtIdioma(11) = "The Minimum Withdrawal Flow must be greater than zero."
                TxtIdioma(12) = "The Maximum Withdrawal Flow must be greater than or equal to the Minimum Withdrawal Flow."
                TxtIdioma(13) = "To calculate the CAR it is necessary to define a withdrawal node."
                TxtIdioma(14) = "The calculation interval of the withdrawal flow can not be negative."
                TxtIdioma(15) = "The calculation interval can only be zero if the Maximum and Minimum Withdrawal Flows are equal."
                TxtIdioma(16) = "The Maximum and Minimum Withdrawal Flows are equal, and in this case the calculation interval must be zero."
                TxtIdioma(17) = "The calculation interval must be a divisor of the difference between the Maximum and Minimum Withdrawal Flows."
                TxtIdioma(18) = "The beginning year for building the CAR must be greater than zero."
                Me.Text = "Data for building the CAR - Risk Aversion Curves"

            Case AcqIdioma.Espanol
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"
                grpCAR.Text = "Parámetros de las CAR"
                grpSist.Text = "Sistema Equivalente"
                grpVaz.Text = "Caudales afluentes al Sistema Equivalente"
                grpVazRet.Text = "Caudal de extracción"
                lblAviso.Text = "Para visualizar la planilla con los valores de los caudales afluentes es necesario montar un Sistema Equivalente y definir un Horizonte para las CAR."
                lblHoriz.Text = "Horizonte de las CAR (años):"
                lblNoDem.Text = "Nodo de extracción:"
                lblReserva.Text = "Reserva Estratégica (%):"
                lblResRede.Text = "Almacenamientos existentes:"
                lblResSist.Text = "Almacenamientos escogidos:"
                lblTxtAnoIni.Text = "Año inicial para construcción de las CAR:"
                lblTxtGarantia.Text = "Garantía (%):"
                lblVazMax.Text = "Máximo (m³/s):"
                lblVazMin.Text = "Mínimo (m³/s):"
                lblVminHoriz.Text = "Vol. mín. en el horizonte (%):"
                lblVazPasso.Text = "Intervalo de cálculo (m³/s):"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para construir las CAR es necesario definir un Horizonte."
                TxtIdioma(2) = "Para añadir un almacenamiento al Sistema Equivalente es necesario dar un doble clic sobre el nombre del almacenamiento."
                TxtIdioma(3) = "No existe ningún almacenamiento para ser añadido al Sistema Equivalente."
                TxtIdioma(4) = "El almacenamiento escogido ya forma parte del Sistema Equivalente."
                TxtIdioma(5) = "Para retirar un almacenamiento del Sistema Equivalente es necesario dar un doble clic sobre el nombre del almacenamiento."
                TxtIdioma(6) = "No existe ningún almacenamiento para ser retirado del Sistema Equivalente."
                TxtIdioma(7) = "Para construir las CAR es necesario definir un Sistema Equivalente."
                TxtIdioma(8) = "El valor no es válido."
                TxtIdioma(9) = "La Reserva Estratégica no puede ser negativa ni mayor que 100 %."
                TxtIdioma(10) = "El volumen mínimo en el horizonte no puede ser negativo ni mayor que la Reserva Estratégica."
                TxtIdioma(11) = "El Caudal Mínimo de Extracción debe ser mayor que cero."
                TxtIdioma(12) = "El Caudal Máximo de Extracción debe ser mayor o igual al Caudal Mínimo de Extracción."
                TxtIdioma(13) = "Para calcular las CAR es necesario definir un nodo de extracción."
                TxtIdioma(14) = "El intervalo de cálculo del caudal de extracción no puede ser negativo."
                TxtIdioma(15) = "El intervalo de cálculo solo puede ser igual a cero si los Caudales Máximo y Mínimo de Extracción son iguales."
                TxtIdioma(16) = "Los Caudales Máximo y Mínimo de Extracción son iguales y en este caso el intervalo de cálculo debe ser igual a cero."
                TxtIdioma(17) = "El intervalo de cálculo debe ser un divisor de la diferencia entre los Caudales Máximo y Mínimo de Extracción."
                TxtIdioma(18) = "El año inicial para construcción de las CAR debe ser mayor que cero."
                Me.Text = "Datos para construcción de las CAR - Curvas de Aversión al Riesgo"

        End Select

    End Sub
    '******************************************************************************
    'ASSOCIADA AO BOTÃO -> VERIFICA MONTA O PLANILHA PARA ENTRAR OS DADOS DAS VAZÕES
    '******************************************************************************
    Private Sub AcqVerificaMontaPlan()

        Dim SpreadPlan As SheetView ' apontador para a planilha do Spread que apresenta os resultados

        SpreadPlan = spdVaz.Sheets(0)

        ' The sheet is built only when the Equivalent System has at least one reservoir and a
        ' horizon is set; otherwise it is hidden and lblAviso is shown in its place.
        If lstResSist.Items.Count > 0 And HorizonteCAR > 0 Then
            'monta a planilha com o calculo das vazões afluentes ao Sistema Equivalente
            AcqMontaPlanVazAfluCAR(SpreadPlan, HorizonteCAR)
            ' AcqMontaPlanVazAfluCAR receives the sheet and horizon before AcqCalcVazAfluCAR fills
            ' it. The fill writes cells by fixed row and column index and sorts RowCount rows, so
            ' it depends on the sheet prepared by that call.
            AcqCalcVazAfluCAR()

            lblAviso.Visible = False
            spdVaz.Visible = True
            lblTxtAnoIni.Visible = True
            lblAnoIni.Visible = True
            lblTxtGarantia.Visible = True
            lblGarantia.Visible = True

        Else

            spdVaz.Visible = False
            lblAviso.Visible = True
            lblTxtAnoIni.Visible = False
            lblAnoIni.Visible = False
            lblTxtGarantia.Visible = False
            lblGarantia.Visible = False

        End If

    End Sub
    '******************************************************************************
    'ASSOCIADA AO BOTÃO -> BOTÃO PARA INDICAR QUE A TELA FOI FECHADA PELO BOTÃO OK
    '******************************************************************************
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click

        ' Only raises the flag; the checks and saving happen in FormClosing.
        ClicouBotOk = True

    End Sub
    '*****************************************************************
    'ASSOCIADA AO EVENTO -> SELECIONAR O HORIZONTE DAS CURVAS DA CAR
    '*****************************************************************
    Private Sub cmbHoriz_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHoriz.SelectedIndexChanged

        ' Carregou keeps the Load code that sets cmbHoriz.Text from rebuilding the sheet twice or
        ' marking the form as changed.
        If Carregou Then

            ' The text is converted implicitly to Integer; the combo list holds only 1, 2 and 3.
            HorizonteCAR = cmbHoriz.Text

            AcqVerificaMontaPlan()

            Mudou = True

        End If

    End Sub
    '*****************************************************************
    'ASSOCIADA AO EVENTO -> SELECIONAR O NÓ DE RETIRADA
    '*****************************************************************
    Private Sub cmbNoDem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNoDem.SelectedIndexChanged


        If Carregou Then

            ' Converts the chosen demand node name into its point number. It is kept in NoDem
            ' until OK saves it as AcqCAR_NoDem.
            NoDem = AcqNomeToNumPonto(cmbNoDem.Text, 3)

            Mudou = True

        End If

    End Sub
    '*****************************************************************
    'ASSOCIADA AO EVENTO -> FECHA O FORMULÁRIO
    '*****************************************************************
    Private Sub frmDG_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Under Mono the OK button's DialogResult closes the form before its Click sets ClicouBotOk.
            If ClicouBotOk Or DialogResult = DialogResult.OK Then

                ' Reset first, so that after a cancelled close only a new OK leads back into the
                ' checks.
                ClicouBotOk = False

                ' Each check shows its message, cancels the close and leaves. The dialog stays
                ' open at the first failing field, and later checks are not reached.
                If lstResSist.Items.Count = 0 Then
                    AcqMostraMensagem(TxtIdioma(7), Nothing, 0, Nothing, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                If cmbHoriz.Text = "" Then
                    AcqMostraMensagem(TxtIdioma(1), Nothing, 0, Nothing, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                ' The numeric test comes before each CSng of the same box, so text it rejects gets
                ' a message instead of a conversion error.
                If Not FuncoesComuns.IsNumeric(txtReserva.Text.Trim()) Then
                    AcqMostraMensagem(TxtIdioma(8), Nothing, 0, txtReserva, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                If CSng(txtReserva.Text) < 0 Or CSng(txtReserva.Text) > 100 Then
                    AcqMostraMensagem(TxtIdioma(9), Nothing, 0, txtReserva, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                If Not FuncoesComuns.IsNumeric(txtVminHoriz.Text.Trim()) Then
                    AcqMostraMensagem(TxtIdioma(8), Nothing, 0, txtVminHoriz, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                ' The minimum storage at the horizon must lie between 0 and the reserve validated
                ' just above; with a reserve of 30, a value of 35 is refused.
                If CSng(txtVminHoriz.Text) < 0 Or CSng(txtVminHoriz.Text) > CSng(txtReserva.Text) Then
                    AcqMostraMensagem(TxtIdioma(10), Nothing, 0, txtVminHoriz, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                If Not FuncoesComuns.IsNumeric(txtVazMin.Text.Trim()) Then
                    AcqMostraMensagem(TxtIdioma(8), Nothing, 0, txtVazMin, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                ' The minimum withdrawal must be strictly positive, so 0 is refused.
                If CSng(txtVazMin.Text) <= 0 Then
                    AcqMostraMensagem(TxtIdioma(11), Nothing, 0, txtVazMin, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                If Not FuncoesComuns.IsNumeric(txtVazMax.Text.Trim()) Then
                    AcqMostraMensagem(TxtIdioma(8), Nothing, 0, txtVazMax, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                ' The maximum may equal the minimum, which means a single withdrawal flow is
                ' evaluated.
                If CSng(txtVazMax.Text) < CSng(txtVazMin.Text) Then
                    AcqMostraMensagem(TxtIdioma(12), Nothing, 0, txtVazMax, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                If Not FuncoesComuns.IsNumeric(txtVazPasso.Text.Trim()) Then
                    AcqMostraMensagem(TxtIdioma(8), Nothing, 0, txtVazPasso, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                ' A negative step is refused. A zero step is allowed only when maximum equals
                ' minimum. A positive step needs the maximum above the minimum and must divide
                ' their difference.
                If CSng(txtVazPasso.Text) < 0 Then
                    AcqMostraMensagem(TxtIdioma(14), Nothing, 0, txtVazPasso, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                ElseIf CSng(txtVazPasso.Text) = 0 Then
                    If CSng(txtVazMax.Text) > CSng(txtVazMin.Text) Then
                        AcqMostraMensagem(TxtIdioma(15), Nothing, 0, txtVazPasso, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    End If
                Else
                    If CSng(txtVazMax.Text) = CSng(txtVazMin.Text) Then
                        AcqMostraMensagem(TxtIdioma(16), Nothing, 0, txtVazPasso, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    ElseIf (Math.Round((CSng(txtVazMax.Text) - CSng(txtVazMin.Text)) / CSng(txtVazPasso.Text), 3) <> Math.Round((CSng(txtVazMax.Text) - CSng(txtVazMin.Text)) / CSng(txtVazPasso.Text))) Then
                        AcqMostraMensagem(TxtIdioma(17), Nothing, 0, txtVazPasso, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If

                ' NoDem is 0 when no node was saved at load and none has been picked since.
                If NoDem = 0 Then
                    AcqMostraMensagem(TxtIdioma(13), Nothing, 0, cmbNoDem, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                ' lblAnoIni holds the start year shown from the sheet. Text that CInt cannot
                ' convert throws, and the Catch below reports it and cancels the close.
                If CInt(lblAnoIni.Text) <= 0 Then
                    AcqMostraMensagem(TxtIdioma(18), Nothing, 0, cmbNoDem, -1, 0, 0)
                    e.Cancel = True
                    Exit Sub
                End If

                Dim I As Integer
                Dim Con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

                Con.Open()

                Dim Com As New OleDbCommand
                Com.Connection = Con
                Dim trans As OleDbTransaction
                ' Both updates run in one transaction committed after the loop, so the clear and
                ' the new flags become visible together.
                trans = Con.BeginTransaction(IsolationLevel.ReadCommitted)
                Com.Transaction = trans

                'marca os reservatórios que fazem parte do Sistema Equivalente e são sujeitos a CAR 
                Com.CommandText = "UPDATE Tk_Res_FEA SET CAR_Subsist = 0"
                ' Clears the flag on every reservoir first, so reservoirs taken out of the list
                ' lose it.
                Com.ExecuteNonQuery()
                For I = 0 To lstResSist.Items.Count - 1
                    ' The name goes in as a positional OLE DB parameter bound to the ? marker, so
                    ' only its order matters. Clearing the parameters keeps exactly one per
                    ' execution.
                    Com.CommandText = "UPDATE Tk_Res_FEA SET CAR_Subsist = 1 WHERE Nome = ?"
                    Com.Parameters.Clear()
                    Com.Parameters.AddWithValue("@Nome", lstResSist.Items(I).ToString)
                    Com.ExecuteNonQuery()
                Next I
                trans.Commit()

                Com.Dispose()
                Con.Close()

                'guarda os parametros das CAR na TkGerais para salvar no banco de dados
                With AcqTkG
                    ' These values reach AcqTkG only after every check above has passed;
                    ' AcqSalvaTkGerais is called right after to store them.
                    .AcqCAR_Horizonte = HorizonteCAR
                    .AcqCAR_Reserva = CSng(txtReserva.Text)
                    .AcqCAR_VminHoriz = CSng(txtVminHoriz.Text)
                    .AcqCAR_Qmin = CSng(txtVazMin.Text)
                    .AcqCAR_Qmax = CSng(txtVazMax.Text)
                    .AcqCAR_Qpasso = CSng(txtVazPasso.Text)
                    .AcqCAR_NoDem = NoDem
                    .AcqCAR_AnoIni = CInt(lblAnoIni.Text)
                End With

                'salva os dados gerais 
                AcqSalvaTkGerais()

                ' Results are cleared and AcqMudouRede is raised only when Mudou was set during
                ' this session. The parameters themselves are saved either way.
                If Mudou Then
                    AcqApagaResultadosBco()
                    AcqMudouRede = True
                End If

            End If

        Catch ex As Exception

            ' Any exception, such as a failed conversion or a database error, shows the routine
            ' name with the message and keeps the dialog open.
            MessageBox.Show(TxtIdioma(0) & " frmDG_FormClosing." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        End Try

    End Sub
    '*****************************************************************
    'ASSOCIADA AO EVENTO -> INÍCIO DO FORMULÁRIO
    '*****************************************************************
    Private Sub frmDG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim I As Integer
        Dim Con As OleDbConnection
        Dim Com As OleDbCommand
        Dim Rs As OleDbDataReader

        'Mensagens no Idioma selecionado
        AcqMontaIdioma()

        ' AcqMontaIdioma runs before the Try, so the error text used by the Catch is already
        ' filled when the database code fails.
        Try

            Con = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

            Con.Open()

            'lista dos reservatórios existentes

            Com = New OleDbCommand("SELECT Nome, CAR_Subsist FROM Tk_Res_FEA", Con)
            ' Every reservoir goes into lstResRede. Those with CAR_Subsist = 1 are also added to
            ' lstResSist, restoring the saved Equivalent System.
            Rs = Com.ExecuteReader()

            While Rs.Read()
                lstResRede.Items.Add(Rs.GetValue(0).ToString)
                ' A DBNull flag fails both tests, since its text is empty, so reservoirs with no
                ' flag are skipped before CInt runs.
                If Rs.GetValue(1).GetType() IsNot GetType(DBNull) OrElse Rs.GetValue(1).ToString.Trim <> "" Then
                    If CInt(Rs.GetValue(1)) = 1 Then
                        lstResSist.Items.Add(Rs.GetValue(0).ToString)
                    End If
                End If
            End While

            Rs.Close()
            Rs = Nothing

            Com.Dispose()

            ' The horizon can only be chosen as 1, 2 or 3 years.
            For I = 1 To 3
                cmbHoriz.Items.Add(CStr(I))
            Next I

            'lista dos nós de demanda
            Com = New OleDbCommand("SELECT Nome FROM Tk_Dem_FEA", Con)
            Rs = Com.ExecuteReader()
            While Rs.Read()
                cmbNoDem.Items.Add(Rs.GetValue(0).ToString)
            End While

            Rs.Close()
            Rs = Nothing

            Com.Dispose()
            Con.Close()

            'configuração do ambiente de trabalho 
            With AcqTkG
                ' Setting cmbHoriz.Text can raise SelectedIndexChanged, which does nothing yet
                ' because Carregou is still False. A saved horizon outside 1 to 3 leaves the combo
                ' blank, while HorizonteCAR keeps the saved number.
                HorizonteCAR = .AcqCAR_Horizonte
                For I = 0 To cmbHoriz.Items.Count - 1
                    If cmbHoriz.Items(I).ToString() = HorizonteCAR.ToString() Then
                        cmbHoriz.Text = cmbHoriz.Items(I).ToString()
                        Exit For
                    End If
                Next I
                ' Formatted with two or three decimals in the current culture, the same culture
                ' CSng uses to read the text back in FormClosing.
                txtReserva.Text = .AcqCAR_Reserva.ToString("0.00")
                txtVminHoriz.Text = .AcqCAR_VminHoriz.ToString("0.00")
                txtVazMin.Text = .AcqCAR_Qmin.ToString("0.000")
                txtVazMax.Text = .AcqCAR_Qmax.ToString("0.000")
                txtVazPasso.Text = .AcqCAR_Qpasso.ToString("0.000")
                ' A node number of 0 leaves the combo empty; NoDem = 0 then blocks OK until a node
                ' is picked.
                If .AcqCAR_NoDem > 0 Then cmbNoDem.Text = AcqNumPontoToNome(.AcqCAR_NoDem)
                NoDem = .AcqCAR_NoDem

                ' The single explicit build of the sheet at startup, using the restored horizon
                ' and the reservoir list filled above.
                AcqVerificaMontaPlan()

            End With

            ' Set last, so the handlers react only after setup succeeded. On an exception it stays
            ' False, and the form closes without saving, since no OK was given.
            Carregou = True

        Catch ex As Exception

            MessageBox.Show(TxtIdioma(0) & " frmDG_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()

        End Try

    End Sub
    '******************************************************************************
    'ASSOCIADA À LISTA -> COLOCA UM RESERVATÓRIO NO SISTEMA EQUIVALENTE
    '******************************************************************************
    Private Sub lstResRede_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResRede.DoubleClick

        Dim I As Integer
        Dim NomeRes As String = ""

        With lstResRede

            ' Takes the first selected item. An empty list shows message 3 and no selection shows
            ' message 2; both leave without changes.
            If .Items.Count > 0 Then
                For I = 0 To .Items.Count - 1
                    If .GetSelected(I) = True Then NomeRes = .Items(I).ToString() : Exit For
                Next I
                If NomeRes = "" Then AcqMostraMensagem(TxtIdioma(2), Nothing, 0, Nothing, -1, 0, 0) : Exit Sub
            Else
                AcqMostraMensagem(TxtIdioma(3), Nothing, 0, Nothing, -1, 0, 0)
                Exit Sub
            End If

        End With

        With lstResSist
            If .Items.Count > 0 Then
                ' A reservoir already in the Equivalent System is refused with message 4, so this
                ' handler never adds a duplicate.
                For I = 0 To .Items.Count - 1
                    If NomeRes = .Items(I).ToString() Then AcqMostraMensagem(TxtIdioma(4), Nothing, 0, Nothing, -1, 0, 0) : Exit Sub
                Next I
            End If
            .Items.Add(NomeRes)
        End With

        ' Rebuilds the inflow sheet with the new reservoir included.
        AcqVerificaMontaPlan()

        Mudou = True

    End Sub
    '******************************************************************************
    'ASSOCIADA À LISTA -> RETIRA UM RESERVATÓRIO DO SISTEMA EQUIVALENTE
    '******************************************************************************
    Private Sub lstResSist_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResSist.DoubleClick

        Dim I As Integer
        Dim NomeRes As String = ""

        With lstResSist

            If .Items.Count > 0 Then
                For I = 0 To .Items.Count - 1
                    If .GetSelected(I) = True Then NomeRes = .Items(I).ToString() : Exit For
                Next I
                If NomeRes = "" Then AcqMostraMensagem(TxtIdioma(5), Nothing, 0, Nothing, -1, 0, 0) : Exit Sub
            Else
                AcqMostraMensagem(TxtIdioma(6), Nothing, 0, Nothing, -1, 0, 0)
                Exit Sub
            End If

            .Items.RemoveAt(I)

        End With

        ' Rebuilds the sheet, or hides it if the list is now empty.
        AcqVerificaMontaPlan()

        Mudou = True

    End Sub
    '******************************************************************************
    'ASSOCIADA À PLANILHA -> MOSTRA A GARANTAIA
    '******************************************************************************
    Private Sub spdVaz_LeaveCell(ByVal sender As Object, ByVal e As LeaveCellEventArgs) Handles spdVaz.LeaveCell

        Dim V As Single = 0
        Dim SpreadPlan As SheetView

        If Carregou Then

            ' Entering a cell shows the start year (column 0) and reliability (column 3) of the
            ' new row. That label text is what FormClosing saves as AcqCAR_AnoIni.
            SpreadPlan = spdVaz_Sheet1

            lblAnoIni.Text = SpreadPlan.Cells(e.NewRow, 0).Value.ToString()
            V = SpreadPlan.Cells(e.NewRow, 3).Value
            lblGarantia.Text = V.ToString("0.00")

            SpreadPlan = Nothing

            ' Counts as a change, so accepting with OK after any cell move clears the results,
            ' even when the same year is chosen again.
            Mudou = True

        End If

    End Sub
    '******************************************************************************
    'Associado aos objetos -> seleciona os textos
    '******************************************************************************
    Private Sub Txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVazPasso.GotFocus, txtVazMax.GotFocus, txtVazMin.GotFocus, txtVminHoriz.GotFocus, txtReserva.GotFocus
        ' Selecting all text on focus lets a typed value replace the old one.
        CType(sender, TextBox).SelectAll()
    End Sub
    '******************************************************************************
    'Associado aos objetos -> Usuário tecla -> ajusta as teclas permitidas 
    '******************************************************************************
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVazPasso.KeyPress, txtVazMax.KeyPress, txtVazMin.KeyPress, txtVminHoriz.KeyPress, txtReserva.KeyPress

        ' AcqObjKeyPress, given the key and 1, decides whether the key is swallowed. Mudou is set
        ' on every key press, including swallowed ones.
        e.Handled = AcqObjKeyPress(e.KeyChar, 1)
        Mudou = True

    End Sub

End Class
