' Edits the general calculation settings held in AcqTkG. The Load handler copies each setting into
' the controls. Change handlers then record which settings the user touched. On closing after OK,
' only the touched settings are validated and written back, followed by the shared save and
' result-clearing routines. AcqMontaIdioma must run before anything reads TxtIdioma, because the
' interval combo items and every message come from it. The AcqAcerta* helpers keep the
' radio-button groups consistent with one another; switching one button on from code fires
' rbot_CheckedChanged, so one correction can cascade into the others.
Imports OleDb
Imports PelsaVex.Uteis.FuncoesComuns
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum

Public Class frmDG

#Region "TXT_IDIOMA"

    ''' <summary>
    ''' Localised strings, indices 0 to 22. Entries 0 to 2 double as the interval combo items, and
    ''' AcqAcertaIntervalo matches the combo text against them. Because of that, their order and
    ''' spelling must stay aligned across all three languages.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets every caption and fills TxtIdioma for the language in AcqQualIdioma. If AcqQualIdioma
    ''' matches none of the three cases, the captions keep their designer text and every TxtIdioma
    ''' entry stays Nothing.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        Const DimTxt As Integer = 22
        ' ReDim with 22 gives 23 slots (0 to 22), so a new message needs DimTxt raised to match.
        ReDim TxtIdioma(DimTxt)
        Select Case AcqQualIdioma
            Case AcqIdioma.Port
                Me.botCanc.Text = "Cancelar"
                Me.botOk.Text = "Ok"
                Me.botSubsist.Text = "Subsistema de reservatórios"
                Me.chkCte_DemDem.Text = "Demandas - demanda"
                Me.chkCte_DemQnat.Text = "Demandas - vazão natural"
                Me.chkCte_LnkCmax.Text = "Links - capacidade máxima"
                Me.chkCte_PasLanc.Text = "Nós de passagem - lançamento"
                Me.chkCte_PasQnat.Text = "Nós de passagem - vazão natural"
                Me.chkCte_ResQnat.Text = "Reservatórios - vazão natural"
                Me.chkCte_ResVmeta.Text = "Reservatórios - volume meta"
                Me.grpAlgOti.Text = "Algoritmo de otimização"
                Me.grpCteVars.Text = "Variáveis constantes no tempo"
                Me.grpDadTemp.Text = "Dados temporais"
                Me.grpEH.Text = "Estados hidrológicos"
                Me.grpFuncObj.Text = "Função objetivo"
                Me.grpOptCalc.Text = "Opção de cálculo"
                Me.grpTipoSimul.Text = "Tipo de simulação"
                Me.grpToler.Text = "Tolerâncias"
                Me.lblDuracao.Text = "Duração do cálculo:"
                Me.lblHorizonte.Text = "Horizonte de cálculo:"
                Me.lblIntervalo.Text = "Intervalo de cálculo:"
                Me.lblNumEH.Text = "Número de estados:"
                Me.lblTolerVaz.Text = "Vazões (%)"
                Me.lblTolerVol.Text = "Volumes (%)"
                Me.rbotCA.Text = "Calibração"
                Me.rbotEH.Text = "Estados Hidrológicos"
                Me.rbotLin.Text = "Linear"
                Me.rbotLinPartes.Text = "Linear por partes"
                Me.rbotOUT.Text = "Out-of-Kilter"
                Me.rbotPCX.Text = "PCX"
                Me.rbotPT.Text = "Planejamento Tático"
                Me.rbotSC.Text = "Simulação Contínua"

                ' The combo lists these three in this order, and the save stores the selected
                ' position as AcqIntervalo: 0 is monthly, 1 daily, 2 hourly.
                TxtIdioma(0) = "mensal"
                TxtIdioma(1) = "diário"
                TxtIdioma(2) = "horário"
                TxtIdioma(3) = "Data inicial:"
                TxtIdioma(4) = "Data e hora inicial:"
                TxtIdioma(5) = "ano(s)"
                TxtIdioma(6) = "dia(s)"
                TxtIdioma(7) = "hora(s)"
                TxtIdioma(8) = "Erro na rotina"
                TxtIdioma(9) = _
