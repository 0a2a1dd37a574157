Imports OleDb
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum

''' <summary>
''' Form that lets the user pick reservoirs, demands, passage nodes or links from several loaded
''' networks and open a comparison of their input data or their results. On load it sets captions
''' for the current language, opens a connection per network in AcqVarAnaComp and fills four pairs
''' of list boxes, one data and one result list per element type, with "network: element" items, all
''' selected. The data and result buttons read the checked radio option and the selected items,
''' write shared Acq* values such as AcqDados, AcqVarDados, AcqResultadoPT and AcqVarResul, and then
''' open frmDados or frmResulPT modally. botMarca copies network 1's selection to the other
''' networks, and botResumRedes switches between the network summary sheet and the tabs beneath it.
''' AcqMontaIdioma must run before any handler reads TxtIdioma or Legendas, since both arrays stay
''' empty until it fills them.
''' </summary>
Public Class frmDefAnaCompPT
    ''' <summary>
    ''' Legendas(0) holds the "System" legend. TxtIdioma holds 0: error prefix, 1 and 2: show/hide
    ''' summary captions, 3 and 4: empty-selection messages.
    ''' </summary>
    Private Legendas() As String
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets control captions and fills Legendas and TxtIdioma for the language in AcqQualIdioma. It
    ''' is called from the Load handler and again at the start of each results click, so every call
    ''' writes the captions anew.
    ''' </summary>
    Private Sub AcqMontaIdioma()

        ' ReDim clears both arrays on each call. A language not listed below leaves every entry as
        ' Nothing and the designer captions in place.
        ReDim Legendas(0)
        ReDim TxtIdioma(4)

        ' Exactly one branch runs per call. Control captions set by an earlier call persist,
        ' because only the two arrays are cleared above.
        Select Case AcqQualIdioma
            ' This branch also sets captions on botMarca, rbotDadDem2, rbotDadPas1 and
            ' rbotResPas4. The English and Spanish branches leave those four controls untouched,
            ' so they keep whatever caption they already had.
            Case AcqIdioma.Portugues

                botDadosDem.Text = "Dados"
                botDadosLnk.Text = "Dados"
                botDadosPas.Text = "Dados"
                botDadosRes.Text = "Dados"
                botMarca.Text = "Marcar elementos com base na rede 1"
                botResulRes.Text = "Resultados"
                botResulDem.Text = "Resultados"
                botResulPas.Text = "Resultados"
                botResulLnk.Text = "Resultados"
                botSair.Text = "Sair"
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
                grpResEscolheDem.Text = "Escolha o resultado"
                grpResEscolheLnk.Text = "Escolha o resultado"
                grpResEscolhePas.Text = "Escolha o resultado"
                grpResEscolheRes.Text = "Escolha o resultado"
                ' Legendas(0) becomes the legend suffix for every item when the system results
                ' check box is ticked in botResul_Click.
                Legendas(0) = "Sistema"
                rbotDadDem0.Text = "Demanda"
                rbotDadDem1.Text = "Prioridade da demanda"
                rbotDadDem2.Text = "Lançamento"
                rbotDadDem3.Text = "Vazão natural"
                rbotDadLnk0.Text = "Características do link"
                rbotDadLnk1.Text = "Capacidade máxima"
                rbotDadPas0.Text = "Vazão natural"
                rbotDadPas1.Text = "Lançamento"
                rbotDadRes0.Text = "Volumes característicos"
                rbotDadRes1.Text = "Tabela cota x área x volume"
                rbotDadRes2.Text = "Prioridade do volume meta"
                rbotDadRes3.Text = "Volume meta"
                rbotDadRes4.Text = "Vazão natural"
                rbotDadRes5.Text = "Taxa de evaporação"
                rbotResDem0.Text = "Falhas no mês"
                rbotResDem1.Text = "Falhas consecutivas (2 ou mais meses)"
                rbotResDem2.Text = "Déficits"
                rbotResDem3.Text = "Vazões fornecidas (valores mensais)"
                rbotResDem4.Text = "Vazões fornecidas (valores médios anuais)"
                rbotResDem5.Text = "Demanda necessária (m³/s)"
                rbotResDem6.Text = "Déficit na demanda (m³/s)"
                rbotResDem7.Text = "Vazão natural (m³/s)"
                rbotResDem8.Text = "Vazão afluente (m³/s)"
                rbotResDem9.Text = "Vazão efluente (m³/s)"
                rbotResDem10.Text = "Vazão fornecida (m³/s)"
                rbotResDem11.Text = "Transferência de (m³/s)"
                rbotResDem12.Text = "Transferência para (m³/s)"
                rbotResLnk0.Text = "Vazões ótimas"
                rbotResLnk1.Text = "Vazão mínima (m³/s)"
                rbotResLnk2.Text = "Vazão máxima (m³/s)"
                rbotResLnk3.Text = "Vazão ótima (m³/s)"
                rbotResLnk4.Text = "Perda no link (m³/s)"
                rbotResPas0.Text = "Vazão natural (m³/s)"
                rbotResPas1.Text = "Vazão afluente (m³/s)"
                rbotResPas2.Text = "Vazão efluente (m³/s)"
                rbotResPas3.Text = "Transferência de (m³/s)"
                rbotResPas4.Text = "Lançamento (m³/s)"
                rbotResRes0.Text = "Volume final"
                rbotResRes1.Text = "Probabilidade do volume final"
                rbotResRes2.Text = "Volume inicial (Mm³)"
                rbotResRes3.Text = "Volume final (Mm³)"
                rbotResRes4.Text = "Volume meta (Mm³)"
                rbotResRes5.Text = "Volume vertido (Mm³)"
                rbotResRes6.Text = "Vazão natural (m³/s)"
                rbotResRes7.Text = "Vazão afluente (m³/s)"
                rbotResRes8.Text = "Vazão efluente (m³/s)"
                rbotResRes9.Text = "Evaporação (Mm³)"
                rbotResRes10.Text = "Transferência de (m³/s)"
                tabpgDad.Text = "Dados"
                tabpgRes.Text = "Resultados"
                tabpgDadRes.Text = "Reservatórios"
                tabpgDadDem.Text = "Demandas"
                tabpgDadPas.Text = "Nós de passagem"
                tabpgDadLnk.Text = "Links"
                ' The result tabs reuse the data tab captions set just above, so those must be
                ' assigned first.
                tabpgResRes.Text = tabpgDadRes.Text
                tabpgResDem.Text = tabpgDadDem.Text
                tabpgResPas.Text = tabpgDadPas.Text
                tabpgResLnk.Text = tabpgDadLnk.Text
                ' TxtIdioma(0) is the prefix of the error box shown when the Load handler fails,
                ' followed by the routine name and the exception text.
                TxtIdioma(0) = "Erro na rotina"
                ' botResumRedes_Click compares the button caption with TxtIdioma(1), so
                ' TxtIdioma(1) and TxtIdioma(2) must differ for the toggle to switch state.
                TxtIdioma(1) = "Mostrar resumo das redes"
                TxtIdioma(2) = "Ocultar resumo das redes"
                ' TxtIdioma(3) is shown by botDados_Click when the current data list has no
                ' selected item.
                TxtIdioma(3) = "Para visualizar os dados é necessário escolher algum elemento."
                ' TxtIdioma(4) is shown by botResul_Click when the current result list has no
                ' selected item.
                TxtIdioma(4) = "Para visualizar os resultados é necessário que exista " & _
                               "pelo menos um elemento e um resultado do mesmo tipo " & _
                               "selecionados."
                ' Sets the form's title bar text.
                Text = "Análise/Comparação"

            ' English captions, laid out like the Portuguese branch except for the four controls
            ' this branch does not assign.
            Case AcqIdioma.Ingles

                botDadosDem.Text = "Data"
                botDadosLnk.Text = "Data"
                botDadosPas.Text = "Data"
                botDadosRes.Text = "Data"
                botResulRes.Text = "Results"
                botResulDem.Text = "Results"
                botResulPas.Text = "Results"
                botResulLnk.Text = "Results"
                botSair.Text = "Exit"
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
                grpResEscolheDem.Text = "Choice the result"
                grpResEscolheLnk.Text = "Choice the result"
                grpResEscolhePas.Text = "Choice the result"
                grpResEscolheRes.Text = "Choice the result"
                Legendas(0) = "System"
                rbotDadDem0.Text = "Demand"
                rbotDadDem1.Text = "Demand priority"
                rbotDadDem3.Text = "Natural flow"
                rbotDadLnk0.Text = "Link characteristics"
                rbotDadLnk1.Text = "Maximum capacity"
                rbotDadPas0.Text = "Natural flow"
                rbotDadRes0.Text = "Characteristic storages"
                rbotDadRes1.Text = "Table elevation x area x storage"
                rbotDadRes2.Text = "Goal storage priority"
                rbotDadRes3.Text = "Goal storage"
                rbotDadRes4.Text = "Natural flow"
                rbotDadRes5.Text = "Evaporation rate"
                rbotResDem0.Text = "Fails in the month"
                rbotResDem1.Text = "Consecutive fails (2 or more months)"
                rbotResDem2.Text = "Deficits"
                rbotResDem3.Text = "Given flows (monthly values)"
                rbotResDem4.Text = "Given flows (annual average values)"
                rbotResDem5.Text = "Needed demand (m³/s)"
                rbotResDem6.Text = "Deficit on demand (m³/s)"
                rbotResDem7.Text = "Natural flow (m³/s)"
                rbotResDem8.Text = "Affluent flow (m³/s)"
                rbotResDem9.Text = "Effluent flow (m³/s)"
                rbotResDem10.Text = "Supplied flow (m³/s)"
                rbotResDem11.Text = "Transference from (m³/s)"
                rbotResDem12.Text = "Transference to (m³/s)"
                rbotResLnk0.Text = "Optimum flows"
                rbotResLnk1.Text = "Minimum flow (m³/s)"
                rbotResLnk2.Text = "Maximum flow (m³/s)"
                rbotResLnk3.Text = "Optimum flow (m³/s)"
                rbotResLnk4.Text = "Loss in the link (m³/s)"
                rbotResPas0.Text = "Natural flow (m³/s)"
                rbotResPas1.Text = "Affluent flow (m³/s)"
                rbotResPas2.Text = "Effluent flow (m³/s)"
                rbotResPas3.Text = "Transference from (m³/s)"
                rbotResRes0.Text = "Final storage"
                rbotResRes1.Text = "Final storage probability"
                rbotResRes2.Text = "Initial storage (Mm³)"
                rbotResRes3.Text = "Final storage (Mm³)"
                rbotResRes4.Text = "Goal storage (Mm³)"
                rbotResRes5.Text = "Spillover storage (Mm³)"
                rbotResRes6.Text = "Natural flow (m³/s)"
                rbotResRes7.Text = "Affluent flow (m³/s)"
                rbotResRes8.Text = "Effluent flow (m³/s)"
                rbotResRes9.Text = "Evaporation (Mm³)"
                rbotResRes10.Text = "Transference of (m³/s)"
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
                ' Same roles as the Portuguese TxtIdioma entries. Index 1 and index 2 must stay
                ' distinct so the summary toggle can tell them apart.
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "Show networks summary"
                TxtIdioma(2) = "Hide networks summary"
                TxtIdioma(3) = "To visualize data it's necessary to choose one element."
                TxtIdioma(4) = "To visualize the results it's necessary that at least " & _
                               "one element and one result of the same type are " & _
                               "selected."
                Text = "Analysis/Comparison"

            ' Spanish captions, with the same coverage as the English branch.
            Case AcqIdioma.Espanol

                botDadosDem.Text = "Datos"
                botDadosLnk.Text = "Datos"
                botDadosPas.Text = "Datos"
                botDadosRes.Text = "Datos"
                botResulRes.Text = "Resultados"
                botResulDem.Text = "Resultados"
                botResulPas.Text = "Resultados"
                botResulLnk.Text = "Resultados"
                botSair.Text = "Salir"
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
                grpResEscolheDem.Text = "Escoja lo resultado"
                grpResEscolheLnk.Text = "Escoja lo resultado"
                grpResEscolhePas.Text = "Escoja lo resultado"
                grpResEscolheRes.Text = "Escoja lo resultado"
                Legendas(0) = "Sistema"
                rbotDadDem0.Text = "Demanda"
                rbotDadDem1.Text = "Prioridad de la demanda"
                rbotDadDem3.Text = "Caudal natural"
                rbotDadLnk0.Text = "Características del vínculo"
                rbotDadLnk1.Text = "Capacidad máxima"
                rbotDadPas0.Text = "Caudal natural"
                rbotDadRes0.Text = "Volúmenes característicos"
                rbotDadRes1.Text = "Tabla cota x área x volumen"
                rbotDadRes2.Text = "Prioridad del volume meta"
                rbotDadRes3.Text = "Volume meta"
                rbotDadRes4.Text = "Caudal natural"
                rbotDadRes5.Text = "Tasa de evaporación"
                rbotResDem0.Text = "Fallas en el mes"
                rbotResDem1.Text = "Fallas consecutivas (2 o mas meses)"
                rbotResDem2.Text = "Déficits"
                rbotResDem3.Text = "Caudales suministrados (valores mensuales)"
                rbotResDem4.Text = "Caudales suministrados  (valores medios anuales)"
                rbotResDem5.Text = "Demanda necesaria (m³/s)"
                rbotResDem6.Text = "Déficit en la demanda (m³/s)"
                rbotResDem7.Text = "Caudal natural (m³/s)"
                rbotResDem8.Text = "Caudal afluente (m³/s)"
                rbotResDem9.Text = "Caudal efluente (m³/s)"
                rbotResDem10.Text = "Caudal suministrado (m³/s)"
                rbotResDem11.Text = "Transferencia de (m³/s)"
                rbotResDem12.Text = "Transferencia para (m³/s)"
                rbotResLnk0.Text = "Caudales óptimos"
                rbotResLnk1.Text = "Caudal mínimo (m³/s)"
                rbotResLnk2.Text = "Caudal máximo (m³/s)"
                rbotResLnk3.Text = "Caudal óptimo (m³/s)"
                rbotResLnk4.Text = "Pérdida en el vínculo (m³/s)"
                rbotResPas0.Text = "Caudal natural (m³/s)"
                rbotResPas1.Text = "Caudal afluente (m³/s)"
                rbotResPas2.Text = "Caudal efluente (m³/s)"
                rbotResPas3.Text = "Transferencia de (m³/s)"
                rbotResRes0.Text = "Volumen final"
                rbotResRes1.Text = "Probabilidad del volumen final"
                rbotResRes2.Text = "Volumen inicial (Mm³)"
                rbotResRes3.Text = "Volumen final (Mm³)"
                rbotResRes4.Text = "Volumen meta (Mm³)"
                rbotResRes5.Text = "Volume vertido (Mm³)"
                rbotResRes6.Text = "Caudal natural (m³/s)"
                rbotResRes7.Text = "Caudal afluente (m³/s)"
                rbotResRes8.Text = "Caudal efluente (m³/s)"
                rbotResRes9.Text = "Evaporación (Mm³)"
                rbotResRes10.Text = "Transferencia de (m³/s)"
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
                ' Same array roles as in the other two languages. The message boxes show these
                ' texts directly.
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Mostrar resumen de las redes"
                TxtIdioma(2) = "Ocultar resumen de las redes"
                TxtIdioma(3) = "Para visualizar los datos es necesario escoger algún elemento."
                TxtIdioma(4) = "Para visualizar los resultados es necesario que exista " & _
                               "por lo menos un elemento y un resultado del mismo tipo " & _
                               "seleccionados."
                Text = "Análisis/Comparación"

        End Select

    End Sub

    ''' <summary>
    ''' Builds AcqDados and AcqVarDados from the selected items of one data list and opens frmDados
    ''' on them. If nothing is selected it shows a message and opens nothing.
    ''' </summary>
    Private Sub botDados_Click(sender As Object, e As EventArgs) Handles botDadosRes.Click, botDadosDem.Click, botDadosPas.Click, botDadosLnk.Click

        ' R1, G1 and B1 hold the tint for even network runs. Cont is the run counter that chooses
        ' between white and that tint.
        Dim Cont As Integer, R1 As Integer, G1 As Integer, B1 As Integer
        Dim TotRede As Integer, LstDir As ListBox, I As Integer
        Dim TotDad As Integer
        Dim RodDado As Integer, RotAtual As Integer
        ' Sized for the largest group, the six reservoir options. Smaller groups fill only the
        ' first two or four slots.
        Dim RBot(5) As RadioButton

        LstDir = Nothing
        ' The four data buttons share this handler. The sender's name picks the list, the radio
        ' group, the type code and the tint colour.
        Select Case CType(sender, Button).Name
            Case botDadosRes.Name
                LstDir = lstDadDefRes
                RBot(0) = rbotDadRes0
                RBot(1) = rbotDadRes1
                RBot(2) = rbotDadRes2
                RBot(3) = rbotDadRes3
                RBot(4) = rbotDadRes4
                RBot(5) = rbotDadRes5
                ' TotRede is used here as the index of the checked radio, not as a count of
                ' networks.
                TotRede = 0
                ' Finds the index of the checked radio. If none is checked, the index passes the
                ' last option, no case below matches, and AcqDados keeps its previous value.
                Do
                    If RBot(TotRede).Checked Then Exit Do
                    TotRede += 1
                Loop Until TotRede > 5
                ' Maps the checked radio's index to an AcqDad code. For example, rbotDadRes3
                ' checked leaves TotRede at 3, which sets AcqDados to AcqDad.ResVolMeta.
                Select Case TotRede
                    Case 0
                        AcqDados = AcqDad.ResCar
                    Case 1
                        AcqDados = AcqDad.ResVolAreaCota
                    Case 2
                        AcqDados = AcqDad.ResPriVolMeta
                    Case 3
                        AcqDados = AcqDad.ResVolMeta
                    Case 4
                        AcqDados = AcqDad.ResVazNat
                    Case 5
                        AcqDados = AcqDad.ResTaxEva
                End Select
                ' Reservoir type code 2. The tint 224/255/255 is also the even-band colour
                ' botResul_Click gives reservoir results.
                RotAtual = 2
                R1 = 224
                G1 = 255
                B1 = 255

            Case botDadosDem.Name
                LstDir = lstDadDefDem
                RBot(0) = rbotDadDem0
                RBot(1) = rbotDadDem1
                RBot(2) = rbotDadDem2
                RBot(3) = rbotDadDem3
                TotRede = 0
                ' Same search over four demand options. It stops with TotRede at 4 when none is
                ' checked.
                Do
                    If RBot(TotRede).Checked Then Exit Do
                    TotRede += 1
                Loop Until TotRede > 3
                ' Demand options 0 to 3 map in radio order to the AcqDad members named Pas*.
                Select Case TotRede
                    Case 0
                        AcqDados = AcqDad.PasValMes
                    Case 1
                        AcqDados = AcqDad.PasPriVazNatMed
                    Case 2
                        AcqDados = AcqDad.PasVazMed
                    Case 3
                        AcqDados = AcqDad.PasVazNatMed
                End Select
                ' Demand type code 3, with the same 255/224/255 tint that botResul_Click uses for
                ' demands.
                RotAtual = 3
                R1 = 255
                G1 = 224
                B1 = 255

            Case botDadosPas.Name
                LstDir = lstDadDefPas
                RBot(0) = rbotDadPas0
                RBot(1) = rbotDadPas1
                TotRede = 0
                ' Only two passage options, so the search stops once TotRede passes 1.
                Do
                    If RBot(TotRede).Checked Then Exit Do
                    TotRede += 1
                Loop Until TotRede > 1
                Select Case TotRede
                    Case 0
                        AcqDados = AcqDad.NodPassVazNatMed
                    Case 1
                        AcqDados = AcqDad.NodPassVazMed
                End Select
                ' Passage type code 1, with tint 255/224/224.
                RotAtual = 1
                R1 = 255
                G1 = 224
                B1 = 224

            Case botDadosLnk.Name
                LstDir = lstDadDefLnk
                RBot(0) = rbotDadLnk0
                RBot(1) = rbotDadLnk1
                TotRede = 0
                Do
                    If RBot(TotRede).Checked Then Exit Do
                    TotRede += 1
                Loop Until TotRede > 1
                Select Case TotRede
                    Case 0
                        AcqDados = AcqDad.LnkCar
                    Case 1
                        AcqDados = AcqDad.LnkValMax
                End Select
                ' Link type code 5, which sends the name lookup below to the link routine. The
                ' tint is 255/255/192.
                RotAtual = 5
                R1 = 255
                G1 = 255
                B1 = 192

        End Select

        ' Counts the selected items first, because that count sizes the shared AcqVarDados array.
        AcqTotDados = 0
        With LstDir
            For I = 0 To .Items.Count - 1
                If .GetSelected(I) Then AcqTotDados += 1
            Next
        End With

        ' Opening the data dialog with nothing selected is refused here. AcqVarDados is left as it
        ' was.
        If AcqTotDados = 0 Then
            MessageBox.Show(TxtIdioma(3), "PelsaVex-AcquaNet", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Entries are filled from index 1 to AcqTotDados. Index 0 is left unused.
        ReDim AcqVarDados(AcqTotDados)

        ' TotDad is the 1-based slot in AcqVarDados. Cont starts at 1, so the first network run is
        ' white.
        TotDad = 0
        Cont = 1
        ' Walks the list in display order. AcqVarDados therefore keeps the list order, with each
        ' network's items together as the Load handler added them.
        For I = 0 To LstDir.Items.Count - 1
            If LstDir.GetSelected(I) Then
                TotDad += 1
                With AcqVarDados(TotDad)
                    ' Network name is the text before the first ':'. The element name starts two
                    ' characters after it, past ": ". Example: "Net A: Res 1" gives "Net A" and
                    ' "Res 1".
                    .AcqNomeRede = LstDir.Items(I).ToString.Substring( _
                                   0, LstDir.Items(I).ToString.IndexOf(":"))
                    .AcqNomeElemento = LstDir.Items(I).ToString.Substring( _
                                      LstDir.Items(I).ToString.IndexOf(":") + 2)
                    ' Converts the network name from the item text back into a network number with
                    ' AcqNomeToNumRede. The element lookups below need that number.
                    .AcqNumRede = AcqNomeToNumRede(.AcqNomeRede)
                    ' RotAtual holds the element type: 1 passage, 2 reservoir, 3 demand, 5 link.
                    ' Type 5 uses the link lookup and the others the point lookup. botResul_Click
                    ' uses the same codes in Tipolst.
                    If RotAtual <> 5 Then
                        .AcqNumElemento = AcqNomeToNumPontoAnaComp( _
                                          .AcqNomeElemento, .AcqNumRede, RotAtual)
                    Else
                        .AcqNumElemento = AcqNomeToNumLinkAnaComp( _
                                          .AcqNomeElemento, .AcqNumRede)
                    End If
                    ' Cont goes up each time the network changes between consecutive selected
                    ' items. Odd runs are white and even runs take R1/G1/B1. Example: networks 1,
                    ' 1, 2, 3 give runs 1, 1, 2, 3, shown as white, white, tint, white.
                    If TotDad = 1 Then
                        RodDado = .AcqNumRede
                    ElseIf .AcqNumRede <> RodDado Then
                        Cont += 1
                        RodDado = .AcqNumRede
                    End If
                    If Cont Mod 2 = 1 Then
                        .AcqCorR = 255
                        .AcqCorG = 255
                        .AcqCorB = 255
                    Else
                        .AcqCorR = R1
                        .AcqCorG = G1
                        .AcqCorB = B1
                    End If
                End With
            End If
        Next

        ' All shared Acq* values are set before ShowDialog, which blocks until the dialog closes.
        AcqEstaComparando = True
        ' A new frmDados is created on each click and disposed once its modal session ends,
        ' because closing a form shown with ShowDialog does not dispose it.
        Dim Dado As New frmDados
        Dado.ShowDialog()
        Dado.Dispose()

    End Sub

    ''' <summary>
    ''' Copies the element selection of network 1 to the other networks, on whichever list tab is
    ''' showing.
    ''' </summary>
    Private Sub botMarca_Click(sender As Object, e As EventArgs) Handles botMarca.Click

        ' Set from the outer tab, then the inner tab. TotElem comes from AcqVarAnaComp(1), the
        ' first network.
        Dim ListBox As ListBox = Nothing
        Dim TotElem As Integer, TextElem As String
        Dim I As Integer, J As Integer

        ' The data tab works on the lstDad* lists and any other outer tab on the lstRes* lists.
        If tabAnaComp.SelectedTab.Name = tabpgDad.Name Then
            Select Case tabDados.SelectedTab.Name
                Case tabpgDadRes.Name
                    ListBox = lstDadDefRes
                    ' Network 1's items come first in every list because the Load handler adds
                    ' networks in order from 1, so the first TotElem items belong to network 1.
                    TotElem = AcqVarAnaComp(1).AcqTotRes
                Case tabpgDadDem.Name
                    ListBox = lstDadDefDem
                    TotElem = AcqVarAnaComp(1).AcqTotDem
                Case tabpgDadPas.Name
                    ListBox = lstDadDefPas
                    TotElem = AcqVarAnaComp(1).AcqTotPas
                Case tabpgDadLnk.Name
                    ListBox = lstDadDefLnk
                    TotElem = AcqVarAnaComp(1).AcqTotLnk
            End Select
        Else
            Select Case tabResul.SelectedTab.Name
                Case tabpgResRes.Name
                    ListBox = lstResDefRes
                    TotElem = AcqVarAnaComp(1).AcqTotRes
                Case tabpgResDem.Name
                    ListBox = lstResDefDem
                    TotElem = AcqVarAnaComp(1).AcqTotDem
                Case tabpgResPas.Name
                    ListBox = lstResDefPas
                    TotElem = AcqVarAnaComp(1).AcqTotPas
                Case tabpgResLnk.Name
                    ListBox = lstResDefLnk
                    TotElem = AcqVarAnaComp(1).AcqTotLnk
            End Select
        End If

        With ListBox
            ' Clears every selection outside the first TotElem items, so only matches found below
            ' stay selected in the other networks.
            For I = TotElem To .Items.Count - 1
                .SetSelected(I, False)
            Next
            ' The first TotElem items are taken to be network 1's elements, with TotElem being
            ' network 1's count for this element type. Each selected one selects every later item
            ' with the same element name, compared in upper case. Example: with TotElem = 3,
            ' selecting "Res A" among items 0 to 2 also selects "RES A" from network 2.
            For I = 0 To TotElem - 1
                ' Only selected items of network 1 are copied. An item of network 1 that is not
                ' selected leaves its matches in other networks cleared by the loop above.
                If .GetSelected(I) Then
                    TextElem = .Items(I).ToString.Substring( _
                               .Items(I).ToString.IndexOf(":") + 2).ToUpper
                    ' Searches every later item, so a name found in several networks is selected
                    ' in each of them. Several matches in one network are all selected.
                    For J = TotElem To .Items.Count - 1
                        If .Items(J).ToString.Substring( _
                          .Items(J).ToString.IndexOf(":") + 2).ToUpper = TextElem Then
                            .SetSelected(J, True)
                        End If
                    Next
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Builds AcqResultadoPT, AcqVarResul and the run totals from one result list and its checked
    ''' option, then opens frmResulPT. With no selected item it shows a message and opens nothing.
    ''' </summary>
    Private Sub botResul_Click(sender As Object, e As EventArgs) Handles _
                botResulRes.Click, botResulDem.Click, botResulPas.Click, botResulLnk.Click

        ' Rebuilds Legendas and TxtIdioma, so Legendas(0) and TxtIdioma(4) are filled before they
        ' are used below.
        AcqMontaIdioma()

        ' Cont indexes the list items. Rodada holds the network number of the previous selected
        ' item.
        Dim Cont As Integer, I As Integer, Rodada As Integer
        Dim Tipolst As Integer, LstDir As ListBox = Nothing
        ' Resized by ReDim in each branch to fit that element type's radio group.
        Dim RBot() As RadioButton

        Select Case CType(sender, Button).Name

            Case botResulRes.Name

                LstDir = lstResDefRes
                ReDim RBot(10)
                RBot(0) = rbotResRes0
                RBot(1) = rbotResRes1
                RBot(2) = rbotResRes2
                RBot(3) = rbotResRes3
                RBot(4) = rbotResRes4
                RBot(5) = rbotResRes5
                RBot(6) = rbotResRes6
                RBot(7) = rbotResRes7
                RBot(8) = rbotResRes8
                RBot(9) = rbotResRes9
                RBot(10) = rbotResRes10
                ' Tipolst uses the same type codes as RotAtual in botDados_Click: 1 passage, 2
                ' reservoir, 3 demand, 5 link.
                Tipolst = 2
                ' Reservoir results keep the radio index 0 to 10. If no radio in a group is
                ' checked, AcqResultadoPT keeps its value from the previous call.
                For I = 0 To 10
                    If RBot(I).Checked Then
                        AcqResultadoPT = I
                        Exit For
                    End If
                Next

            Case botResulDem.Name

                LstDir = lstResDefDem
                ReDim RBot(12)
                RBot(0) = rbotResDem0
                RBot(1) = rbotResDem1
                RBot(2) = rbotResDem2
                RBot(3) = rbotResDem3
                RBot(4) = rbotResDem4
                RBot(5) = rbotResDem5
                RBot(6) = rbotResDem6
                RBot(7) = rbotResDem7
                RBot(8) = rbotResDem8
                RBot(9) = rbotResDem9
                RBot(10) = rbotResDem10
                RBot(11) = rbotResDem11
                RBot(12) = rbotResDem12
                ' Demand list type, passed to AcqNomeToNumPontoAnaComp below.
                Tipolst = 3
                For I = 0 To 12
                    If RBot(I).Checked Then
                        ' Demand results are numbered 11 to 23 so they follow the reservoir
                        ' results (0 to 10). For example, rbotResDem2 gives 13, which maps below
                        ' to "Deficit".
                        AcqResultadoPT = I + 11
                        Exit For
                    End If
                Next

            Case botResulPas.Name

                LstDir = lstResDefPas
                ReDim RBot(4)
                RBot(0) = rbotResPas0
                RBot(1) = rbotResPas1
                RBot(2) = rbotResPas2
                RBot(3) = rbotResPas3
                RBot(4) = rbotResPas4
                ' Passage list type 1.
                Tipolst = 1
                For I = 0 To 4
                    If RBot(I).Checked Then
                        ' Passage results take 24 to 28 and link results 29 to 33. One value in
                        ' AcqResultadoPT therefore tells both the element type and the result.
                        AcqResultadoPT = I + 24
                        Exit For
                    End If
                Next

            Case botResulLnk.Name

                LstDir = lstResDefLnk
                ReDim RBot(4)
                RBot(0) = rbotResLnk0
                RBot(1) = rbotResLnk1
                RBot(2) = rbotResLnk2
                RBot(3) = rbotResLnk3
                RBot(4) = rbotResLnk4
                ' Link list type 5, which selects the link name lookup and the "NumLnk" key below.
                Tipolst = 5
                For I = 0 To 4
                    If RBot(I).Checked Then
                        ' For example, rbotResLnk3 checked gives 29 + 3 = 32, which maps below to
                        ' "VazOtima".
                        AcqResultadoPT = I + 29
                        Exit For
                    End If
                Next

        End Select

        ' This flag only changes the legend text below. The element list and the other fields are
        ' built the same way either way.
        AcqResulSist = chkSist.Checked
        ' The number of selected items sizes AcqVarResul. Index 0 is left unused and items fill 1
        ' to AcqTotResulPT.
        AcqTotResulPT = 0
        With LstDir
            For Cont = 0 To .Items.Count - 1
                If .GetSelected(Cont) Then AcqTotResulPT += 1
            Next
        End With

        ' Refused when no element is selected. AcqVarResul and the other shared values from the
        ' last run are left untouched.
        If AcqTotResulPT = 0 Then
            MessageBox.Show(TxtIdioma(4), "PelsaVex-AcquaNet", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        AcqTotResulPTsist = 0
        ReDim AcqVarResul(AcqTotResulPT)
        ' Rede is the 1-based slot in AcqVarResul, not a network number, even though the name
        ' suggests one.
        Dim Rede As Integer = 0
        Dim TotSist As Integer = 0
        Rodada = 0

        ' Items are processed in list order, so AcqOrdemResul rises as the list moves from one
        ' network's items to the next.
        For Cont = 0 To LstDir.Items.Count - 1
            If LstDir.GetSelected(Cont) Then
                Rede = Rede + 1
                With AcqVarResul(Rede)
                    .AcqNomeRede = LstDir.Items(Cont).ToString.Substring( _
                                   0, LstDir.Items(Cont).ToString.IndexOf(":"))
                    .AcqNomeElemento = LstDir.Items(Cont).ToString.Substring( _
                                       LstDir.Items(Cont).ToString.IndexOf(":") + 2)
                    .AcqNumRede = AcqNomeToNumRede(.AcqNomeRede)
                    If Tipolst <> 5 Then
                        .AcqNumElemento = AcqNomeToNumPontoAnaComp( _
                                          .AcqNomeElemento, .AcqNumRede, Tipolst)
                    Else
                        .AcqNumElemento = AcqNomeToNumLinkAnaComp( _
                                          .AcqNomeElemento, .AcqNumRede)
                    End If
                    ' TotSist counts runs of consecutive selected items from the same network.
                    ' AcqOrdemResul is the item's run number, starting at 1. Rodada starts at 0,
                    ' so a first item with any non-zero network number opens run 1. Example:
                    ' networks 1, 1, 2 give orders 1, 1, 2 and a total of 2.
                    If .AcqNumRede <> Rodada Then
                        TotSist += 1
                        Rodada = .AcqNumRede
                    End If
                    .AcqOrdemResul = TotSist
                    ' With system results, every item of a network gets the same legend, "network:
                    ' " followed by Legendas(0), instead of its element name.
                    If Not AcqResulSist Then
                        .AcqLegenda = .AcqNomeRede & ": " & .AcqNomeElemento
                    Else
                        .AcqLegenda = .AcqNomeRede & ": " & Legendas(0)
                    End If
                    ' Each type sets the table name, the key column ("NumPto" for point elements,
                    ' "NumLnk" for links), the band colour and the field name for the chosen
                    ' result.
                    Select Case Tipolst
                        Case 2
                            .AcqNomeTab = "AcqResulResPT"
                            .AcqTipoResul = "NumPto"
                            ' The band here follows the parity of the network number itself: odd
                            ' networks are white, even ones tinted.
                            If Rodada Mod 2 = 1 Then
                                .AcqCorR = 255
                                .AcqCorG = 255
                                .AcqCorB = 255
                            Else
                                .AcqCorR = 224
                                .AcqCorG = 255
                                .AcqCorB = 255
                            End If
                            ' Several choices share one field: 0, 1 and 3 all use VolFim. In the
                            ' demand case, 14, 15 and 21 all use "Demanda - Deficit".
                            Select Case AcqResultadoPT
                                Case 0, 1, 3
                                    .AcqNomeResul = "VolFim"
                                Case 2
                                    .AcqNomeResul = "VolIni"
                                Case 4
                                    .AcqNomeResul = "VolMeta"
                                Case 5
                                    .AcqNomeResul = "VolVert"
                                Case 6
                                    .AcqNomeResul = "VazNat"
                                Case 7
                                    .AcqNomeResul = "VazAflu"
                                Case 8
                                    .AcqNomeResul = "VazEflu"
                                Case 9
                                    .AcqNomeResul = "Evap"
                                Case 10
                                    .AcqNomeResul = "TransfDe"
                            End Select
                        Case 3
                            .AcqNomeTab = "AcqResulDemPT"
                            .AcqTipoResul = "NumPto"
                            ' Demand results use the same parity rule on the network number, with
                            ' the 255/224/255 tint.
                            If Rodada Mod 2 = 1 Then
                                .AcqCorR = 255
                                .AcqCorG = 255
                                .AcqCorB = 255
                            Else
                                .AcqCorR = 255
                                .AcqCorG = 224
                                .AcqCorB = 255
                            End If
                            ' Some entries are two fields ("Demanda, Deficit") or an expression
                            ' over fields ("Demanda - Deficit") rather than a single field name.
                            Select Case AcqResultadoPT
                                Case 11, 12
                                    .AcqNomeResul = "Demanda, Deficit"
                                Case 13, 17
                                    .AcqNomeResul = "Deficit"
                                Case 14, 15, 21
                                    .AcqNomeResul = "Demanda - Deficit"
                                Case 16
                                    .AcqNomeResul = "Demanda"
                                Case 18
                                    .AcqNomeResul = "VazNat"
                                Case 19
                                    .AcqNomeResul = "VazAflu"
                                Case 20
                                    .AcqNomeResul = "VazEflu"
                                Case 22
                                    .AcqNomeResul = "TransfDe"
                                Case 23
                                    .AcqNomeResul = "TransfPara"
                            End Select
                        Case 1
                            .AcqNomeTab = "AcqResulPasPT"
                            .AcqTipoResul = "NumPto"
                            ' Passage results with an even network number get 255/224/224.
                            If Rodada Mod 2 = 1 Then
                                .AcqCorR = 255
                                .AcqCorG = 255
                                .AcqCorB = 255
                            Else
                                .AcqCorR = 255
                                .AcqCorG = 224
                                .AcqCorB = 224
                            End If
                            ' Passage results 24 to 28 each map to a different field.
                            Select Case AcqResultadoPT
                                Case 24
                                    .AcqNomeResul = "VazNat"
                                Case 25
                                    .AcqNomeResul = "VazAflu"
                                Case 26
                                    .AcqNomeResul = "VazEflu"
                                Case 27
                                    .AcqNomeResul = "TransfDe"
                                Case 28
                                    .AcqNomeResul = "Lanc"
                            End Select
                        Case 5
                            .AcqNomeTab = "AcqResulLnkPT"
                            .AcqTipoResul = "NumLnk"
                            ' Link results with an even network number get 255/255/224.
                            If Rodada Mod 2 = 1 Then
                                .AcqCorR = 255
                                .AcqCorG = 255
                                .AcqCorB = 255
                            Else
                                .AcqCorR = 255
                                .AcqCorG = 255
                                .AcqCorB = 224
                            End If
                            ' 29 and 32 both use VazOtima.
                            Select Case AcqResultadoPT
                                Case 29, 32
                                    .AcqNomeResul = "VazOtima"
                                Case 30
                                    .AcqNomeResul = "VazMin"
                                Case 31
                                    .AcqNomeResul = "VazMax"
                                Case 33
                                    .AcqNomeResul = "VazPerda"
                            End Select
                    End Select
                End With
            End If
        Next

        ' The flag is set just before the results dialog opens, as in the data path.
        AcqEstaComparando = True
        ' AcqTotResulPTsist stays 0 until the loop above has finished.
        AcqTotResulPTsist = TotSist
        ' A new results form each click, disposed once its modal session ends.
        Dim Resul As New frmResulPT
        Resul.ShowDialog()
        Resul.Dispose()

    End Sub

    ''' <summary>
    ''' Switches between showing the summary sheet, which hides botMarca, and showing the tabs,
    ''' which shows botMarca again.
    ''' </summary>
    Private Sub botResumRedes_Click(sender As Object, e As EventArgs) Handles botResumRedes.Click

        With botResumRedes
            ' The state is read from the button's caption, so the caption must match TxtIdioma(1)
            ' exactly for the summary to be shown.
            If .Text = TxtIdioma(1) Then
                ' The sheet covers the tab control, as arranged in the Load handler, so it takes
                ' focus.
                sprResumRedes.Visible = True
                botMarca.Visible = False
                .Text = TxtIdioma(2)
                sprResumRedes.Focus()
            Else
                sprResumRedes.Visible = False
                botMarca.Visible = True
                .Text = TxtIdioma(1)
                ' After hiding the summary, focus moves to the action button of whichever inner
                ' tab is showing.
                If tabAnaComp.SelectedIndex = 0 Then
                    ' Inner tab indices 0 to 3 are matched to the reservoir, demand, passage and
                    ' link buttons, so both tab controls must keep that page order.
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
                    Select Case tabResul.SelectedIndex
                        Case 0
                            botResulRes.Focus()
                        Case 1
                            botResulDem.Focus()
                        Case 2
                            botResulPas.Focus()
                        Case 3
                            botResulLnk.Focus()
                    End Select
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets the language, shows the network summary, opens every network's database, fills the
    ''' eight element lists, selects all items, checks default options and disables some result
    ''' options. Any exception shows a message and closes the form.
    ''' </summary>
    Private Sub frmDefAnaCompPT_Load( _
                Sender As Object, e As EventArgs) Handles MyBase.Load

        ' Captions must be set first, because TxtIdioma(2) is used just below and the Catch uses
        ' TxtIdioma(0).
        AcqMontaIdioma()

        ' The form opens with the network summary shown and botMarca hidden. botResumRedes_Click
        ' toggles both.
        sprResumRedes.Visible = True
        botResumRedes.Text = TxtIdioma(2)
        botMarca.Visible = False
        sprResumRedes.Focus()

        ' Cont1 selects the element table for each query. ResulOti starts as False and turns True
        ' only if a network meets the test further down.
        Dim Cont As Integer, Cont1 As Integer
        Dim CmdDad As OleDbCommand = Nothing, DadRead As OleDbDataReader = Nothing, ResulOti As Boolean

        Try
            ' Fills the first sheet of sprResumRedes with the network summary before the sheet is
            ' resized.
            Call AcqMontaPlanAnaCompResumRedes(sprResumRedes.Sheets(0))
            ' The summary is moved and resized to the same place and size as tabAnaComp (8, 8, 780
            ' x 524), so while it is visible it covers the tabs.
            With CType(sprResumRedes, Control)
                .Height = 524
                .Location = New Point(8, 8)
                .Width = 780
            End With

            For Cont = 1 To AcqTotAnaComp
                With AcqVarAnaComp(Cont)
                    ' Networks are numbered from 1 to AcqTotAnaComp. The open connection is stored
                    ' in the network's own CnxTrab.
                    .CnxTrab = New OleDbConnection( _
                               "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                               .AcqDirNomeRede & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
                    ' The connection is opened inside the Try, so an unreachable database jumps to
                    ' the Catch. Connections opened for earlier networks stay open in their
                    ' CnxTrab.
                    .CnxTrab.Open()

                    ' Cont1 picks the element table: 1 fills the passage lists, 2 the reservoir
                    ' lists, 3 and 4 both fill the demand lists, and 5 the link lists. Every table
                    ' read is AcqNomeTabela(Cont1) with "_FEA" appended.
                    For Cont1 = 1 To 5
                        ' The query has no ORDER BY, so items follow the order the provider
                        ' returns the rows.
                        CmdDad = New OleDbCommand("SELECT Nome FROM " & _
                                                  AcqNomeTabela(Cont1) & "_FEA", .CnxTrab)
                        ' GetString throws on a null Nome. The Catch below then reports the error
                        ' and closes the form.
                        DadRead = CmdDad.ExecuteReader()
                        ' Each row adds the same text to both the data list and the result list of
                        ' its type, so the two lists of a pair have the same items in the same
                        ' order.
                        Do While DadRead.Read
                            Select Case Cont1
                                Case 1
                                    ' Each item is "<network file name without .mdb>: <Nome>". The
                                    ' click handlers split items on the first ':' and skip the
                                    ' following space, so this format must not change. Replace is
                                    ' case-sensitive, so ".MDB" would stay in the name.
                                    lstDadDefPas.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                    lstResDefPas.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                Case 2
                                    lstDadDefRes.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                    lstResDefRes.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                ' Tables 3 and 4 both go into the demand lists, so their rows are
                                ' merged, table 3's rows first within each network.
                                Case 3, 4
                                    lstDadDefDem.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                    lstResDefDem.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                Case 5
                                    lstDadDefLnk.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                                    lstResDefLnk.Items.Add(AcqNomeArq_Rota( _
                                                           .AcqDirNomeRede, "Nome").Replace( _
                                                           ".mdb", "") & ": " & _
                                                           DadRead.GetString( _
                                                           DadRead.GetOrdinal("Nome")))

                            End Select
                        Loop
                        ' The reader is closed before the next command runs on the same
                        ' connection, since ADO.NET allows only one open reader per connection.
                        DadRead.Close()
                        CmdDad.Dispose()
                    Next
                End With
            Next

            ' Every element of every network starts selected in all eight lists.
            With lstDadDefRes
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            ' Selects all demand items, including the rows from both tables.
            With lstDadDefDem
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            With lstDadDefPas
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            With lstDadDefLnk
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            ' The result lists are selected separately from the data lists. Each pair starts the
            ' same but is changed on its own after that.
            With lstResDefRes
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            With lstResDefDem
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            With lstResDefPas
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With
            With lstResDefLnk
                For Cont = 0 To .Items.Count - 1
                    .SetSelected(Cont, True)
                Next
            End With

            ' The first option of each group is checked, so the click handlers always find a
            ' checked radio.
            rbotDadRes0.Checked = True
            rbotDadDem0.Checked = True
            rbotDadPas0.Checked = True
            rbotDadLnk0.Checked = True
            rbotResRes0.Checked = True
            rbotResDem0.Checked = True
            rbotResPas0.Checked = True
            rbotResLnk0.Checked = True

            ' One network with AcqAlgOti = 1 is enough to disable the options below for all
            ' networks.
            For Cont = 1 To AcqTotAnaComp
                ' Stops at the first network with AcqAlgOti = 1. Networks after it are not
                ' checked.
                If AcqVarAnaComp(Cont).AcqAlgOti = 1 Then
                    ResulOti = True
                    Exit For
                End If
            Next

            ' Disabling leaves the Checked state unchanged, so rbotResDem0 stays checked even when
            ' it is disabled here.
            If ResulOti Then
                ' Reservoir options 7 to 10 are disabled. Options 0 to 6 stay available.
                rbotResRes7.Enabled = False
                rbotResRes8.Enabled = False
                rbotResRes9.Enabled = False
                rbotResRes10.Enabled = False
                ' Demand options 5 and 7 stay enabled. All the other demand options are disabled.
                rbotResDem0.Enabled = False
                rbotResDem1.Enabled = False
                rbotResDem2.Enabled = False
                rbotResDem3.Enabled = False
                rbotResDem4.Enabled = False
                rbotResDem6.Enabled = False
                rbotResDem8.Enabled = False
                rbotResDem9.Enabled = False
                rbotResDem10.Enabled = False
                rbotResDem11.Enabled = False
                rbotResDem12.Enabled = False
                ' Passage option 0 stays enabled. Options 1 to 4 are disabled.
                rbotResPas1.Enabled = False
                rbotResPas2.Enabled = False
                rbotResPas3.Enabled = False
                rbotResPas4.Enabled = False
                ' Link option 4 is the only link option disabled.
                rbotResLnk4.Enabled = False
            End If

        Catch ex As Exception
            ' Closes the reader and disposes the command that was in use when the exception was
            ' thrown, if there was one.
            If DadRead IsNot Nothing AndAlso Not DadRead.IsClosed Then DadRead.Close()
            If CmdDad IsNot Nothing Then CmdDad.Dispose()
            ' Any failure while opening a network or filling the lists shows the routine name with
            ' the message and closes the form.
            MessageBox.Show(TxtIdioma(0) & " frmDefAnaCompPT_Load." & _
                           Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Closing from inside the Load handler ends the form, so it does not stay open with
            ' partly filled lists.
            Me.Close()
        End Try

    End Sub

End Class
