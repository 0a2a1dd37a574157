' Runs the analysis/comparison dialog for several water-network databases. On load it reads the
' element names of each network into paired data and results list boxes, each item in the form
' "network: element", and selects every item. Each button turns the current selection into
' numbered records in the shared arrays of modVariaveisAcquaNetComum and then opens frmDados,
' frmResulSC or frmResumSC modally. The buttons split list items back into network and element
' names, resolve them to numbers through modRotinasAcquaNetComum, and tint the records in
' alternating colours whenever the network changes. The texts built by AcqMontaIdioma feed the
' captions, message boxes, chart legends and the show/hide toggle, so it has to run before
' anything reads TxtIdioma or Legendas.
Imports PelsaVex.AcquaNetComum

Public Class frmDefAnaCompSC
#Region "Variáveis Locais"
    'Vetor com as legendas
    Private Legendas() As String

    'Vetor que contém o texto em diferentes idiomas
    Private TxtIdioma() As String
#End Region

#Region "Montagem de Idiomas"
    ''' <summary>
    ''' Fills every caption, the 22 legend fragments and the six messages for the language in
    ''' AcqQualIdioma. botResul_Click reads Legendas by fixed index, and botResumRedes_Click
    ''' compares button text with TxtIdioma, so each language branch must keep the same index
    ''' meanings.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        'Seleciona o idioma
        ReDim Legendas(21)
        ' TxtIdioma holds six entries. 0 is the prefix of the load error message, 1 and 2 are the
        ' two states of the summary toggle, and 3 to 5 are the empty-selection warnings of the
        ' data, results and summary buttons.
        ReDim TxtIdioma(5)
        ' If AcqQualIdioma matches none of the three cases, the controls keep their designer
        ' captions and both arrays keep their freshly ReDim'd entries, which are Nothing.
        Select Case modVariaveisAcquaNetComum.AcqQualIdioma
            Case modVariaveisAcquaNetComum.AcqIdioma.AcqPort
                'Português
                botDadosDem.Text = "Dados"
                botDadosLnk.Text = "Dados"
                botDadosPas.Text = "Dados"
                botDadosRes.Text = "Dados"
                botMarca.Text = "Marcar elementos com base na rede 1"
                botResul.Text = "Resultados"
                botResumoDem.Text = "Resumo"
                botResumoLnk.Text = "Resumo"
                botResumoPas.Text = "Resumo"
                botResumoRes.Text = "Resumo"
                botSair.Text = "Sair"
                chkDem0.Text = "Demanda necessária (m³/s)"
                chkDem1.Text = "Déficit na demanda (m³/s)"
                chkDem2.Text = "Vazão natural (m³/s)"
                chkDem3.Text = "Vazão afluente (m³/s)"
                chkDem4.Text = "Vazão efluente (m³/s)"
                chkDem5.Text = "Vazão fornecida (m³/s)"
                chkDem6.Text = "Transferência de (m³/s)"
                chkDem7.Text = "Transferência para (m³/s)"
                chkLnk0.Text = "Vazão mínima (m³/s)"
                chkLnk1.Text = "Vazão máxima (m³/s)"
                chkLnk2.Text = "Vazão ótima (m³/s)"
                chkLnk3.Text = "Perda no link (m³/s)"
                chkPas0.Text = "Vazão natural (m³/s)"
                chkPas1.Text = "Vazão afluente (m³/s)"
                chkPas2.Text = "Vazão efluente (m³/s)"
                chkPas3.Text = "Transferência de (m³/s)"
                chkPas4.Text = "Lançamento (m³/s)"
                chkRes0.Text = "Volume inicial (Mm³)"
                chkRes1.Text = "Volume final (Mm³)"
                chkRes2.Text = "Volume meta (Mm³)"
                chkRes3.Text = "Volume vertido (Mm³)"
                chkRes4.Text = "Vazão natural (m³/s)"
                chkRes5.Text = "Vazão afluente (m³/s)"
                chkRes6.Text = "Vazão efluente (m³/s)"
                chkRes7.Text = "Evaporação (Mm³)"
                chkRes8.Text = "Transferência de (m³/s)"
                ' The text of this check box is the only hint to the user that it changes the
                ' legends. When it is checked, botResul_Click puts the element-type abbreviation
                ' in place of each element name.
                chkSist.Text = "Resultados do Sistema"
                grpDadDefDem.Text = "Escolha as demandas"
                grpDadDefLnk.Text = "Escolha os links"
                grpDadDefPas.Text = "Escolha os nós de passagem"
                grpDadDefRes.Text = "Escolha os reservatórios"
                grpDadEscolheDem.Text = "Escolha o dado"
                grpDadEscolheLnk.Text = "Escolha o dado"
                grpDadEscolhePas.Text = "Escolha o dado"
                grpDadEscolheRes.Text = "Escolha o dado"
                grpResDefDem.Text = "Escolha as demandas"
                grpResDefLnk.Text = "Escolha os links"
                grpResDefPas.Text = "Escolha os nós de passagem"
                grpResDefRes.Text = "Escolha os reservatórios"
                grpResEscolheDem.Text = "Escolha os resultados"
                grpResEscolheLnk.Text = "Escolha os resultados"
                grpResEscolhePas.Text = "Escolha os resultados"
                grpResEscolheRes.Text = "Escolha os resultados"
                ' Legendas layout: 0, 10, 15 and 17 are the type abbreviations for reservoirs,
                ' demands, passage nodes and links, each ending in a comma and used only in system
                ' mode. 1–9 are reservoir result labels, 11–14 are demand-only labels, 16 is the
                ' passage release label and 18–21 are the link labels.
                Legendas(0) = "Res,"
                Legendas(1) = "Vini (Mm³)"
                Legendas(2) = "Vfin (Mm³)"
                Legendas(3) = "Vmeta (Mm³)"
                Legendas(4) = "Vvert (Mm³)"
                Legendas(5) = "Qnat (m³/s)"
                Legendas(6) = "Qafl (m³/s)"
                Legendas(7) = "Qefl (m³/s)"
                Legendas(8) = "Evap (Mm³)"
                Legendas(9) = "TrDe (m³/s)"
                Legendas(10) = "Dem,"
                ' Only demand, deficit, supplied flow and transfer-to have their own entries.
                ' Demand results for natural, affluent and effluent flow and for transfer-from
                ' borrow reservoir entries 5–7 and 9.
                Legendas(11) = "Dem (m³/s)"
                Legendas(12) = "Def (m³/s)"
                Legendas(13) = "Qfornec (m³/s)"
                Legendas(14) = "TrPara (m³/s)"
                Legendas(15) = "Pas,"
                Legendas(16) = "Lanc (m³/s)"
                Legendas(17) = "Lnk,"
                Legendas(18) = "Qmin (m³/s)"
                Legendas(19) = "Qmax (m³/s)"
                Legendas(20) = "Qotm (m³/s)"
                Legendas(21) = "Perda (m³/s)"
                rbotDem0.Text = "Demanda"
                rbotDem1.Text = "Prioridade da demanda"
                rbotDem2.Text = "Lançamento"
                rbotDem3.Text = "Vazão natural"
                rbotLnk0.Text = "Características do link"
                rbotLnk1.Text = "Capacidade máxima"
                rbotPas0.Text = "Vazão natural"
                rbotPas1.Text = "Lançamento"
                rbotRes0.Text = "Volumes característicos"
                rbotRes1.Text = "Tabela cota x área x volume"
                rbotRes2.Text = "Prioridade do volume meta"
                rbotRes3.Text = "Volume meta"
                rbotRes4.Text = "Vazão natural"
                rbotRes5.Text = "Taxa de evaporação"
                tabpgDad.Text = "Dados"
                tabpgRes.Text = "Resultados"
                tabpgDadRes.Text = "Reservatórios"
                tabpgDadDem.Text = "Demandas"
                tabpgDadPas.Text = "Nós de passagem"
                tabpgDadLnk.Text = "Links"
                ' The result sub-tabs copy the captions just set on the data sub-tabs, so each
                ' pair always reads the same in the chosen language.
                tabpgResRes.Text = tabpgDadRes.Text
                tabpgResDem.Text = tabpgDadDem.Text
                tabpgResPas.Text = tabpgDadPas.Text
                tabpgResLnk.Text = tabpgDadLnk.Text
                ' Shown with " frmDefAnaCompSC_Load." and the exception text when the load fails.
                TxtIdioma(0) = "Erro na rotina"
                ' Entries 1 and 2 must differ, because botResumRedes_Click decides whether to show
                ' or hide the summary by comparing the button's current text with entry 1.
                TxtIdioma(1) = "Mostrar resumo das redes"
                TxtIdioma(2) = "Ocultar resumo das redes"
                ' Entries 3, 4 and 5 are shown by the data, results and summary buttons when their
                ' count of selected items comes out as zero.
                TxtIdioma(3) = "Para visualizar os dados é necessário escolher algum elemento."
                TxtIdioma(4) = "Para visualizar os resultados é necessário que exista pelo menos um elemento e um resultado do mesmo tipo selecionados."
                TxtIdioma(5) = "Para visualizar o resumo é necessário que exista pelo menos um elemento selecionado."
                Me.Text = "Análise/Comparação"
            ' The English branch keeps the same index layout for Legendas and TxtIdioma as the
            ' Portuguese one, with flow abbreviations starting with F instead of Q.
            Case modVariaveisAcquaNetComum.AcqIdioma.AcqIngl
                'Inglês
                botDadosDem.Text = "Data"
                botDadosLnk.Text = "Data"
                botDadosPas.Text = "Data"
                botDadosRes.Text = "Data"
                botResul.Text = "Results"
                botResumoDem.Text = "Summary"
                botResumoLnk.Text = "Summary"
                botResumoPas.Text = "Summary"
                botResumoRes.Text = "Summary"
                botSair.Text = "Exit"
                chkDem0.Text = "Needed demand (m³/s)"
                chkDem1.Text = "Deficit on demand (m³/s)"
                chkDem2.Text = "Natural flow (m³/s)"
                chkDem3.Text = "Affluent flow (m³/s)"
                chkDem4.Text = "Effluent flow (m³/s)"
                chkDem5.Text = "Supplied flow (m³/s)"
                chkDem6.Text = "Transference from (m³/s)"
                chkDem7.Text = "Transference to (m³/s)"
                chkLnk0.Text = "Minimum flow (m³/s)"
                chkLnk1.Text = "Maximum flow (m³/s)"
                chkLnk2.Text = "Optimum flow (m³/s)"
                chkLnk3.Text = "Loss in the link (m³/s)"
                chkPas0.Text = "Natural flow (m³/s)"
                chkPas1.Text = "Affluent flow (m³/s)"
                chkPas2.Text = "Effluent flow (m³/s)"
                chkPas3.Text = "Transference from (m³/s)"
                chkRes0.Text = "Initial storage (Mm³)"
                chkRes1.Text = "Final storage (Mm³)"
                chkRes2.Text = "Goal storage (Mm³)"
                chkRes3.Text = "Spillover storage (Mm³)"
                chkRes4.Text = "Natural flow (m³/s)"
                chkRes5.Text = "Affluent flow (m³/s)"
                chkRes6.Text = "Effluent flow (m³/s)"
                chkRes7.Text = "Evaporation (Mm³)"
                chkRes8.Text = "Transference from (m³/s)"
                chkSist.Text = "System Results"
                grpDadDefDem.Text = "Choice demands"
                grpDadDefLnk.Text = "Choice links"
                grpDadDefPas.Text = "Choice passages"
                grpDadDefRes.Text = "Choice reservoirs"
                grpDadEscolheDem.Text = "Choice the data"
                grpDadEscolheLnk.Text = "Choice the data"
                grpDadEscolhePas.Text = "Choice the data"
                grpDadEscolheRes.Text = "Choice the data"
                grpResDefDem.Text = "Choice demands"
                grpResDefLnk.Text = "Choice links"
                grpResDefPas.Text = "Choice passages"
                grpResDefRes.Text = "Choice reservoirs"
                grpResEscolheDem.Text = "Choice the results"
                grpResEscolheLnk.Text = "Choice the results"
                grpResEscolhePas.Text = "Choice the results"
                grpResEscolheRes.Text = "Choice the results"
                ' The legend indices have the same meanings as in the Portuguese branch. Only the
                ' wording changes, so the fixed indices in botResul_Click stay valid.
                Legendas(0) = "Res,"
                Legendas(1) = "Vini (Mm³)"
                Legendas(2) = "Vfin (Mm³)"
                Legendas(3) = "Vgoal (Mm³)"
                Legendas(4) = "Vover (Mm³)"
                Legendas(5) = "Fnat (m³/s)"
                Legendas(6) = "Faffl (m³/s)"
                Legendas(7) = "Feffl (m³/s)"
                Legendas(8) = "Evap (Mm³)"
                Legendas(9) = "TrFrom (m³/s)"
                Legendas(10) = "Dem,"
                Legendas(11) = "Dem (m³/s)"
                Legendas(12) = "Def (m³/s)"
                Legendas(13) = "Qsup (m³/s)"
                Legendas(14) = "TrTo (m³/s)"
                Legendas(15) = "Pas,"
                Legendas(16) = "Rel (m³/s)"
                Legendas(17) = "Lnk,"
                Legendas(18) = "Fmin (m³/s)"
                Legendas(19) = "Fmax (m³/s)"
                Legendas(20) = "Fopt (m³/s)"
                Legendas(21) = "Loss (m³/s)"
                rbotDem0.Text = "Demand"
                rbotDem1.Text = "Demand priority"
                rbotDem3.Text = "Natural flow"
                rbotLnk0.Text = "Link characteristics"
                rbotLnk1.Text = "Maximum capacity"
                rbotPas0.Text = "Natural flow"
                rbotRes0.Text = "Characteristic storages"
                rbotRes1.Text = "Table elevation x area x storage"
                rbotRes2.Text = "Goal storage priority"
                rbotRes3.Text = "Goal storage"
                rbotRes4.Text = "Natural flow"
                rbotRes5.Text = "Evaporation rate"
                tabpgDad.Text = "Data"
                tabpgRes.Text = "Results"
                tabpgDadRes.Text = "Reservoirs"
                tabpgDadDem.Text = "Demands"
                tabpgDadPas.Text = "Passages"
                tabpgDadLnk.Text = "Links"
                tabpgResRes.Text = tabpgDadRes.Text
                tabpgResDem.Text = tabpgDadDem.Text
                tabpgResPas.Text = tabpgDadPas.Text
                tabpgResLnk.Text = tabpgDadLnk.Text
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "Show networks summary"
                TxtIdioma(2) = "Hide networks summary"
                TxtIdioma(3) = "To visualize data it's necessary to choose one element."
                TxtIdioma(4) = "To visualize the results it's necessary that at least one element and one result of the same type are selected."
                TxtIdioma(5) = "To visualize the summary it's necessary that at least one element is selected."
                Me.Text = "Analysis/Comparison"
            ' The Spanish branch uses the same index layout and uses C for flow abbreviations.
            Case modVariaveisAcquaNetComum.AcqIdioma.AcqSpa
                'Espanhol
                botDadosDem.Text = "Datos"
                botDadosLnk.Text = "Datos"
                botDadosPas.Text = "Datos"
                botDadosRes.Text = "Datos"
                botResul.Text = "Resultados"
                botResumoDem.Text = "Resumen"
                botResumoLnk.Text = "Resumen"
                botResumoPas.Text = "Resumen"
                botResumoRes.Text = "Resumen"
                botSair.Text = "Salir"
                chkDem0.Text = "Demanda necesaria (m³/s)"
                chkDem1.Text = "Déficit en la demanda (m³/s)"
                chkDem2.Text = "Caudal natural (m³/s)"
                chkDem3.Text = "Caudal afluente (m³/s)"
                chkDem4.Text = "Caudal efluente (m³/s)"
                chkDem5.Text = "Caudal suministrado (m³/s)"
                chkDem6.Text = "Transferencia de (m³/s)"
                chkDem7.Text = "Transferencia para (m³/s)"
                chkLnk0.Text = "Caudal mínimo (m³/s)"
                chkLnk1.Text = "Caudal máximo (m³/s)"
                chkLnk2.Text = "Caudal óptimo (m³/s)"
                chkLnk3.Text = "Pérdida en el vínculo (m³/s)"
                chkPas0.Text = "Caudal natural (m³/s)"
                chkPas1.Text = "Caudal afluente (m³/s)"
                chkPas2.Text = "Caudal efluente (m³/s)"
                chkPas3.Text = "Transferencia de (m³/s)"
                chkRes0.Text = "Volumen inicial (Mm³)"
                chkRes1.Text = "Volumen final (Mm³)"
                chkRes2.Text = "Volumen meta (Mm³)"
                chkRes3.Text = "Volumen vertido (Mm³)"
                chkRes4.Text = "Caudal natural (m³/s)"
                chkRes5.Text = "Caudal afluente (m³/s)"
                chkRes6.Text = "Caudal efluente (m³/s)"
                chkRes7.Text = "Evaporación (Mm³)"
                chkRes8.Text = "Transferência de (m³/s)"
                chkSist.Text = "Resultados del sistema"
                grpDadDefDem.Text = "Escoja demandas"
                grpDadDefLnk.Text = "Escoja links"
                grpDadDefPas.Text = "Escoja passagem"
                grpDadDefRes.Text = "Escoja almacenamiento"
                grpDadEscolheDem.Text = "Escoja lo dato"
                grpDadEscolheLnk.Text = "Escoja lo dato"
                grpDadEscolhePas.Text = "Escoja lo dato"
                grpDadEscolheRes.Text = "Escoja lo dato"
                grpResDefDem.Text = "Escoja demandas"
                grpResDefLnk.Text = "Escoja links"
                grpResDefPas.Text = "Escoja passagem"
                grpResDefRes.Text = "Escoja almacenamiento"
                grpResEscolheDem.Text = "Escoja los resultados"
                grpResEscolheLnk.Text = "Escoja los resultados"
                grpResEscolhePas.Text = "Escoja los resultados"
                grpResEscolheRes.Text = "Escoja los resultados"
                Legendas(0) = "Res,"
                Legendas(1) = "Vini (Mm³)"
                Legendas(2) = "Vfin (Mm³)"
                Legendas(3) = "Vmeta (Mm³)"
                Legendas(4) = "Vvert (Mm³)"
                Legendas(5) = "Cnat (m³/s)"
                Legendas(6) = "Cafl (m³/s)"
                Legendas(7) = "Cefl (m³/s)"
                Legendas(8) = "Evap (Mm³)"
                Legendas(9) = "TrDe (m³/s)"
                Legendas(10) = "Dem,"
                Legendas(11) = "Dem (m³/s)"
                Legendas(12) = "Def (m³/s)"
                Legendas(13) = "Csumi (m³/s)"
                Legendas(14) = "TrPara (m³/s)"
                Legendas(15) = "Pas,"
                Legendas(16) = "Desc (m³/s)"
                ' In Spanish the system-mode abbreviation for links is "Vín," instead of "Lnk,",
                ' to match the "Vínculos" tab caption.
                Legendas(17) = "Vín,"
                Legendas(18) = "Cmin (m³/s)"
                Legendas(19) = "Cmax (m³/s)"
                Legendas(20) = "Copt (m³/s)"
                Legendas(21) = "Perd (m³/s)"
                rbotDem0.Text = "Demanda"
                rbotDem1.Text = "Prioridad de la demanda"
                rbotDem3.Text = "Caudal natural"
                rbotLnk0.Text = "Características del vínculo"
                rbotLnk1.Text = "Capacidad máxima"
                rbotPas0.Text = "Caudal natural"
                rbotRes0.Text = "Volúmenes característicos"
                rbotRes1.Text = "Tabla cota x área x volumen"
                rbotRes2.Text = "Prioridad del volume meta"
                rbotRes3.Text = "Volume meta"
                rbotRes4.Text = "Caudal natural"
                rbotRes5.Text = "Tasa de evaporación"
                tabpgDad.Text = "Datos"
                tabpgRes.Text = "Resultados"
                tabpgDadRes.Text = "Almacenamientos"
                tabpgDadDem.Text = "Demandas"
                tabpgDadPas.Text = "Pasajes"
                tabpgDadLnk.Text = "Vínculos"
                tabpgResRes.Text = tabpgDadRes.Text
                tabpgResDem.Text = tabpgDadDem.Text
                tabpgResPas.Text = tabpgDadPas.Text
                tabpgResLnk.Text = tabpgDadLnk.Text
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Mostrar resumen de las redes"
                TxtIdioma(2) = "Ocultar resumen de las redes"
                TxtIdioma(3) = "Para visualizar los datos es necesario escoger algún elemento."
                TxtIdioma(4) = "Para visualizar los resultados es necesario que exista por lo menos un elemento y un resultado del mismo tipo seleccionados."
                TxtIdioma(5) = "Para visualizar el resumen es necesario que exista por lo menos un elemento seleccionado."
                Me.Text = "Análisis/Comparación"
        End Select
    End Sub
#End Region

#Region "Botões de dados"
    ''' <summary>
    ''' One handler serves the four data buttons. It picks the list, radio group, element-type code
    ''' and tint for the pressed button, records the chosen data kind in AcqDados, writes one
    ''' AcqVarDados record per selected item and opens frmDados modally to show them.
    ''' </summary>
    Private Sub botDados_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botDadosDem.Click, botDadosLnk.Click, botDadosPas.Click, botDadosRes.Click
        ' NumRede counts the records written (1-based). NumPtoAux counts the network colour
        ' groups. NumRedeAnt holds the network of the previous record, and Tipo is the
        ' element-type code passed to the name lookup.
        Dim NumRede, R, G, B, i, NumPtoAux, NumRedeAnt, Tipo As Integer
        ' The array has room for the six reservoir radio buttons. Demands fill four slots and
        ' passages and links fill two, and the search loop of each case stops before the unfilled
        ' slots.
        Dim rbotDad(5) As RadioButton
        Dim lstDadDef As ListBox = Nothing
        ' The button is identified by Name, so renaming one of the four buttons in the designer
        ' keeps working, because both sides of the comparison read the same property.
        Select Case DirectCast(sender, System.Windows.Forms.Button).Name
            Case botDadosRes.Name
                lstDadDef = lstDadDefRes
                rbotDad(0) = rbotRes0
                rbotDad(1) = rbotRes1
                rbotDad(2) = rbotRes2
                rbotDad(3) = rbotRes3
                rbotDad(4) = rbotRes4
                rbotDad(5) = rbotRes5
                ' The loop finds the first checked radio button. If none is checked it ends with i
                ' one past the last index, no Case matches and AcqDados keeps its previous value.
                ' Load checks the first button of each group, so one is normally checked.
                For i = 0 To 5
                    If rbotDad(i).Checked Then Exit For
                Next i
                Select Case i
                    Case 0
                        ' AcqDados is a shared setting, so frmDados learns which data set to
                        ' display from this value and not from anything passed to its constructor.
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadVolCar
                    Case 1
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadTabCAV
                    Case 2
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadPriMet
                    Case 3
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadVolMet
                    Case 4
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadVazNat
                    Case 5
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadTaxEva
                End Select
                ' Element-type codes used across this form: 1 passage node, 2 reservoir, 3 demand,
                ' 5 link. Codes 1–3 go to AcqNomeToNumPontoAnaComp, while links take the separate
                ' link lookup further down.
                Tipo = 2 'Reservatório
                ' R, G and B give the tint of even-numbered network groups. Odd groups are always
                ' white, so consecutive networks alternate between white and this colour.
                R = 224 ' cor de fundo do reservatório
                G = 255
                B = 255
            Case botDadosDem.Name
                lstDadDef = lstDadDefDem
                rbotDad(0) = rbotDem0
                rbotDad(1) = rbotDem1
                rbotDad(2) = rbotDem2
                rbotDad(3) = rbotDem3
                For i = 0 To 3
                    If rbotDad(i).Checked Then Exit For
                Next i
                Select Case i
                    Case 0
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadDem
                    Case 1
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadPri
                    Case 2
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadDemVa
                    Case 3
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadVazNatDem
                End Select
                Tipo = 3 'Demanda
                R = 255 'Cor de fundo da demanda
                G = 224
                B = 255
            Case botDadosPas.Name
                lstDadDef = lstDadDefPas
                rbotDad(0) = rbotPas0
                rbotDad(1) = rbotPas1
                For i = 0 To 1
                    If rbotDad(i).Checked Then Exit For
                Next i
                Select Case i
                    Case 0
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadVazNatPas
                    Case 1
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadLanc
                End Select
                Tipo = 1 'Nó de passagem
                R = 255 'Cor de fundo do nó de passagem
                G = 224
                B = 224
            Case botDadosLnk.Name
                lstDadDef = lstDadDefLnk
                rbotDad(0) = rbotLnk0
                rbotDad(1) = rbotLnk1
                For i = 0 To 1
                    If rbotDad(i).Checked Then Exit For
                Next i
                Select Case i
                    Case 0
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadCarLnk
                    Case 1
                        modVariaveisAcquaNetComum.AcqDados = modVariaveisAcquaNetComum.AcqDad.AcqDadCapMax
                End Select
                Tipo = 5 'Link
                R = 255 'Cor de fundo do link
                G = 255
                B = 192
        End Select
        'Conta o número de selecionados
        modVariaveisAcquaNetComum.AcqTotDados = 0
        ' The selected items are counted first, because the count sizes AcqVarDados. With nothing
        ' selected the method stops before the ReDim, so earlier records stay untouched.
        With lstDadDef
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then modVariaveisAcquaNetComum.AcqTotDados += 1
            Next i
        End With
        If modVariaveisAcquaNetComum.AcqTotDados = 0 Then
            ' The warning uses TxtIdioma(3), so it appears in the current language.
            MessageBox.Show(TxtIdioma(3), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' ReDim without Preserve discards any earlier records and creates indices 0 to the count.
        ' Only 1 to the count are filled below, so index 0 is never used.
        ReDim modVariaveisAcquaNetComum.AcqVarDados(modVariaveisAcquaNetComum.AcqTotDados)
        ' NumRede starts at 0 and is raised before each write, so the first record lands at index
        ' 1, matching the 1-based layout.
        NumRede = 0
        ' NumPtoAux starts at 1 so that the first network group is odd and painted white.
        NumPtoAux = 1
        For i = 0 To lstDadDef.Items.Count - 1
            If lstDadDef.GetSelected(i) Then
                'Preenche o vetor com as descrições dos elementos
                NumRede += 1 'Registra a 1ª dimensão do vetor AcqVarDados
                With modVariaveisAcquaNetComum.AcqVarDados(NumRede)
                    ' The network name is everything before the first colon. For "NetA: Dam 1"
                    ' this gives "NetA". A network name that itself contained a colon would be cut
                    ' at that colon.
                    .AcqNomeRede = lstDadDef.Items.Item(i).ToString.Substring(0, lstDadDef.Items.Item(i).ToString.IndexOf(":"))
                    ' The element name starts two characters after the colon, skipping the colon
                    ' and the following space that Load inserts. "NetA: Dam 1" gives "Dam 1", and
                    ' colons inside element names survive.
                    .AcqNomeElemento = lstDadDef.Items.Item(i).ToString.Substring(lstDadDef.Items.Item(i).ToString.IndexOf(":") + 2)
                    ' The network number comes from the name, so the name prefix written by Load
                    ' has to be the one that AcqNomeToNumRede recognises.
                    .AcqNumRede = modRotinasAcquaNetComum.AcqNomeToNumRede(.AcqNomeRede)
                    ' Links are looked up by a separate routine that takes no type code. All other
                    ' types pass Tipo (1, 2 or 3).
                    If Not Tipo = 5 Then 'Não é link
                        .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumPontoAnaComp(.AcqNomeElemento, .AcqNumRede, Tipo)
                    Else
                        .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumLinkAnaComp(.AcqNomeElemento, .AcqNumRede)
                    End If
                    ' The first record only seeds NumRedeAnt. Its group number stays at 1 whatever
                    ' its network is.
                    If NumRede = 1 Then 'Primeiro elemento
                        NumRedeAnt = .AcqNumRede 'Guarda a rede
                    Else
                        ' The group counter rises only when consecutive selected records come from
                        ' different networks. Load appends each network's items as one block, so
                        ' each network normally forms one group.
                        If .AcqNumRede <> NumRedeAnt Then 'Não é a mesma rede que a anterior
                            NumPtoAux += 1
                            NumRedeAnt = .AcqNumRede
                        End If
                    End If
                    ' Worked example: selections from NetA, NetA, NetB, NetC give groups 1, 1, 2,
                    ' 3 and so the colours white, white, tint, white.
                    If NumPtoAux Mod 2 = 1 Then 'Os elementos de número ímpar
                        .AcqCorR = 255
                        .AcqCorG = 255
                        .AcqCorB = 255
                    Else 'Os elementos de número par 
                        .AcqCorR = R
                        .AcqCorG = G
                        .AcqCorB = B
                    End If
                End With
            End If
        Next i
        ' The comparison flag is set before the dialog opens and is not cleared in this form.
        ' Other forms that read it will still see True after the dialog closes.
        modVariaveisAcquaNetComum.AcqEstaComparando = True
        Dim FormDad As New frmDados
        ' ShowDialog blocks until frmDados closes. Dispose then frees the form, because a modal
        ' form is not disposed on close.
        FormDad.ShowDialog()
        FormDad.Dispose()
    End Sub
#End Region

#Region "Botão Marcar"
    ' Este botão seleciona na segunda e terceira rede (sempre subordinadas) os
    ' elementos que existem com o mesmo nome e que estão selecionados na primeira rede.
    Private Sub botMarca_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) _
                               Handles botMarca.Click
        ' Works on the list box of whichever data or results sub-tab is visible. It treats the
        ' first NumPto items as the first network's, because Load appends the first network's
        ' names before the others.
        Dim i, j, NumPto As Integer
        Dim NomeElem As String
        Dim lstDef As ListBox = Nothing
        Dim SelTab As String
        ' Verifica se está em Dados ou em Resultados
        If tabAnaComp.SelectedTab.Name = tabpgDad.Name Then
            ' Está em Dados, verifica qual é o Tipo
            SelTab = tabDados.SelectedTab.Name
            ' NumPto is taken from the counts stored for network 1. If it differed from the number
            ' of names Load added for that network, the boundary between network 1 and the rest of
            ' the list would shift.
            If SelTab = tabpgDadRes.Name Then
                lstDef = lstDadDefRes
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotRes
            ElseIf SelTab = tabpgDadDem.Name Then
                lstDef = lstDadDefDem
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotDem
            ElseIf SelTab = tabpgDadPas.Name Then
                lstDef = lstDadDefPas
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotPas
            ElseIf SelTab = tabpgDadLnk.Name Then
                lstDef = lstDadDefLnk
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotLnk
            End If
        Else
            ' Está em Resultados, verifica qual é o Tipo
            SelTab = tabResul.SelectedTab.Name
            If SelTab = tabpgResRes.Name Then
                lstDef = lstResDefRes
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotRes
            ElseIf SelTab = tabpgResDem.Name Then
                lstDef = lstResDefDem
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotDem
            ElseIf SelTab = tabpgResPas.Name Then
                lstDef = lstResDefPas
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotPas
            ElseIf SelTab = tabpgResLnk.Name Then
                lstDef = lstResDefLnk
                NumPto = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTotLnk
            End If
        End If
        ' Zera as escolhas da rede 2
        With lstDef
            ' Every item after the first network's block is deselected first, so marks left from
            ' an earlier selection do not survive the re-marking. Example: with 3 names from
            ' network 1 and 2 from network 2, indexes 3 and 4 are cleared.
            For i = NumPto To .Items.Count - 1
                .SetSelected(i, False)
            Next i
            ' Only the first network's items drive the marking. Their own selection is read and
            ' never changed.
            For i = 0 To NumPto - 1
                ' Verifica se o item está escolhido na rede 1
                If .GetSelected(i) Then
                    ' Se estiver escolhido, elimina o que tiver antes do valor separador para ver se o nome é igual ao da rede 1
                    NomeElem = .Items.Item(i).ToString.Substring(.Items.Item(i).ToString.IndexOf(":") + 2).ToUpper
                    ' Names are compared after ToUpper, so "Dam" in network 1 marks "DAM" in later
                    ' networks. Every match is selected, including several items with the same
                    ' name in one network.
                    For j = NumPto To .Items.Count - 1
                        ' Elimina o que tiver antes do valor separador para ver se o nome é igual ao da rede 1
                        If .Items.Item(j).ToString.Substring(.Items.Item(j).ToString.IndexOf(":") + 2).ToUpper = NomeElem Then
                            ' Se tiver, marca na segunda e terceira rede.
                            .SetSelected(j, True)
                        End If
                    Next j
                End If
            Next i
        End With
    End Sub