"O intervalo de cálculo foi alterado. Todos os dados existentes na rede do AcquaNet que dependem do intervalo " & _
"de cálculo serão apagados. Deseja continuar?"
                TxtIdioma(10) = "A duração do cálculo não é válida."
                TxtIdioma(11) = "A duração do cálculo não pode ser negativa e nem nula."
                TxtIdioma(12) = "O horizonte de cálculo não é válido."
                TxtIdioma(13) = "O horizonte de cálculo não pode ser maior que a duração do cálculo."
                TxtIdioma(14) = "O número de estados não é válido."
                ' The bounds 2 and 20 repeat the numeric checks in botSubsist_Click and
                ' frmDG_FormClosing, so they must change together.
                TxtIdioma(15) = "O número de estados deve estar entre " & CStr(2) & " e " & CStr(20) & "."
                TxtIdioma(16) = "A tolerância dos volumes (%) não é válida."
                ' The 0 to 5 range here mirrors the integer checks on txtTolerVol and txtTolerVaz
                ' in frmDG_FormClosing.
                TxtIdioma(17) = "A tolerância dos volumes (%) deve estar entre 0% e 5%."
                TxtIdioma(18) = "A tolerância das vazões (%) não é válida."
                TxtIdioma(19) = "A tolerância das vazões (%) deve estar entre 0% e 5%."
                ' The 5 matches the horizon check in frmDG_FormClosing, which appends the horizon
                ' unit; monthly gives, for example, "maior que 5 ano(s)".
                TxtIdioma(20) = "O horizonte de cálculo não pode ser maior que " & CStr(5)
                TxtIdioma(21) = "O horizonte de cálculo não pode ser negativo e nem nulo."
                TxtIdioma(22) = "Para criar um subsistema de reservatórios é necessário que exista " & _
                    "pelo menos um reservatório"
                Me.Text = "Definições Gerais"

            Case AcqIdioma.Ingl
                Me.botCanc.Text = "Cancel"
                Me.botOk.Text = "Ok"
                Me.botSubsist.Text = "Reservoirs subsystem"
                Me.chkCte_DemDem.Text = "Demands - demand"
                Me.chkCte_DemQnat.Text = "Demands - natural flow"
                Me.chkCte_LnkCmax.Text = "Links - maximum capacity"
                Me.chkCte_PasLanc.Text = "Passages - affluent flow"
                Me.chkCte_PasQnat.Text = "Passages - natural flow"
                Me.chkCte_ResQnat.Text = "Reservoirs - natural flow"
                Me.chkCte_ResVmeta.Text = "Reservoirs - target storage"
                Me.grpAlgOti.Text = "Optimization algorithm"
                Me.grpCteVars.Text = "Variables constant in time"
                Me.grpDadTemp.Text = "Temporal data"
                Me.grpEH.Text = "Hydrological states"
                Me.grpFuncObj.Text = "Objective function"
                Me.grpOptCalc.Text = "Calculation option"
                Me.grpTipoSimul.Text = "Simulation type"
                Me.grpToler.Text = "Tolerances"
                Me.lblDuracao.Text = "Calculation duration:"
                Me.lblHorizonte.Text = "Calculation horizon:"
                Me.lblIntervalo.Text = "Calculation interval:"
                Me.lblNumEH.Text = "Number of states:"
                Me.lblTolerVaz.Text = "Flows (%)"
                Me.lblTolerVol.Text = "Storages (%)"
                Me.rbotCA.Text = "Calibration"
                Me.rbotEH.Text = "Hydrological states"
                Me.rbotLin.Text = "Linear"
                Me.rbotLinPartes.Text = "Piecewise linear"
                Me.rbotOUT.Text = "Out-of-Kilter"
                Me.rbotPCX.Text = "PCX"
                Me.rbotPT.Text = "Tactical Planning"
                Me.rbotSC.Text = "Continuous Simulation"

                TxtIdioma(0) = "monthly"
                TxtIdioma(1) = "daily"
                TxtIdioma(2) = "hourly"
                TxtIdioma(3) = "Initial date:"
                TxtIdioma(4) = "Initial date and time:"
                TxtIdioma(5) = "year(s)"
                TxtIdioma(6) = "day(s)"
                TxtIdioma(7) = "hour(s)"
                TxtIdioma(8) = "Error in the routine"
                TxtIdioma(9) = _
"The calculation interval was changed. All data of the AcquaNet network that depend on the calculation " & _
"interval will be deleted. Do you want to continue?"
                TxtIdioma(10) = "The calculation duration is not valid."
                TxtIdioma(11) = "The calculation duration can't be negative or zero."
                TxtIdioma(12) = "The calculation horizon is not valid."
                TxtIdioma(13) = "The calculation horizon can't be greater than the calculation duration."
                TxtIdioma(14) = "The number of states is not valid."
                TxtIdioma(15) = _
"The number of hydrological states must be between " & CStr(2) & " and " & CStr(20) & "."
                TxtIdioma(16) = "The storages tolerance (%) is not valid."
                TxtIdioma(17) = "The storages tolerance (%) must be between 0% and 5%."
                TxtIdioma(18) = "The flows tolerance (%) is not valid."
                TxtIdioma(19) = "The flows tolerance (%) must be between 0% and 5%."
                TxtIdioma(20) = "The calculation horizon can't be greater than " & CStr(5)
                TxtIdioma(21) = "The calculation horizon can't be negative or zero."
                TxtIdioma(22) = "To create a reservoirs subsystem at least one reservoir must exist"
                Me.Text = "General Definitions"

            Case AcqIdioma.Esp
                Me.botCanc.Text = "Cancelar"
                Me.botOk.Text = "Ok"
                Me.botSubsist.Text = "Subsistema de almacenamientos"
                Me.chkCte_DemDem.Text = "Demandas - demanda"
                Me.chkCte_DemQnat.Text = "Demandas - caudal natural"
                Me.chkCte_LnkCmax.Text = "Links - capacidad máxima"
                Me.chkCte_PasLanc.Text = "Pasajes - caudal afluente"
                Me.chkCte_PasQnat.Text = "Pasajes - caudal natural"
                Me.chkCte_ResQnat.Text = "Almacenamientos - caudal natural"
                Me.chkCte_ResVmeta.Text = "Almacenamientos - volumen meta"
                Me.grpAlgOti.Text = "Algoritmo de optimización"
                Me.grpCteVars.Text = "Variables constantes en el tiempo"
                Me.grpDadTemp.Text = "Datos temporales"
                Me.grpEH.Text = "Estados hidrológicos"
                Me.grpFuncObj.Text = "Función objetivo"
                Me.grpOptCalc.Text = "Opción de cálculo"
                Me.grpTipoSimul.Text = "Tipo de simulación"
                Me.grpToler.Text = "Tolerancias"
                Me.lblDuracao.Text = "Duración del cálculo:"
                Me.lblHorizonte.Text = "Horizonte de cálculo:"
                Me.lblIntervalo.Text = "Intervalo de cálculo:"
                Me.lblNumEH.Text = "Número de estados:"
                Me.lblTolerVaz.Text = "Caudales (%)"
                Me.lblTolerVol.Text = "Volúmenes (%)"
                Me.rbotCA.Text = "Calibración"
                Me.rbotEH.Text = "Estados hidrológicos"
                Me.rbotLin.Text = "Lineal"
                Me.rbotLinPartes.Text = "Lineal por partes"
                Me.rbotOUT.Text = "Out-of-Kilter"
                Me.rbotPCX.Text = "PCX"
                Me.rbotPT.Text = "Planeamiento Táctico"
                Me.rbotSC.Text = "Simulación Continua"

                TxtIdioma(0) = "mensual"
                TxtIdioma(1) = "diario"
                TxtIdioma(2) = "horario"
                TxtIdioma(3) = "Fecha inicial:"
                TxtIdioma(4) = "Fecha y hora inicial:"
                TxtIdioma(5) = "año(s)"
                TxtIdioma(6) = "día(s)"
                TxtIdioma(7) = "hora(s)"
                TxtIdioma(8) = "Error en la rutina"
                TxtIdioma(9) = _
"El intervalo de cálculo fue modificado. Todos los datos existentes en la red del AcquaNet que dependen del " & _
"intervalo de cálculo serán borrados. ¿Desea continuar?"
                TxtIdioma(10) = "La duración del cálculo no es válida."
                TxtIdioma(11) = "La duración del cálculo no puede ser negativa ni nula."
                TxtIdioma(12) = "El horizonte de cálculo no es válido."
                TxtIdioma(13) = "El horizonte de cálculo no puede ser mayor que la duración del cálculo."
                TxtIdioma(14) = "El número de estados no es válido."
                TxtIdioma(15) = _
"El número de estados hidrológicos debe estar entre " & CStr(2) & " y " & CStr(20) & "."
                TxtIdioma(16) = "La tolerancia de los volúmenes (%) no es válida."
                TxtIdioma(17) = "La tolerancia de los volúmenes (%) debe estar entre 0% y 5%."
                TxtIdioma(18) = "La tolerancia de los caudales (%) no es válida."
                TxtIdioma(19) = "La tolerancia de los caudales (%) debe estar entre 0% y 5%."
                TxtIdioma(20) = "El horizonte de cálculo no puede ser mayor que " & CStr(5)
                TxtIdioma(21) = "El horizonte de cálculo no puede ser negativo ni nulo."
                TxtIdioma(22) = "Para crear un subsistema de almacenamientos es necesario que exista " & _
                    "por lo menos un almacenamiento"
                Me.Text = "Definiciones Generales"
        End Select
    End Sub

#End Region