#End Region

#Region "Botão Resul"
    ''' <summary>
    ''' Builds one AcqVarResul record per pair of checked result and selected element, in the order
    ''' reservoirs, demands, passages, links. It numbers the records into per-network order groups
    ''' and colour groups, fills their legends and volume/flow flags, and opens frmResulSC modally.
    ''' </summary>
    Private Sub botResul_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botResul.Click
        ' PtoSC is the list index. NumOrdem numbers order groups and is raised at each network
        ' change within one result's pass. NumRedeAnt tracks that pass, while NumRedeAntCor tracks
        ' colour changes across all records.
        Dim i, PtoSC, NumPtoAux, NumRedeAnt, NumRedeAntCor, NumRede, NumOrdem As Integer
        ' The array sizes match the number of result check boxes per type: 9 for reservoirs, 5 for
        ' passages and 4 for links, with 8 for demands on the next line.
        Dim ChkSCRes(8), ChkSCPas(4), ChkSCLnk(3) As CheckBox
        Dim ChkSCDem(7) As CheckBox
        ' Both arrays are indexed 0 reservoir, 1 demand, 2 passage, 3 link, the same order as
        ' lstResDef. TotPtoTipo counts selected elements and IndChkSCTipo counts checked results.
        Dim TotPtoTipo(3), IndChkSCTipo(3) As Integer
        Dim lstResDef(3) As ListBox
        Dim Legenda As String
        'Atribui as variáveis checkbox aos vetores
        ChkSCDem(0) = chkDem0
        ChkSCDem(1) = chkDem1
        ChkSCDem(2) = chkDem2
        ChkSCDem(3) = chkDem3
        ChkSCDem(4) = chkDem4
        ChkSCDem(5) = chkDem5
        ChkSCDem(6) = chkDem6
        ChkSCDem(7) = chkDem7
        ChkSCLnk(0) = chkLnk0
        ChkSCLnk(1) = chkLnk1
        ChkSCLnk(2) = chkLnk2
        ChkSCLnk(3) = chkLnk3
        ChkSCPas(0) = chkPas0
        ChkSCPas(1) = chkPas1
        ChkSCPas(2) = chkPas2
        ChkSCPas(3) = chkPas3
        ChkSCPas(4) = chkPas4
        ChkSCRes(0) = chkRes0
        ChkSCRes(1) = chkRes1
        ChkSCRes(2) = chkRes2
        ChkSCRes(3) = chkRes3
        ChkSCRes(4) = chkRes4
        ChkSCRes(5) = chkRes5
        ChkSCRes(6) = chkRes6
        ChkSCRes(7) = chkRes7
        ChkSCRes(8) = chkRes8
        ' This order fixes which list feeds which type index, and must stay aligned with
        ' TotPtoTipo and IndChkSCTipo.
        lstResDef(0) = lstResDefRes
        lstResDef(1) = lstResDefDem
        lstResDef(2) = lstResDefPas
        lstResDef(3) = lstResDefLnk
        'conta o total de dados sc selecionados
        modVariaveisAcquaNetComum.AcqTotResulSC = 0
        modVariaveisAcquaNetComum.AcqTotResulSCsist = 0
        ' System mode is captured once and then decides the legend form of every record built
        ' below.
        modVariaveisAcquaNetComum.AcqResulSist = chkSist.Checked
        ' Verifica se foram selecionados resultados a nível de sistema e conta o total
        ' por tipo de elementos (Res, Dem, Pas e Lnk).
        For i = 0 To 3
            ' Selected elements are counted per type. The counters are fresh locals, so they start
            ' at zero on every click.
            With lstResDef(i)
                For PtoSC = 0 To .Items.Count - 1
                    If .GetSelected(PtoSC) Then TotPtoTipo(i) += 1
                Next PtoSC
            End With
        Next i
        ' Agora conta o total de resultados selecionados por tipo de elementos
        For i = 0 To 8 'Res
            ' Only Checked is read. A check box disabled by Load still counts if it is checked.
            If ChkSCRes(i).Checked = True Then IndChkSCTipo(0) += 1
        Next i
        For i = 0 To 7 'Dem
            If ChkSCDem(i).Checked = True Then IndChkSCTipo(1) += 1
        Next i
        For i = 0 To 4 'Pas
            If ChkSCPas(i).Checked = True Then IndChkSCTipo(2) += 1
        Next i
        For i = 0 To 3 'Lnk
            If ChkSCLnk(i).Checked = True Then IndChkSCTipo(3) += 1
        Next i
        For i = 0 To 3
            ' The total is the sum over types of selected elements times checked results. Example:
            ' 2 reservoirs × 3 reservoir results + 4 demands × 1 demand result = 10 records.
            modVariaveisAcquaNetComum.AcqTotResulSC += TotPtoTipo(i) * IndChkSCTipo(i)
        Next i
        'Verifica se foram selecionadas variáveis de resultados do SC
        If modVariaveisAcquaNetComum.AcqTotResulSC = 0 Then
            ' Zero means no type has both a selected element and a checked result, for example
            ' demands selected but only reservoir results checked.
            MessageBox.Show(TxtIdioma(4), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        'Preenche o vetor com as descrições dos elementos
        ReDim modVariaveisAcquaNetComum.AcqVarResul(modVariaveisAcquaNetComum.AcqTotResulSC)
        NumRede = 0
        NumOrdem = 0
        ' Colour groups start at 1 (white) and, unlike NumOrdem, carry on across all four types
        ' without a reset.
        NumPtoAux = 1
        ' Both flags start false and are switched on by the results actually written, so
        ' frmResulSC can tell whether volume series, flow series or both are present.
        modVariaveisAcquaNetComum.AcqExisteResulVaz = False
        modVariaveisAcquaNetComum.AcqExisteResulVol = False
        'Reservatórios
        If TotPtoTipo(0) > 0 And IndChkSCTipo(0) > 0 Then
            ' The outer loop runs over results and the inner loop over elements, so records are
            ' grouped by result first and keep list order inside each result.
            For i = 0 To 8
                If ChkSCRes(i).Checked = True Then
                    'Verifica quantos pontos de cada tipo do sistema composto foram selecionados
                    'Reservatórios
                    NumRedeAnt = 0
                    ' NumRedeAnt was just reset to 0 for this result, so the first element with a
                    ' nonzero network number opens a new order group, and each result gets its own
                    ' order numbers.
                    For PtoSC = 0 To lstResDef(0).Items.Count - 1
                        If lstResDef(0).GetSelected(PtoSC) Then
                            ' NumRede is the shared record index across all four types, which is
                            ' why it is never reset between blocks.
                            NumRede += 1 'Registra a 1ª dimensão do vetor AcqVarResul
                            With modVariaveisAcquaNetComum.AcqVarResul(NumRede)
                                .AcqNomeRede = lstResDef(0).Items.Item(PtoSC).ToString.Substring(0, lstResDef(0).Items.Item(PtoSC).ToString.IndexOf(":"))
                                .AcqNomeElemento = lstResDef(0).Items.Item(PtoSC).ToString.Substring(lstResDef(0).Items.Item(PtoSC).ToString.IndexOf(":") + 2)
                                .AcqNumRede = modRotinasAcquaNetComum.AcqNomeToNumRede(.AcqNomeRede)
                                ' Type code 2 looks the name up among reservoirs.
                                .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumPontoAnaComp(.AcqNomeElemento, .AcqNumRede, 2)
                                ' The table name and key column say where this result is stored.
                                ' Points use the "NumPto" key and links use "NumLnk".
                                .AcqNomeTab = "AcqResulResSC"
                                .AcqTipoResul = "NumPto"
                                ' Worked example: two checked reservoir results over elements from
                                ' networks 1, 1, 2 give order numbers 1, 1, 2 for the first result
                                ' and 3, 3, 4 for the second.
                                If .AcqNumRede <> NumRedeAnt Then 'Não é a mesma rede que a anterior
                                    NumOrdem += 1
                                    NumRedeAnt = .AcqNumRede
                                End If
                                .AcqOrdemResul = NumOrdem
                                ' In system mode the legend starts with the network and the type
                                ' abbreviation, as in "NetA: Res, Vini (Mm³)". Otherwise it shows
                                ' the element, as in "NetA: Dam, Vini (Mm³)".
                                If modVariaveisAcquaNetComum.AcqResulSist Then
                                    Legenda = .AcqNomeRede & ": " & Legendas(0) & " "
                                Else
                                    Legenda = .AcqNomeRede & ": " & .AcqNomeElemento & ", "
                                End If
                                ' Colour grouping uses its own previous-network variable, which is
                                ' not reset per result. A network change between the end of one
                                ' result's pass and the start of the next also flips the colour.
                                If NumRede = 1 Then 'Primeiro elemento
                                    NumRedeAntCor = .AcqNumRede 'Guarda a rede
                                Else
                                    If .AcqNumRede <> NumRedeAntCor Then 'Não é a mesma rede que a anterior
                                        NumPtoAux += 1
                                        NumRedeAntCor = .AcqNumRede
                                    End If
                                End If
                                If NumPtoAux Mod 2 = 1 Then 'Os elementos de número ímpar
                                    .AcqCorR = 255
                                    .AcqCorG = 255
                                    .AcqCorB = 255
                                Else 'Os elementos de número par 
                                    ' The reservoir tint is written out here because this method
                                    ' does not choose R, G and B per button. The values match the
                                    ' reservoir tint in botDados_Click and botResumo_Click.
                                    .AcqCorR = 224
                                    .AcqCorG = 255
                                    .AcqCorB = 255
                                End If
                                'Atribui Legendas
                                Select Case i
                                    ' AcqQualResulExiste is 1 for volume series in Mm³ and 2 for
                                    ' flow series in m³/s, and the matching global flag is raised
                                    ' with it. Initial, final, goal and spilled volume and
                                    ' evaporation are volumes, and the rest are flows.
                                    Case 0 'VolIni
                                        .AcqNomeResul = "VolIni"
                                        .AcqLegenda = Legenda & Legendas(1)
                                        .AcqQualResulExiste = 1
                                        modVariaveisAcquaNetComum.AcqExisteResulVol = True
                                    Case 1 'VolFim
                                        .AcqNomeResul = "VolFim"
                                        .AcqLegenda = Legenda & Legendas(2)
                                        .AcqQualResulExiste = 1
                                        modVariaveisAcquaNetComum.AcqExisteResulVol = True
                                    Case 2 'VolMeta
                                        .AcqNomeResul = "VolMeta"
                                        .AcqLegenda = Legenda & Legendas(3)
                                        .AcqQualResulExiste = 1
                                        modVariaveisAcquaNetComum.AcqExisteResulVol = True
                                    Case 3 'VolVert
                                        .AcqNomeResul = "VolVert"
                                        .AcqLegenda = Legenda & Legendas(4)
                                        .AcqQualResulExiste = 1
                                        modVariaveisAcquaNetComum.AcqExisteResulVol = True
                                    Case 4 'VazNat
                                        .AcqNomeResul = "VazNat"
                                        .AcqLegenda = Legenda & Legendas(5)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 5 'VazAfl
                                        .AcqNomeResul = "VazAflu"
                                        .AcqLegenda = Legenda & Legendas(6)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 6 'VazEfl
                                        .AcqNomeResul = "VazEflu"
                                        .AcqLegenda = Legenda & Legendas(7)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 7 'Evap
                                        .AcqNomeResul = "Evap"
                                        .AcqLegenda = Legenda & Legendas(8)
                                        .AcqQualResulExiste = 1
                                        modVariaveisAcquaNetComum.AcqExisteResulVol = True
                                    Case 8 'TrDe
                                        .AcqNomeResul = "TransfDe"
                                        .AcqLegenda = Legenda & Legendas(9)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                End Select
                            End With
                        End If
                    Next PtoSC
                End If
            Next i
        End If
        'Demanda
        If TotPtoTipo(1) > 0 And IndChkSCTipo(1) > 0 Then
            ' Demands follow the same pattern as reservoirs. Every demand result is a flow, so
            ' only the flow flag is raised.
            For i = 0 To 7
                If ChkSCDem(i).Checked = True Then
                    'Verifica quantos pontos de cada tipo do sistema composto foram selecionados
                    'Demandas
                    NumRedeAnt = 0
                    For PtoSC = 0 To lstResDef(1).Items.Count - 1
                        If lstResDef(1).GetSelected(PtoSC) Then
                            NumRede += 1 'Registra a 1ª dimensão do vetor AcqVarResul
                            With modVariaveisAcquaNetComum.AcqVarResul(NumRede)
                                .AcqNomeRede = lstResDef(1).Items.Item(PtoSC).ToString.Substring(0, lstResDef(1).Items.Item(PtoSC).ToString.IndexOf(":"))
                                .AcqNomeElemento = lstResDef(1).Items.Item(PtoSC).ToString.Substring(lstResDef(1).Items.Item(PtoSC).ToString.IndexOf(":") + 2)
                                .AcqNumRede = modRotinasAcquaNetComum.AcqNomeToNumRede(.AcqNomeRede)
                                ' Type code 3 looks the name up among demands.
                                .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumPontoAnaComp(.AcqNomeElemento, .AcqNumRede, 3)
                                .AcqNomeTab = "AcqResulDemSC"
                                .AcqTipoResul = "NumPto"
                                If .AcqNumRede <> NumRedeAnt Then 'Não é a mesma rede que a anterior
                                    NumOrdem += 1
                                    NumRedeAnt = .AcqNumRede
                                End If
                                .AcqOrdemResul = NumOrdem
                                If modVariaveisAcquaNetComum.AcqResulSist Then
                                    ' Legendas(10) is the demand abbreviation shown in system
                                    ' mode.
                                    Legenda = .AcqNomeRede & ": " & Legendas(10) & " "
                                Else
                                    Legenda = .AcqNomeRede & ": " & .AcqNomeElemento & ", "
                                End If
                                If NumRede = 1 Then 'Primeiro elemento
                                    NumRedeAntCor = .AcqNumRede 'Guarda a rede
                                Else
                                    If .AcqNumRede <> NumRedeAntCor Then 'Não é a mesma rede que a anterior
                                        NumPtoAux += 1
                                        NumRedeAntCor = .AcqNumRede
                                    End If
                                End If
                                If NumPtoAux Mod 2 = 1 Then 'Os elementos de número ímpar
                                    .AcqCorR = 255
                                    .AcqCorG = 255
                                    .AcqCorB = 255
                                Else 'Os elementos de número par 
                                    .AcqCorR = 255
                                    .AcqCorG = 224
                                    .AcqCorB = 255
                                End If
                                'Atribui Legendas
                                Select Case i
                                    ' Cases 2, 3, 4 and 6 borrow the reservoir legends for
                                    ' natural, affluent and effluent flow and transfer-from, while
                                    ' the other cases use the demand-only entries 11–14.
                                    Case 0
                                        .AcqNomeResul = "Demanda"
                                        .AcqLegenda = Legenda & Legendas(11)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 1
                                        .AcqNomeResul = "Deficit"
                                        .AcqLegenda = Legenda & Legendas(12)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 2
                                        .AcqNomeResul = "VazNat"
                                        .AcqLegenda = Legenda & Legendas(5)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 3
                                        .AcqNomeResul = "VazAflu"
                                        .AcqLegenda = Legenda & Legendas(6)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 4
                                        .AcqNomeResul = "VazEflu"
                                        .AcqLegenda = Legenda & Legendas(7)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 5
                                        ' The result name of supplied flow is the text "Demanda -
                                        ' Deficit", kept exactly as written.
                                        .AcqNomeResul = "Demanda - Deficit"
                                        .AcqLegenda = Legenda & Legendas(13)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 6
                                        .AcqNomeResul = "TransfDe"
                                        .AcqLegenda = Legenda & Legendas(9)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 7
                                        .AcqNomeResul = "TransfPara"
                                        .AcqLegenda = Legenda & Legendas(14)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                End Select

                            End With
                        End If
                    Next PtoSC
                End If
            Next i
        End If
        'Nós de passagem
        If TotPtoTipo(2) > 0 And IndChkSCTipo(2) > 0 Then
            ' Passage nodes: five possible flow results. The last one, release, uses legend 16.
            For i = 0 To 4
                If ChkSCPas(i).Checked = True Then
                    'Verifica quantos pontos de cada tipo do sistema composto foram selecionados
                    'Nós de passagem
                    NumRedeAnt = 0
                    For PtoSC = 0 To lstResDef(2).Items.Count - 1
                        If lstResDef(2).GetSelected(PtoSC) Then
                            NumRede += 1 'Registra a 1ª dimensão do vetor AcqVarResul
                            With modVariaveisAcquaNetComum.AcqVarResul(NumRede)
                                .AcqNomeRede = lstResDef(2).Items.Item(PtoSC).ToString.Substring(0, lstResDef(2).Items.Item(PtoSC).ToString.IndexOf(":"))
                                .AcqNomeElemento = lstResDef(2).Items.Item(PtoSC).ToString.Substring(lstResDef(2).Items.Item(PtoSC).ToString.IndexOf(":") + 2)
                                .AcqNumRede = modRotinasAcquaNetComum.AcqNomeToNumRede(.AcqNomeRede)
                                ' Type code 1 looks the name up among passage nodes.
                                .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumPontoAnaComp(.AcqNomeElemento, .AcqNumRede, 1)
                                .AcqNomeTab = "AcqResulPasSC"
                                .AcqTipoResul = "NumPto"
                                If .AcqNumRede <> NumRedeAnt Then 'Não é a mesma rede que a anterior
                                    NumOrdem += 1
                                    NumRedeAnt = .AcqNumRede
                                End If
                                .AcqOrdemResul = NumOrdem
                                If modVariaveisAcquaNetComum.AcqResulSist Then
                                    ' Legendas(15) is the passage abbreviation used in system
                                    ' mode.
                                    Legenda = .AcqNomeRede & ": " & Legendas(15) & " "
                                Else
                                    Legenda = .AcqNomeRede & ": " & .AcqNomeElemento & ", "
                                End If
                                If NumRede = 1 Then 'Primeiro elemento
                                    NumRedeAntCor = .AcqNumRede 'Guarda a rede
                                Else
                                    If .AcqNumRede <> NumRedeAntCor Then 'Não é a mesma rede que a anterior
                                        NumPtoAux += 1
                                        NumRedeAntCor = .AcqNumRede
                                    End If
                                End If
                                If NumPtoAux Mod 2 = 1 Then 'Os elementos de número ímpar
                                    .AcqCorR = 255
                                    .AcqCorG = 255
                                    .AcqCorB = 255
                                Else 'Os elementos de número par 
                                    .AcqCorR = 255
                                    .AcqCorG = 224
                                    .AcqCorB = 224
                                End If
                                'Atribui Legendas
                                Select Case i
                                    Case 0
                                        .AcqNomeResul = "VazNat"
                                        .AcqLegenda = Legenda & Legendas(5)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 1
                                        .AcqNomeResul = "VazAflu"
                                        .AcqLegenda = Legenda & Legendas(6)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 2
                                        .AcqNomeResul = "VazEflu"
                                        .AcqLegenda = Legenda & Legendas(7)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 3
                                        .AcqNomeResul = "TransfDe"
                                        .AcqLegenda = Legenda & Legendas(9)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 4
                                        .AcqNomeResul = "Lanc"
                                        .AcqLegenda = Legenda & Legendas(16)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                End Select

                            End With
                        End If
                    Next PtoSC
                End If
            Next i
        End If
        'Link
        If TotPtoTipo(3) > 0 And IndChkSCTipo(3) > 0 Then
            ' Links use the link lookup and the "NumLnk" key column in place of a point type code.
            For i = 0 To 3
                If ChkSCLnk(i).Checked = True Then
                    'Verifica quantos pontos de cada tipo do sistema composto foram selecionados
                    'Links
                    NumRedeAnt = 0
                    For PtoSC = 0 To lstResDef(3).Items.Count - 1
                        If lstResDef(3).GetSelected(PtoSC) Then
                            NumRede += 1 'Registra a 1ª dimensão do vetor AcqVarResul
                            With modVariaveisAcquaNetComum.AcqVarResul(NumRede)
                                .AcqNomeRede = lstResDef(3).Items.Item(PtoSC).ToString.Substring(0, lstResDef(3).Items.Item(PtoSC).ToString.IndexOf(":"))
                                .AcqNomeElemento = lstResDef(3).Items.Item(PtoSC).ToString.Substring(lstResDef(3).Items.Item(PtoSC).ToString.IndexOf(":") + 2)
                                .AcqNumRede = modRotinasAcquaNetComum.AcqNomeToNumRede(.AcqNomeRede)
                                .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumLinkAnaComp(.AcqNomeElemento, .AcqNumRede)
                                .AcqNomeTab = "AcqResulLnkSC"
                                .AcqTipoResul = "NumLnk"
                                If .AcqNumRede <> NumRedeAnt Then 'Não é a mesma rede que a anterior
                                    NumOrdem += 1
                                    NumRedeAnt = .AcqNumRede
                                End If
                                .AcqOrdemResul = NumOrdem
                                If modVariaveisAcquaNetComum.AcqResulSist Then
                                    ' Legendas(17) is the link abbreviation, which is "Vín," in
                                    ' Spanish.
                                    Legenda = .AcqNomeRede & ": " & Legendas(17) & " "
                                Else
                                    Legenda = .AcqNomeRede & ": " & .AcqNomeElemento & ", "
                                End If
                                If NumRede = 1 Then 'Primeiro elemento
                                    NumRedeAntCor = .AcqNumRede 'Guarda a rede
                                Else
                                    If .AcqNumRede <> NumRedeAntCor Then 'Não é a mesma rede que a anterior
                                        NumPtoAux += 1
                                        NumRedeAntCor = .AcqNumRede
                                    End If
                                End If
                                If NumPtoAux Mod 2 = 1 Then 'Os elementos de número ímpar
                                    .AcqCorR = 255
                                    .AcqCorG = 255
                                    .AcqCorB = 255
                                Else 'Os elementos de número par 
                                    .AcqCorR = 255
                                    .AcqCorG = 255
                                    .AcqCorB = 192
                                End If
                                'Atribui Legendas
                                Select Case i
                                    Case 0
                                        .AcqNomeResul = "VazMin"
                                        .AcqLegenda = Legenda & Legendas(18)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 1
                                        .AcqNomeResul = "VazMax"
                                        .AcqLegenda = Legenda & Legendas(19)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 2
                                        .AcqNomeResul = "VazOtima"
                                        .AcqLegenda = Legenda & Legendas(20)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                    Case 3
                                        .AcqNomeResul = "VazPerda"
                                        .AcqLegenda = Legenda & Legendas(21)
                                        .AcqQualResulExiste = 2
                                        modVariaveisAcquaNetComum.AcqExisteResulVaz = True
                                End Select

                            End With
                        End If
                    Next PtoSC
                End If
            Next i
        End If

        ' The flag is raised only once the record array is complete, just before the dialog opens.
        modVariaveisAcquaNetComum.AcqEstaComparando = True
        ' The total number of order groups goes to the results form. In the example above with two
        ' results over networks 1, 1, 2 this is 4.
        modVariaveisAcquaNetComum.AcqTotResulSCsist = NumOrdem
        Dim FormResul As New frmResulSC
        ' Modal display. The form is disposed right after it closes, so each click builds a fresh
        ' frmResulSC from the shared arrays.
        FormResul.ShowDialog()
        FormResul.Dispose()
    End Sub
#End Region

#Region "Botões Resumo"
    ''' <summary>
    ''' One handler serves the four summary buttons. It writes one AcqVarResum record per selected
    ''' item of the pressed button's results list, numbering the records by network group, and opens
    ''' frmResumSC for that element type.
    ''' </summary>
    Private Sub botResumo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botResumoRes.Click, botResumoDem.Click, botResumoPas.Click, botResumoLnk.Click
        Dim i, Tipo, NumPtoAux, NumRedeAnt, NumRede, R, G, B As Integer
        Dim lstResumSC As ListBox = Nothing
        ' The button is picked by Name and sets the results list, the type code (2, 3, 1 or 5) and
        ' the tint, as in botDados_Click.
        Select Case DirectCast(sender, System.Windows.Forms.Button).Name
            Case botResumoRes.Name 'Reservatórios
                lstResumSC = lstResDefRes
                Tipo = 2
                R = 224 ' cor de de fundo dos reservatórios
                G = 255
                B = 255
            Case botResumoDem.Name 'Demandas
                lstResumSC = lstResDefDem
                Tipo = 3
                R = 255 ' cor de de fundo das demandas
                G = 224
                B = 255
            Case botResumoPas.Name 'Nós de passagem
                lstResumSC = lstResDefPas
                Tipo = 1
                R = 255 ' cor de de fundo dos nós de passagem
                G = 224
                B = 224
            Case botResumoLnk.Name 'Links
                lstResumSC = lstResDefLnk
                Tipo = 5
                R = 255 ' Cor de de fundo dos links
                G = 255
                B = 192
        End Select
        ' System mode is stored here as well, so frmResumSC can read the same setting that the
        ' results button uses.
        modVariaveisAcquaNetComum.AcqResulSist = chkSist.Checked
        'Número total de pontos selecionados (de um mesmo tipo)
        modVariaveisAcquaNetComum.AcqTotResumSC = 0
        ' The group count is cleared together with the element total, so an empty selection leaves
        ' both at zero.
        modVariaveisAcquaNetComum.AcqTotResumSCsist = 0
        With lstResumSC
            ' The count sizes AcqVarResum. Zero stops the method before any ReDim.
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    modVariaveisAcquaNetComum.AcqTotResumSC += 1
                End If
            Next i
        End With
        'Verifica se foram selecionados resultados
        If modVariaveisAcquaNetComum.AcqTotResumSC = 0 Then
            ' The warning for an empty summary selection, in the current language.
            MessageBox.Show(TxtIdioma(5), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        'Preenche o vetor com as descrições dos elementos
        ReDim modVariaveisAcquaNetComum.AcqVarResum(modVariaveisAcquaNetComum.AcqTotResumSC)
        ' Records are written from index 1, and the ReDim leaves index 0 unused, as in the other
        ' buttons.
        NumRede = 0
        ' This initial 0 is overwritten by the first record before any comparison reads it.
        NumRedeAnt = 0
        NumPtoAux = 1
        For i = 0 To lstResumSC.Items.Count - 1
            If lstResumSC.GetSelected(i) Then
                'Preenche o vetor com as descrições dos elementos
                NumRede += 1 'Registra a 1ª dimensão do vetor AcqVarResum
                With modVariaveisAcquaNetComum.AcqVarResum(NumRede)
                    .AcqNomeRede = lstResumSC.Items.Item(i).ToString.Substring(0, lstResumSC.Items.Item(i).ToString.IndexOf(":"))
                    .AcqNomeElemento = lstResumSC.Items.Item(i).ToString.Substring(lstResumSC.Items.Item(i).ToString.IndexOf(":") + 2)
                    .AcqNumRede = modRotinasAcquaNetComum.AcqNomeToNumRede(.AcqNomeRede)
                    If Not Tipo = 5 Then 'Não é link
                        .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumPontoAnaComp(.AcqNomeElemento, .AcqNumRede, Tipo)
                    Else
                        .AcqNumElemento = modRotinasAcquaNetComum.AcqNomeToNumLinkAnaComp(.AcqNomeElemento, .AcqNumRede)
                    End If
                    ' Group numbers rise only at network changes between consecutive selected
                    ' items, so each network block of the list forms one group.
                    If NumRede = 1 Then 'Primeiro elemento
                        NumRedeAnt = .AcqNumRede 'Guarda a rede
                    Else
                        If .AcqNumRede <> NumRedeAnt Then 'Não é a mesma rede que a anterior
                            NumPtoAux += 1
                            NumRedeAnt = .AcqNumRede
                        End If
                    End If
                    ' Here the order number is the colour group itself, not a per-result number as
                    ' in botResul_Click. Selections from NetA, NetA, NetB give 1, 1, 2.
                    .AcqOrdemResul = NumPtoAux
                    If NumPtoAux Mod 2 = 1 Then 'Os elementos de número ímpar
                        .AcqCorR = 255
                        .AcqCorG = 255
                        .AcqCorB = 255
                    Else 'Os elementos de número par 
                        .AcqCorR = R
                        .AcqCorG = G
                        .AcqCorB = B
                    End If
                End With
            End If
        Next i
        ' The last group number equals the number of network groups, which frmResumSC receives
        ' through this shared total.
        modVariaveisAcquaNetComum.AcqTotResumSCsist = NumPtoAux
        modVariaveisAcquaNetComum.AcqEstaComparando = True
        ' The type code is passed to the constructor, so the summary form knows which element type
        ' the records describe.
        Dim FormResum As New frmResumSC(Tipo)
        FormResum.ShowDialog()
        FormResum.Dispose()
    End Sub
#End Region

#Region "Botão Resumo das Redes"
    ''' <summary>
    ''' Toggles between the network summary sheet and the selection tabs. The button's own text
    ''' stores the state, set from TxtIdioma(1) or TxtIdioma(2).
    ''' </summary>
    Private Sub botResumRedes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botResumRedes.Click
        With botResumRedes
            ' The comparison only works if TxtIdioma is filled and the text was last set by this
            ' form. Load sets it to TxtIdioma(2), so the first click hides the summary.
            If .Text = TxtIdioma(1) Then
                'Mostra o resumo das redes
                sprResumRedes.Visible = True
                ' The mark button is hidden while the summary is visible and shown again when the
                ' summary is hidden.
                botMarca.Visible = False
                .Text = TxtIdioma(2)
                sprResumRedes.Focus()
            Else
                'Oculta o resumo das redes
                sprResumRedes.Visible = False
                botMarca.Visible = True
                .Text = TxtIdioma(1)
                ' Focus goes back to the data button of the visible sub-tab. Positions 0–3 are
                ' taken as the reservoir, demand, passage and link pages, so reordering the pages
                ' means updating this mapping.
                If tabAnaComp.SelectedIndex = 0 Then
                    Select Case tabDados.SelectedIndex
                        Case 0
                            botDadosRes.Focus()
                        Case 1
                            botDadosDem.Focus()
                        Case 2
                            botDadosPas.Focus()
                        Case 3
                            botDadosLnk.Focus()
                    End Select
                Else
                    ' On the results tab the single results button gets the focus, whatever
                    ' sub-tab is visible.
                    botResul.Focus()
                End If
            End If
        End With
    End Sub
#End Region

#Region "Carregamento do formulário"
    ''' <summary>
    ''' Load builds the language texts, shows the network summary, opens a connection to each
    ''' network's database and fills the eight selection lists. It then selects every item, picks
    ''' the default data choices and disables the results that are unavailable when any network has
    ''' an optimisation algorithm.
    ''' </summary>
    Private Sub frmDefAnaCompSC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This call must come first. The next lines and the error handler read TxtIdioma, and the
        ' buttons later read Legendas.
        Me.AcqMontaIdioma()
        ' The form opens with the summary showing, so the toggle button gets the "hide" text and
        ' the mark button starts hidden.
        Me.sprResumRedes.Visible = True
        Me.botResumRedes.Text = Me.TxtIdioma(2)
        Me.botMarca.Visible = False
        Me.sprResumRedes.Focus()
        Dim TemLNK As Boolean
        Dim CmdDesenho As OleDb.OleDbCommand = Nothing
        Dim LeitorDesenho As OleDb.OleDbDataReader = Nothing
        Try
            'Insere o resumo das redes
            modRotinasAcquaNetComum.AcqMontaPlanAnaCompResumRedes(Me.sprResumRedes.Sheets(0))
            With Me.sprResumRedes
                ' The fixed size and position let the summary sheet cover the tab area while it is
                ' visible.
                .Height = 524
                .Location = New Point(8, 8)
                .Width = 780
            End With
            Dim i, k As Integer
            'Monta os vetores com informações dos elementos existentes nas redes para o Sistema Composto
            For i = 1 To modVariaveisAcquaNetComum.AcqTotAnaComp
                With modVariaveisAcquaNetComum.AcqVarAnaComp(i)
                    ' The connection is stored on the shared network record, opened here and not
                    ' closed in this method, so it remains available on that record afterwards.
                    .CnxTrab = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & .AcqDirNomeRede & _
                            ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
                    .CnxTrab.Open()
                    ' k runs over five table names from AcqNomeTabela. 1 feeds the passage lists,
                    ' 2 the reservoir lists, 3 and 4 both feed the demand lists, and 5 feeds the
                    ' link lists.
                    For k = 1 To 5
                        ' Each query reads only the Nome column of the table named
                        ' AcqNomeTabela(k) followed by "_FEA".
                        CmdDesenho = New OleDb.OleDbCommand("SELECT Nome FROM " & modVariaveisAcquaNetComum.AcqNomeTabela(k) & "_FEA", .CnxTrab)
                        LeitorDesenho = CmdDesenho.ExecuteReader
                        ' Every name is added to both the data list and the results list of its
                        ' type, so the two lists always have the same items in the same order.
                        While LeitorDesenho.Read
                            Select Case k
                                Case 1
                                    ' The item prefix is the value returned by AcqNomeArq_Rota for
                                    ' the network path, with ".mdb" removed. It is followed by ":
                                    ' " and the element name, the exact form the buttons split
                                    ' apart again.
                                    lstDadDefPas.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                    lstResDefPas.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                Case 2
                                    lstDadDefRes.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                    lstResDefRes.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                ' Names from tables 3 and 4 go into the same demand lists, so a
                                ' demand list can hold names from two tables for one network.
                                Case 3, 4
                                    lstDadDefDem.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                    lstResDefDem.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                Case 5
                                    lstDadDefLnk.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                                    lstResDefLnk.Items.Add(modRotinasAcquaNetComum.AcqNomeArq_Rota(.AcqDirNomeRede, "Nome").Replace(".mdb", "") _
                                    & ": " & LeitorDesenho.GetString(LeitorDesenho.GetOrdinal("Nome")))
                            End Select
                        End While
                        ' The reader is closed before the next command runs on the same
                        ' connection, because an OleDb connection allows only one open data reader
                        ' at a time.
                        LeitorDesenho.Close()
                        CmdDesenho.Dispose()
                    Next k
                End With
            Next i
            ' Seleciona todos os elementos das redes para o sistema composto
            With lstDadDefRes
                ' Every item in all eight lists starts selected, so pressing a button straight
                ' away uses every element of every network.
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstDadDefDem
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstDadDefPas
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstDadDefLnk
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstResDefRes
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstResDefDem
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstResDefPas
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            With lstResDefLnk
                For i = 0 To .Items.Count - 1
                    .SetSelected(i, True)
                Next i
            End With
            ' Escolhe o dado padrão
            rbotRes0.Checked = True
            ' Checking the first radio button of each group means the search loops in
            ' botDados_Click find index 0 unless the user changes the choice.
            rbotDem0.Checked = True
            rbotPas0.Checked = True
            rbotLnk0.Checked = True
            ' Verifica se existe algum algorítimo de otimização nas variáveis de ambiente
            For i = 1 To modVariaveisAcquaNetComum.AcqTotAnaComp
                ' The search stops at the first network whose AcqAlgOti is 1. One such network is
                ' enough to disable the results listed below for the whole comparison.
                If modVariaveisAcquaNetComum.AcqVarAnaComp(i).AcqAlgOti = 1 Then
                    TemLNK = True
                    Exit For
                End If
            Next i
            ' Caso exista um algorítmo de otimização, não é possível enxergar a vazão fornecida,
            ' o déficit de atendimento, a transferência de e para, a vazão afluente e efluente, o
            ' volume vertido, a evaporação, a demanda atendida e nem o lançamento.
            If TemLNK Then
                ' Desabilita esses botões de resultado
                chkRes5.Enabled = False
                ' Disabling a check box does not change its Checked state, and botResul_Click
                ' reads only Checked.
                chkRes6.Enabled = False
                chkRes7.Enabled = False
                chkRes8.Enabled = False
                chkDem1.Enabled = False
                chkDem3.Enabled = False
                chkDem4.Enabled = False
                chkDem5.Enabled = False
                chkDem6.Enabled = False
                chkDem7.Enabled = False
                chkPas1.Enabled = False
                chkPas2.Enabled = False
                chkPas3.Enabled = False
                chkLnk3.Enabled = False
            End If
        Catch ex As Exception
            ' Only the most recent reader and command are still referenced here. Earlier ones were
            ' already closed and disposed inside the loop.
            If LeitorDesenho IsNot Nothing AndAlso Not LeitorDesenho.IsClosed Then LeitorDesenho.Close()
            If CmdDesenho IsNot Nothing Then CmdDesenho.Dispose()
            ' The message relies on TxtIdioma being filled, which is why AcqMontaIdioma runs
            ' before the Try block.
            MessageBox.Show(Me.TxtIdioma(0) & " frmDefAnaCompSC_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The form closes after any load error, so the user never works with half-filled
            ' lists.
            Me.Close()
        End Try
    End Sub
#End Region

End Class