#Region "VARIÁVEIS"

    ''' <summary>
    ''' Set only at the end of frmDG_Load. Until then every change handler ignores events, so
    ''' filling the controls from AcqTkG does not count as a user edit.
    ''' </summary>
    Private Carregou As Boolean
    Private ClicouBotOk As Boolean

    ''' <summary>
    ''' Any user change at all; frmDG_FormClosing writes nothing unless this is set. The per-setting
    ''' flags below choose which validations and writes run, and none of them are ever reset.
    ''' </summary>
    Private Mudou As Boolean

    Private MudouAlgOti As Boolean
    Private MudouCteVars As Boolean
    Private MudouDataHoraIni As Boolean
    Private MudouDuracao As Boolean
    Private MudouFuncObj As Boolean
    Private MudouHorizonte As Boolean
    Private MudouIntervalo As Boolean
    Private MudouNumEH As Boolean
    Private MudouOptCalc As Boolean
    Private MudouTipoSimul As Boolean
    Private MudouTolerVaz As Boolean
    Private MudouTolerVol As Boolean

#End Region

    ''' <summary>
    ''' Out-of-Kilter allows both hydrological states and tactical planning, and greys out the
    ''' objective-function group. PCX forbids those two options, moving a checked one to calibration
    ''' or continuous simulation, and enables the objective function.
    ''' </summary>
    Private Sub AcqAcertaAlgOti()
        If rbotOUT.Checked Then
            rbotEH.Enabled = True
            rbotPT.Enabled = True
            grpFuncObj.Enabled = False
        ElseIf rbotPCX.Checked Then
            If rbotEH.Checked Then
                rbotEH.Checked = False
                rbotCA.Checked = True
            End If
            rbotEH.Enabled = False
            If rbotPT.Checked Then
                rbotPT.Checked = False
                rbotSC.Checked = True
            End If
            rbotPT.Enabled = False
            grpFuncObj.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses the start-date label, the date format and the duration unit from the localised
    ''' interval name. Monthly uses years, daily uses days, hourly uses hours. Out-of-Kilter stays
    ''' available only for monthly; otherwise a checked Out-of-Kilter is switched to PCX. After
    ''' load, that switch fires rbot_CheckedChanged and in turn AcqAcertaAlgOti.
    ''' </summary>
    Private Sub AcqAcertaIntervalo()
        Select Case cboIntervalo.Text
            Case TxtIdioma(0) 'mensal
                lblDataHoraIni.Text = TxtIdioma(3)
                dtmDataHoraIni.CustomFormat = "MMM/yyyy"
                lblDurUnid.Text = TxtIdioma(5)
                rbotOUT.Enabled = True
            Case TxtIdioma(1) 'diário
                lblDataHoraIni.Text = TxtIdioma(3)
                dtmDataHoraIni.CustomFormat = "dd/MMM/yyyy"
                lblDurUnid.Text = TxtIdioma(6)
                If rbotOUT.Checked Then
                    rbotOUT.Checked = False
                    rbotPCX.Checked = True
                End If
                rbotOUT.Enabled = False
            Case TxtIdioma(2) 'horário
                lblDataHoraIni.Text = TxtIdioma(4)
                dtmDataHoraIni.CustomFormat = "dd/MMM/yyyy HH:00"
                lblDurUnid.Text = TxtIdioma(7)
                If rbotOUT.Checked Then
                    rbotOUT.Checked = False
                    rbotPCX.Checked = True
                End If
                rbotOUT.Enabled = False
        End Select
        ' The horizon shares the duration unit, and the closing validation appends this label to
        ' the horizon-limit message.
        lblHorizUnid.Text = lblDurUnid.Text
    End Sub

    ''' <summary>
    ''' The hydrological-states group is usable only while that option is checked. Choosing
    ''' hydrological states rules out PCX and forces Out-of-Kilter; calibration makes PCX selectable
    ''' again.
    ''' </summary>
    Private Sub AcqAcertaOptCalc()
        grpEH.Enabled = rbotEH.Checked
        If rbotCA.Checked Then
            rbotPCX.Enabled = True
        ElseIf rbotEH.Checked Then
            If rbotPCX.Checked Then
                rbotPCX.Checked = False
                rbotOUT.Checked = True
            End If
            rbotPCX.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The horizon controls are shown only for tactical planning, the only case in which the
    ''' closing code validates and saves the horizon.
    ''' </summary>
    Private Sub AcqAcertaTipoSimul()
        lblHorizonte.Visible = rbotPT.Checked
        txtHorizonte.Visible = rbotPT.Checked
        lblHorizUnid.Visible = rbotPT.Checked
    End Sub

    ''' <summary>
    ''' Only records the click; validation and saving happen in frmDG_FormClosing, which reads this
    ''' flag together with DialogResult.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

    ''' <summary>
    ''' Checks the number of states against the same 2 to 20 rule used on closing, then counts the
    ''' rows of Tk_Res_FEA in AcqBcoTrab.mdb under AcqDirInst. With no rows it only informs the
    ''' user. Otherwise it opens frmSubsist modally with that count and the typed number of states,
    ''' whether or not that number has been saved yet.
    ''' </summary>
    Private Sub botSubsist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botSubsist.Click
        Dim ContaTmp, NumEH As Integer
        Try
            If Not (IsNumeric(txtNumEH.Text.Trim)) Then
                AcqMostraMensagem(TxtIdioma(14), Nothing, 0, Me.txtNumEH, -1, 0, 0)
                Exit Sub
            End If
            ' "Or" evaluates both sides, so CInt runs twice. For example, "1" and "21" are
            ' rejected while "2" and "20" pass.
            If CInt(Me.txtNumEH.Text) < 2 Or CInt(Me.txtNumEH.Text) > 20 Then
                AcqMostraMensagem(TxtIdioma(15), Nothing, 0, Me.txtNumEH, -1, 0, 0)
                Exit Sub
            End If
            NumEH = CInt(txtNumEH.Text)

            Dim BcoTrab As New _
                OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
            BcoTrab.Open()

            Dim Comando As OleDbCommand = New OleDbCommand("SELECT COUNT (*) FROM Tk_Res_FEA", BcoTrab)
            Dim ConjRegistros As OleDbDataReader = Comando.ExecuteReader()
            ' If no row is read, ContaTmp keeps its initial 0 and the no-reservoir message
            ' follows.
            If ConjRegistros.Read() Then
                ContaTmp = CInt(ConjRegistros.Item(0))
            End If
            ConjRegistros.Close()
            ConjRegistros = Nothing
            Comando.Dispose()

            ' The connection is closed on this path and just below, so it is no longer open while
            ' frmSubsist runs.
            If ContaTmp = 0 Then
                MessageBox.Show(TxtIdioma(22), "PelsaVex-AcquaNet", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                BcoTrab.Close()
                Exit Sub
            End If

            BcoTrab.Close()

            Dim FormSubsist As New frmSubsist(ContaTmp, NumEH)
            FormSubsist.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly.
            FormSubsist.Dispose()

        Catch Except As Exception
            MessageBox.Show(TxtIdioma(8) & " botSubsist_Click." & System.Environment.NewLine & _
                Except.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' An interval change also marks the start date as changed, because on save the start date is
    ''' re-fitted to the new interval and must then be written again.
    ''' </summary>
    Private Sub cboIntervalo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboIntervalo.SelectedIndexChanged
        If Carregou Then
            Mudou = True
            MudouIntervalo = True
            MudouDataHoraIni = True
            AcqAcertaIntervalo()
        End If
    End Sub

    ''' <summary>
    ''' Any of the seven boxes sets one shared flag, and the save then rewrites all seven values.
    ''' </summary>
    Private Sub ChkCte_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkCte_DemDem.CheckedChanged, chkCte_DemQnat.CheckedChanged, chkCte_LnkCmax.CheckedChanged, _
    chkCte_PasLanc.CheckedChanged, chkCte_PasQnat.CheckedChanged, chkCte_ResQnat.CheckedChanged, _
    chkCte_ResVmeta.CheckedChanged
        If Carregou Then
            Mudou = True
            MudouCteVars = True
        End If
    End Sub

    Private Sub dtmDataHoraIni_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles dtmDataHoraIni.ValueChanged
        If Carregou Then
            Mudou = True
            MudouDataHoraIni = True
        End If
    End Sub

    ''' <summary>
    ''' Cancel, or OK with nothing changed, closes without writing. Otherwise checks run in a fixed
    ''' order. The first failure shows its message against the offending box and cancels the close,
    ''' keeping the form open for correction. After all checks pass, AcqTkG is updated group by
    ''' group, and the shared routines save it and discard stored results.
    ''' </summary>
    Private Sub frmDG_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) _
    Handles MyBase.FormClosing
        Try

            ' OK with nothing changed closes without writing anything.
            ' Under Mono the OK button's DialogResult closes the form before its Click sets ClicouBotOk.
            If (ClicouBotOk Or DialogResult = DialogResult.OK) And Mudou Then

                ' Cleared so that after a cancelled close, a later close counts as OK only through
                ' a new click or DialogResult.
                ClicouBotOk = False

                ' The duration is checked only when its text was edited; an untouched value loaded
                ' from AcqTkG is not re-checked.
                If MudouDuracao Then
                    If Not (IsNumeric(txtDuracao.Text.Trim)) Then
                        AcqMostraMensagem(TxtIdioma(10), Nothing, 0, Me.txtDuracao, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtDuracao.Text) <= 0 Then
                        AcqMostraMensagem(TxtIdioma(11), Nothing, 0, Me.txtDuracao, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                End If

                ' The horizon is checked whenever tactical planning is selected, even if unedited,
                ' because a new duration may now be smaller. Example: duration 3 with horizon 4
                ' fails message 13. Duration 10 with horizon 6 fails the limit of 5.
                If rbotPT.Checked Then
                    If Not (IsNumeric(txtHorizonte.Text.Trim)) Then
                        AcqMostraMensagem(TxtIdioma(12), Nothing, 0, Me.txtHorizonte, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtHorizonte.Text) <= 0 Then
                        AcqMostraMensagem(TxtIdioma(21), Nothing, 0, Me.txtHorizonte, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtDuracao.Text) < CInt(Me.txtHorizonte.Text) Then
                        AcqMostraMensagem(TxtIdioma(13), Nothing, 0, Me.txtHorizonte, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtHorizonte.Text) > 5 Then
                        AcqMostraMensagem(TxtIdioma(20) & " " & Me.lblHorizUnid.Text, _
                            Nothing, 0, Me.txtHorizonte, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                End If

                ' This runs whenever hydrological states is selected. A count of 1 left over from
                ' calibration therefore fails here, and the user must type 2 to 20, which also
                ' sets MudouNumEH for the save below.
                If rbotEH.Checked Then
                    If Not (IsNumeric(txtNumEH.Text.Trim)) Then
                        AcqMostraMensagem(TxtIdioma(14), Nothing, 0, Me.txtNumEH, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtNumEH.Text) < 2 Or CInt(Me.txtNumEH.Text) > 20 Then
                        AcqMostraMensagem(TxtIdioma(15), Nothing, 0, Me.txtNumEH, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                End If

                ' Both tolerances are integers from 0 to 5 inclusive, checked only after an edit.
                If MudouTolerVol Then
                    If Not (IsNumeric(txtTolerVol.Text.Trim)) Then
                        AcqMostraMensagem(TxtIdioma(16), Nothing, 0, Me.txtTolerVol, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtTolerVol.Text) < 0 Or CInt(Me.txtTolerVol.Text) > 5 Then
                        AcqMostraMensagem(TxtIdioma(17), Nothing, 0, Me.txtTolerVol, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                End If

                If MudouTolerVaz Then
                    If Not (IsNumeric(txtTolerVaz.Text.Trim)) Then
                        AcqMostraMensagem(TxtIdioma(18), Nothing, 0, Me.txtTolerVaz, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                    If CInt(Me.txtTolerVaz.Text) < 0 Or CInt(Me.txtTolerVaz.Text) > 5 Then
                        AcqMostraMensagem(TxtIdioma(19), Nothing, 0, Me.txtTolerVaz, -1, 0, 0)
                        e.Cancel = True : Exit Sub
                    End If
                End If

                With AcqTkG

                    ' Changing the interval deletes dependent network data, so the user confirms
                    ' first; answering No keeps the form open with all flags intact. The new index
                    ' is stored and the start date is re-fitted to it before AcqAcertaBcoIntervalo
                    ' runs. The MudouDataHoraIni block below then saves that adjusted date.
                    If MudouIntervalo Then
                        If MessageBox.Show(TxtIdioma(9), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            e.Cancel = True : Exit Sub
                        End If
                        ' The position of the localised text among the three items gives the 0, 1
                        ' or 2 code used by frmDG_Load.
                        .AcqIntervalo = cboIntervalo.Items.IndexOf(cboIntervalo.Text)
                        dtmDataHoraIni.Value = _
                            AcqAcertaDataHoraIni(.AcqIntervalo, dtmDataHoraIni.Value)
                        AcqAcertaBcoIntervalo()
                    End If

                    If MudouDataHoraIni Then
                        .AcqDataHoraIni = dtmDataHoraIni.Value
                        AcqAcertaBcoDataHoraIni()
                        ' When the start date moves but the duration does not, the date-dependent
                        ' duration data is still updated here. If the duration also changed, the
                        ' next block performs that call instead, so it runs only once.
                        If Not (MudouDuracao) Then AcqAcertaBcoDuracaoData()
                    End If

                    If MudouDuracao Then
                        .AcqDuracao = CInt(txtDuracao.Text)
                        AcqAcertaBcoDuracaoData()
                        AcqAcertaBcoDuracaoNumValor()
                    End If

                    If rbotPT.Checked And MudouHorizonte Then
                        .AcqHorizonte = CInt(txtHorizonte.Text)
                        AcqAcertaBcoHorizonte()
                    End If

                    ' Continuous simulation stores type 0, removes tactical-planning data and
                    ' resets the horizon to 1 in AcqTkG. Tactical planning stores type 1 and
                    ' removes continuous-simulation data. This runs before the constant-variable
                    ' block, which reads the new AcqTipoSimul.
                    If MudouTipoSimul Then
                        If rbotSC.Checked Then
                            .AcqTipoSimul = 0
                            AcqAcertaBcoRemovePT()
                            .AcqHorizonte = 1
                        Else
                            .AcqTipoSimul = 1
                            AcqAcertaBcoRemoveSC()
                        End If
                    End If

                    ' Calibration forces a single state and writes it at once. Choosing
                    ' hydrological states leaves the count to the next block, which the validation
                    ' above guarantees will run with a value from 2 to 20.
                    If MudouOptCalc Then
                        If rbotCA.Checked Then
                            .AcqOptCalc = 0
                            .AcqNumEH = 1
                            AcqAcertaBcoNumEH()
                        Else
                            .AcqOptCalc = 1
                        End If
                    End If

                    If rbotEH.Checked And MudouNumEH Then
                        .AcqNumEH = CInt(txtNumEH.Text)
                        AcqAcertaBcoNumEH()
                    End If

                    ' Codes match frmDG_Load: Out-of-Kilter is 0 and PCX is 1. The objective
                    ' function below uses linear 0 and piecewise linear 1.
                    If MudouAlgOti Then
                        If rbotOUT.Checked Then
                            .AcqAlgOti = 0
                        Else
                            .AcqAlgOti = 1
                        End If
                    End If

                    If MudouTolerVol Then
                        .AcqTolerVol = CInt(txtTolerVol.Text)
                    End If

                    If MudouTolerVaz Then
                        .AcqTolerVaz = CInt(txtTolerVaz.Text)
                    End If

                    If MudouFuncObj Then
                        If rbotLin.Checked Then
                            .AcqFuncObj = 0
                        Else
                            .AcqFuncObj = 1
                        End If
                    End If

                    ' All seven flags are stored. Only DemDem, LnkCmax, PasLanc and ResVmeta also
                    ' update the database, and only when turned on. Each picks the SC or PT
                    ' routine from the simulation type already set above. Turning a flag off only
                    ' stores False.
                    If MudouCteVars Then
                        .AcqCte_DemDem = chkCte_DemDem.Checked
                        If .AcqCte_DemDem Then
                            If .AcqTipoSimul = 0 Then
                                AcqAcertaBcoVarCteSC("AcqDemDemSC")
                            Else
                                AcqAcertaBcoVarCtePT("AcqDemDemPT")
                            End If
                        End If
                        .AcqCte_DemQnat = chkCte_DemQnat.Checked
                        .AcqCte_LnkCmax = chkCte_LnkCmax.Checked
                        If .AcqCte_LnkCmax Then
                            If .AcqTipoSimul = 0 Then
                                AcqAcertaBcoVarCteSC("AcqLnkCmaxSC")
                            Else
                                AcqAcertaBcoVarCtePT("AcqLnkCmaxPT")
                            End If
                        End If
                        .AcqCte_PasLanc = chkCte_PasLanc.Checked
                        If .AcqCte_PasLanc Then
                            If .AcqTipoSimul = 0 Then
                                AcqAcertaBcoVarCteSC("AcqPasLancSC")
                            Else
                                AcqAcertaBcoVarCtePT("AcqPasLancPT")
                            End If
                        End If
                        .AcqCte_PasQnat = chkCte_PasQnat.Checked
                        .AcqCte_ResQnat = chkCte_ResQnat.Checked
                        .AcqCte_ResVmeta = chkCte_ResVmeta.Checked
                        If .AcqCte_ResVmeta Then
                            If .AcqTipoSimul = 0 Then
                                AcqAcertaBcoVarCteSC("AcqResVmetaSC")
                            Else
                                AcqAcertaBcoVarCtePT("AcqResVmetaPT")
                            End If
                        End If
                    End If

                End With

                ' Runs once after every group has been applied: persists AcqTkG, discards stored
                ' results and raises the shared AcqMudouRede flag.
                AcqSalvaTkGerais()
                AcqApagaResultadosBco()
                AcqMudouRede = True
            End If

        Catch Except As Exception
            MessageBox.Show(TxtIdioma(8) & " frmDG_FormClosing." & System.Environment.NewLine & _
                Except.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any error during validation or saving keeps the form open rather than closing with a
            ' partial save.
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' The strings are built outside the Try because the Catch message itself reads TxtIdioma(8).
    ''' Each helper is called right after its controls are set, so enabled states match the loaded
    ''' values. Carregou is set last, so none of these assignments count as user edits.
    ''' </summary>
    Private Sub frmDG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AcqMontaIdioma()

        Try

            ' 2 is the last index, so the loop adds the three interval names 0, 1 and 2.
            Const IntervaloTmp As Integer = 2 'mensal, diário ou horário
            Dim ContaTmp As Integer

            With AcqTkG

                With cboIntervalo.Items
                    .Clear()
                    For ContaTmp = 0 To IntervaloTmp
                        .Add(TxtIdioma(ContaTmp))
                    Next
                End With
                ' Selects the item whose position equals AcqIntervalo; an index outside 0 to 2
                ' throws and the form closes through the Catch.
                cboIntervalo.Text = CStr(cboIntervalo.Items(.AcqIntervalo))
                AcqAcertaIntervalo()
                dtmDataHoraIni.Value = .AcqDataHoraIni
                txtDuracao.Text = CStr(.AcqDuracao)
                txtHorizonte.Text = CStr(.AcqHorizonte)
                ' Each pair is set from a 0 or 1 code; any other stored value leaves both buttons
                ' of the pair unchecked.
                rbotSC.Checked = (.AcqTipoSimul = 0)
                rbotPT.Checked = (.AcqTipoSimul = 1)
                AcqAcertaTipoSimul()
                rbotCA.Checked = (.AcqOptCalc = 0)
                rbotEH.Checked = (.AcqOptCalc = 1)
                AcqAcertaOptCalc()
                txtNumEH.Text = CStr(.AcqNumEH)
                rbotOUT.Checked = (.AcqAlgOti = 0)
                rbotPCX.Checked = (.AcqAlgOti = 1)
                AcqAcertaAlgOti()
                rbotLin.Checked = (.AcqFuncObj = 0)
                rbotLinPartes.Checked = (.AcqFuncObj = 1)
                txtTolerVol.Text = CStr(.AcqTolerVol)
                txtTolerVaz.Text = CStr(.AcqTolerVaz)
                chkCte_DemDem.Checked = .AcqCte_DemDem
                chkCte_DemQnat.Checked = .AcqCte_DemQnat
                chkCte_LnkCmax.Checked = .AcqCte_LnkCmax
                chkCte_PasLanc.Checked = .AcqCte_PasLanc
                chkCte_PasQnat.Checked = .AcqCte_PasQnat
                chkCte_ResQnat.Checked = .AcqCte_ResQnat
                chkCte_ResVmeta.Checked = .AcqCte_ResVmeta

            End With

            ' Runs after AcqAcertaAlgOti, so the model check has the final say over whether
            ' tactical planning can be chosen at load.
            rbotPT.Enabled = (AcqModelo = AcqMod.dois)

            Carregou = True

        Catch Except As Exception
            MessageBox.Show(TxtIdioma(8) & " frmDG_Load." & System.Environment.NewLine & _
                Except.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Closing from Load after an error leaves ClicouBotOk and Mudou False, so FormClosing
            ' writes nothing.
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The event fires for both the button turning on and the one turning off, so each switch runs
    ''' the matching helper twice. The sender's Name selects which flag and helper apply.
    ''' </summary>
    Private Sub rbot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles rbotCA.CheckedChanged, rbotEH.CheckedChanged, rbotLin.CheckedChanged, _
    rbotLinPartes.CheckedChanged, rbotOUT.CheckedChanged, rbotPCX.CheckedChanged, rbotPT.CheckedChanged, _
    rbotSC.CheckedChanged
        If Carregou Then
            Mudou = True
            Select Case CType(sender, RadioButton).Name
                Case rbotSC.Name, rbotPT.Name : MudouTipoSimul = True : AcqAcertaTipoSimul()
                Case rbotCA.Name, rbotEH.Name : MudouOptCalc = True : AcqAcertaOptCalc()
                Case rbotOUT.Name, rbotPCX.Name : MudouAlgOti = True : AcqAcertaAlgOti()
                Case rbotLin.Name, rbotLinPartes.Name
                    MudouFuncObj = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Selecting all the text on entry lets typing replace the current number instead of adding to
    ''' it.
    ''' </summary>
    Private Sub Txt_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles txtDuracao.GotFocus, txtHorizonte.GotFocus, txtNumEH.GotFocus, _
    txtTolerVaz.GotFocus, txtTolerVol.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles txtDuracao.KeyPress, txtHorizonte.KeyPress, txtNumEH.KeyPress, _
    txtTolerVaz.KeyPress, txtTolerVol.KeyPress
        ' Setting Handled to True suppresses the key, so AcqObjKeyPress's result decides which
        ' characters reach these numeric boxes.
        e.Handled = AcqObjKeyPress(e.KeyChar, 0)
    End Sub

    ''' <summary>
    ''' Each box has its own flag, which limits which checks and writes frmDG_FormClosing performs
    ''' for that value.
    ''' </summary>
    Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtDuracao.TextChanged, txtHorizonte.TextChanged, txtNumEH.TextChanged, _
    txtTolerVaz.TextChanged, txtTolerVol.TextChanged
        If Carregou Then
            Mudou = True
            Select Case CType(sender, TextBox).Name
                Case txtDuracao.Name : MudouDuracao = True
                Case txtHorizonte.Name : MudouHorizonte = True
                Case txtNumEH.Name : MudouNumEH = True
                Case txtTolerVaz.Name : MudouTolerVaz = True
                Case txtTolerVol.Name : MudouTolerVol = True
            End Select
        End If
    End Sub

End Class
