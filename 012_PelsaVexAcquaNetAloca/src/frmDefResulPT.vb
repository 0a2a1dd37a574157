' Lets the user pick water-network elements (reservoirs, demands, passage nodes, links) and one
' result kind per element group, then fills the shared result-request array and opens the result
' form modally. On load, element names and a stored marked flag are read from five tables of the
' working database into four list boxes. Marked rows start selected, and a list with no marked row
' starts fully selected. All four Results buttons share one handler: it maps the clicked button to
' its list, its radio group and an enum offset, builds one AcqVarResul entry per selected item,
' and shows frmResulPT. AcqMontaIdioma must run before any message is shown, because the message
' texts live in TxtIdioma.
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Public Class frmDefResulPT

    ''' <summary>
    ''' Legendas(0) holds the legend text given to every entry when system-wide results are asked
    ''' for; it is set only by AcqMontaIdioma.
    ''' </summary>
    Dim Legendas() As String
    ''' <summary>
    ''' TxtIdioma(0) prefixes the load error message, and TxtIdioma(1) is the warning shown when
    ''' nothing is selected; both are filled by AcqMontaIdioma.
    ''' </summary>
    Dim TxtIdioma() As String

    ''' <summary>
    ''' Writes the captions of the buttons, groups, radio buttons, tab pages and the form in the
    ''' language chosen by AcqQualIdioma, and refills the two text arrays. It is called both on load
    ''' and on each Results click, so the arrays are rebuilt before they are read.
    ''' </summary>
    Private Sub AcqMontaIdioma()

        ' ReDim without Preserve recreates both arrays, so text from an earlier call is dropped
        ' and refilled below. If AcqQualIdioma matches none of the three cases, every element
        ' stays Nothing and the captions keep their designer values.
        ReDim Legendas(0)
        ReDim TxtIdioma(1)

        Select Case AcqQualIdioma

            ' Radio captions are tied to positions: in BotResul_Click, index n of a group stands
            ' for one fixed result kind whatever the language, so a caption must stay on the radio
            ' whose index matches its kind.
            Case AcqIdioma.AcqIdiPort

                botResulDem.Text = "Resultados"
                botResulLnk.Text = "Resultados"
                botResulPas.Text = "Resultados"
                botResulRes.Text = "Resultados"
                botSair.Text = "Sair"
                chkSist.Text = "Resultados do Sistema"
                grpDefDem.Text = "Escolha as demandas"
                grpDefLnk.Text = "Escolha os links"
                grpDefPas.Text = "Escolha os nós de passagem"
                grpDefRes.Text = "Escolha os reservatórios"
                grpEscolheDem.Text = "Escolha os resultados"
                grpEscolheLnk.Text = "Escolha os resultados"
                grpEscolhePas.Text = "Escolha os resultados"
                grpEscolheRes.Text = "Escolha os resultados"

                Legendas(0) = "Sistema"

                rbotDem0.Text = "Falhas no mês"
                rbotDem1.Text = "Falhas consecutivas (2 ou mais meses)"
                rbotDem2.Text = "Déficits"
                rbotDem3.Text = "Vazões fornecidas (valores mensais)"
                rbotDem4.Text = "Vazões fornecidas (valores médios anuais)"
                rbotDem5.Text = "Demanda necessária (m³/s)"
                rbotDem6.Text = "Déficit na demanda (m³/s)"
                rbotDem7.Text = "Vazão natural (m³/s)"
                rbotDem8.Text = "Vazão afluente (m³/s)"
                rbotDem9.Text = "Vazão efluente (m³/s)"
                rbotDem10.Text = "Vazão fornecida (m³/s)"
                rbotDem11.Text = "Transferência de (m³/s)"
                rbotDem12.Text = "Transferência para (m³/s)"
                rbotLnk0.Text = "Vazões ótimas"
                rbotLnk1.Text = "Vazão mínima (m³/s)"
                rbotLnk2.Text = "Vazão máxima (m³/s)"
                rbotLnk3.Text = "Vazão ótima (m³/s)"
                rbotLnk4.Text = "Perda no link (m³/s)"
                rbotPas0.Text = "Vazão natural (m³/s)"
                rbotPas1.Text = "Vazão afluente (m³/s)"
                rbotPas2.Text = "Vazão efluente (m³/s)"
                rbotPas3.Text = "Transferência de (m³/s)"
                rbotPas4.Text = "Lançamento (m³/s)"
                rbotRes0.Text = "Volume final"
                rbotRes1.Text = "Probabilidade do volume final"
                rbotRes2.Text = "Volume inicial (Mm³)"
                rbotRes3.Text = "Volume final (Mm³)"
                rbotRes4.Text = "Volume meta (Mm³)"
                rbotRes5.Text = "Volume vertido (Mm³)"
                rbotRes6.Text = "Vazão natural (m³/s)"
                rbotRes7.Text = "Vazão afluente (m³/s)"
                rbotRes8.Text = "Vazão efluente (m³/s)"
                rbotRes9.Text = "Evaporação (Mm³)"
                rbotRes10.Text = "Transferência de (m³/s)"
                TabPage1.Text = "Reservatórios"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Nós de passagem"
                TabPage4.Text = "Links"

                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para visualizar os resultados é necessário escolher algum elemento."
                Me.Text = "Elementos / resultados existentes"

            Case AcqIdioma.AcqIdiIngl

                botResulDem.Text = "Results"
                botResulLnk.Text = "Results"
                botResulPas.Text = "Results"
                botResulRes.Text = "Results"
                botSair.Text = "Exit"
                chkSist.Text = "System Results"
                grpDefDem.Text = "Choice demands"
                grpDefLnk.Text = "Choice links"
                grpDefPas.Text = "Choice passages"
                grpDefRes.Text = "Choice reservoirs"
                grpEscolheDem.Text = "Choice the results"
                grpEscolheLnk.Text = "Choice the results"
                grpEscolhePas.Text = "Choice the results"
                grpEscolheRes.Text = "Choice the results"

                Legendas(0) = "System"

                rbotDem0.Text = "Fails in the month"
                rbotDem1.Text = "Consecutive fails (2 or more months)"
                rbotDem2.Text = "Deficits"
                rbotDem3.Text = "Given flows (monthly values)"
                rbotDem4.Text = "Given flows (annual average values)"
                rbotDem5.Text = "Needed demand (m³/s)"
                rbotDem6.Text = "Deficit on demand (m³/s)"
                rbotDem7.Text = "Natural flow (m³/s)"
                rbotDem8.Text = "Affluent flow (m³/s)"
                rbotDem9.Text = "Effluent flow (m³/s)"
                rbotDem10.Text = "Supplied flow (m³/s)"
                rbotDem11.Text = "Transference from (m³/s)"
                rbotDem12.Text = "Transference to (m³/s)"
                rbotLnk0.Text = "Optimum flows"
                rbotLnk1.Text = "Minimum flow (m³/s)"
                rbotLnk2.Text = "Maximum flow (m³/s)"
                rbotLnk3.Text = "Optimum flow (m³/s)"
                rbotLnk4.Text = "Loss in the link (m³/s)"
                rbotPas0.Text = "Natural flow (m³/s)"
                rbotPas1.Text = "Affluent flow (m³/s)"
                rbotPas2.Text = "Effluent flow (m³/s)"
                rbotPas3.Text = "Transference from (m³/s)"
                rbotRes0.Text = "Final storage"
                rbotRes1.Text = "Final storage probability"
                rbotRes2.Text = "Initial storage (Mm³)"
                rbotRes3.Text = "Final storage (Mm³)"
                rbotRes4.Text = "Goal storage (Mm³)"
                rbotRes5.Text = "Spillover storage (Mm³)"
                rbotRes6.Text = "Natural flow (m³/s)"
                rbotRes7.Text = "Affluent flow (m³/s)"
                rbotRes8.Text = "Effluent flow (m³/s)"
                rbotRes9.Text = "Evaporation (Mm³)"
                rbotRes10.Text = "Transference of (m³/s)"
                TabPage1.Text = "Reservoirs"
                TabPage2.Text = "Demands"
                TabPage3.Text = "Passages"
                TabPage4.Text = "Links"

                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To visualize results it's necessary to choose one element."
                Me.Text = "Existing elements / results"

            Case AcqIdioma.AcqIdiEspn

                botResulDem.Text = "Resultados"
                botResulLnk.Text = "Resultados"
                botResulPas.Text = "Resultados"
                botResulRes.Text = "Resultados"
                botSair.Text = "Salir"
                chkSist.Text = "Resultados del sistema"
                grpDefDem.Text = "Escoja demandas"
                grpDefLnk.Text = "Escoja links"
                grpDefPas.Text = "Escoja passagem"
                grpDefRes.Text = "Escoja almacenamiento"
                grpEscolheDem.Text = "Escoja los resultados"
                grpEscolheLnk.Text = "Escoja los resultados"
                grpEscolhePas.Text = "Escoja los resultados"
                grpEscolheRes.Text = "Escoja los resultados"

                Legendas(0) = "Sistema"

                rbotDem0.Text = "Fallas en el mes"
                rbotDem1.Text = "Fallas consecutivas (2 o mas meses)"
                rbotDem2.Text = "Déficits"
                rbotDem3.Text = "Caudales suministrados (valores mensuales)"
                rbotDem4.Text = "Caudales suministrados  (valores medios anuales)"
                rbotDem5.Text = "Demanda necesaria (m³/s)"
                rbotDem6.Text = "Déficit en la demanda (m³/s)"
                rbotDem7.Text = "Caudal natural (m³/s)"
                rbotDem8.Text = "Caudal afluente (m³/s)"
                rbotDem9.Text = "Caudal efluente (m³/s)"
                rbotDem10.Text = "Caudal suministrado (m³/s)"
                rbotDem11.Text = "Transferencia de (m³/s)"
                rbotDem12.Text = "Transferencia para (m³/s)"
                rbotLnk0.Text = "Caudales óptimos"
                rbotLnk1.Text = "Caudal mínimo (m³/s)"
                rbotLnk2.Text = "Caudal máximo (m³/s)"
                rbotLnk3.Text = "Caudal óptimo (m³/s)"
                rbotLnk4.Text = "Pérdida en el vínculo (m³/s)"
                rbotPas0.Text = "Caudal natural (m³/s)"
                rbotPas1.Text = "Caudal afluente (m³/s)"
                rbotPas2.Text = "Caudal efluente (m³/s)"
                rbotPas3.Text = "Transferencia de (m³/s)"
                rbotRes0.Text = "Volumen final"
                rbotRes1.Text = "Probabilidad del volumen final"
                rbotRes2.Text = "Volumen inicial (Mm³)"
                rbotRes3.Text = "Volumen final (Mm³)"
                rbotRes4.Text = "Volumen meta (Mm³)"
                rbotRes5.Text = "Volume vertido (Mm³)"
                rbotRes6.Text = "Caudal natural (m³/s)"
                rbotRes7.Text = "Caudal afluente (m³/s)"
                rbotRes8.Text = "Caudal efluente (m³/s)"
                rbotRes9.Text = "Evaporación (Mm³)"
                rbotRes10.Text = "Transferencia de (m³/s)"
                TabPage1.Text = "Almacenamientos"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Pasajes"
                TabPage4.Text = "Vínculos"

                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para visualizar los resultados es necesario escoger algún elemento."
                Me.Text = "Elementos / resultados existentes"

        End Select

    End Sub

    ''' <summary>
    ''' Turns the current selection into the shared result request. Each branch sets PMatO to the
    ''' element list, Const2 to the element-type code and AcqResultadoPT to the checked radio's
    ''' index plus the group's offset. The selected items are then counted, the request array is
    ''' sized and filled, and frmResulPT is shown.
    ''' </summary>
    Private Sub BotResul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botResulRes.Click, botResulDem.Click, botResulPas.Click, botResulLnk.Click

        ' Const1 is the running write position in AcqVarResul. Const2 is the element-type code: 2
        ' for reservoirs, 3 for demands, 1 for passage nodes and 5 for links.
        Dim Cont, Const1 As Integer
        Dim PMatO As ListBox = Nothing
        Dim Const2 As Integer
        Dim Botao() As RadioButton


        Dim NomeBot As String

        ' Rebuilds Legendas and TxtIdioma so the warning and the system legend used below are in
        ' the current language.
        AcqMontaIdioma()

        ' The branch is chosen by comparing the sender's control name with each button's name. The
        ' cast to Button holds for every call routed through the Handles clause, which lists only
        ' the four Results buttons.
        NomeBot = CType(sender, Button).Name

        ' Reservoir kinds occupy enum values 0 to 10, one per radio button, so the radio index is
        ' used without an offset.
        If NomeBot = botResulRes.Name Then
            PMatO = lstDefRes
            ReDim Botao(10)
            Botao(0) = rbotRes0
            Botao(1) = rbotRes1
            Botao(2) = rbotRes2
            Botao(3) = rbotRes3
            Botao(4) = rbotRes4
            Botao(5) = rbotRes5
            Botao(6) = rbotRes6
            Botao(7) = rbotRes7
            Botao(8) = rbotRes8
            Botao(9) = rbotRes9
            Botao(10) = rbotRes10
            ' Const2 is later passed as the point type to AcqNomeToNumPonto, and it selects the
            ' table, key type and colour block further down.
            Const2 = 2
            ' The first checked radio wins. If none is checked, AcqResultadoPT keeps the value it
            ' held before; Load prevents this on first use by checking radio 0 of each group.
            For Cont = 0 To 10
                If Botao(Cont).Checked Then
                    AcqResultadoPT = CType(Cont, AcqResulPT)
                    Exit For
                End If
            Next

        ElseIf NomeBot = botResulDem.Name Then
            PMatO = lstDefDem
            ReDim Botao(12)
            Botao(0) = rbotDem0
            Botao(1) = rbotDem1
            Botao(2) = rbotDem2
            Botao(3) = rbotDem3
            Botao(4) = rbotDem4
            Botao(5) = rbotDem5
            Botao(6) = rbotDem6
            Botao(7) = rbotDem7
            Botao(8) = rbotDem8
            Botao(9) = rbotDem9
            Botao(10) = rbotDem10
            Botao(11) = rbotDem11
            Botao(12) = rbotDem12
            ' Demand codes start at 11, right after the 11 reservoir kinds. For example, with
            ' rbotDem3 checked, Cont is 3 and AcqResultadoPT becomes 14.
            Const2 = 3
            For Cont = 0 To 12
                If Botao(Cont).Checked Then
                    AcqResultadoPT = CType(Cont + 11, AcqResulPT)
                    Exit For
                End If
            Next

        ElseIf NomeBot = botResulPas.Name Then
            PMatO = lstDefPas
            ReDim Botao(4)
            Botao(0) = rbotPas0
            Botao(1) = rbotPas1
            Botao(2) = rbotPas2
            Botao(3) = rbotPas3
            Botao(4) = rbotPas4
            ' Passage codes start at 24, after the 13 demand kinds (11 to 23), so rbotPas4 gives
            ' 28.
            Const2 = 1
            For Cont = 0 To 4
                If Botao(Cont).Checked Then
                    AcqResultadoPT = CType(Cont + 24, AcqResulPT)
                    Exit For
                End If
            Next

        ElseIf NomeBot = botResulLnk.Name Then
            PMatO = lstDefLnk
            ReDim Botao(4)
            Botao(0) = rbotLnk0
            Botao(1) = rbotLnk1
            Botao(2) = rbotLnk2
            Botao(3) = rbotLnk3
            Botao(4) = rbotLnk4
            ' Link codes start at 29, after the 5 passage kinds. Const2 = 5 is the value that
            ' sends the name lookup to AcqNomeToNumLink instead of AcqNomeToNumPonto.
            Const2 = 5
            For Cont = 0 To 4
                If Botao(Cont).Checked Then
                    AcqResultadoPT = CType(Cont + 29, AcqResulPT)
                    Exit For
                End If
            Next

        End If

        ' When this box is checked, every entry receives the single system legend instead of its
        ' own element name.
        AcqResulSist = chkSist.Checked

        ' Selected items are counted first, so the array can be sized exactly and an empty
        ' selection can be refused before the request array is rebuilt.
        AcqTotResulPT = 0
        With PMatO
            For Cont = 0 To .Items.Count - 1
                If .GetSelected(Cont) Then
                    AcqTotResulPT += 1
                End If
            Next

        End With

        ' With nothing selected, the localized warning is shown and the earlier AcqVarResul
        ' contents stay untouched, because the ReDim below is never reached.
        If AcqTotResulPT = 0 Then

            MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        AcqTotResulPTsist = 1

        ' ReDim without Preserve discards the previous request and gives indices 0 to
        ' AcqTotResulPT. Entries are written from 1 upward, so index 0 keeps its default. With
        ' three selected items, the array has four slots and slots 1, 2 and 3 are filled.
        ReDim AcqVarResul(AcqTotResulPT)

        Const1 = 0
        ' Walks the list in its displayed order, which is sorted after Load, so entry numbering
        ' follows that order rather than database order.
        For Cont = 0 To PMatO.Items.Count - 1

            If PMatO.GetSelected(Cont) Then
                Const1 += 1
                ' Const1 is raised before the With, which is what places the first entry at index
                ' 1.
                With AcqVarResul(Const1)

                    ' The element is identified by the text shown in the list, and its number is
                    ' then looked up from that text. The list text must therefore match the names
                    ' the lookup routines know.
                    .AcqNomeElemento = PMatO.Items.Item(Cont).ToString

                    ' All three point types share AcqNomeToNumPonto, with Const2 telling them
                    ' apart. Only links use a separate lookup.
                    If Const2 <> 5 Then
                        .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, Const2)
                    Else
                        .AcqNumElemento = AcqNomeToNumLink(.AcqNomeElemento)
                    End If

                    .AcqOrdemResul = 1
                    ' AcqResulSist was read once before the loop, so every entry of one request
                    ' uses the same legend rule.
                    If Not AcqResulSist Then
                        .AcqLegenda = .AcqNomeElemento
                    Else
                        .AcqLegenda = Legendas(0)
                    End If

                    ' Each element type gets its own result table name, a key type (point number
                    ' or link number) and a light tint given as RGB components, for example 224,
                    ' 255, 255 for reservoirs.
                    Select Case Const2
                        Case 2
                            .AcqNomeTab = "AcqResulResPT"
                            .AcqTipoResul = "NumPto"
                            .AcqCorR = 224 : .AcqCorG = 255 : .AcqCorB = 255

                            Select Case AcqResultadoPT
                                ' Three reservoir kinds share the name VolFim. They are told apart
                                ' only by AcqResultadoPT, which is carried separately from the
                                ' entries.
                                Case AcqResulPT.AcqResulResPT_VolFim, AcqResulPT.AcqResulResPT_ProbVolFim, AcqResulPT.AcqResulResPT_Defic
                                    .AcqNomeResul = "VolFim"
                                Case AcqResulPT.AcqResulResPT_VolIni
                                    .AcqNomeResul = "VolIni"
                                Case AcqResulPT.AcqResulResPT_VolMeta
                                    .AcqNomeResul = "VolMeta"
                                Case AcqResulPT.AcqResulResPT_VolVertido
                                    .AcqNomeResul = "VolVert"
                                Case AcqResulPT.AcqResulResPT_VazNat
                                    .AcqNomeResul = "VazNat"
                                Case AcqResulPT.AcqResulResPT_VazAflu
                                    .AcqNomeResul = "VazAflu"
                                Case AcqResulPT.AcqResulResPT_VazEflu
                                    .AcqNomeResul = "VazEflu"
                                Case AcqResulPT.AcqResulResPT_Evap
                                    .AcqNomeResul = "Evap"
                                Case AcqResulPT.AcqResulResPT_TransfDe
                                    .AcqNomeResul = "TransfDe"
                            End Select

                        Case 3
                            .AcqNomeTab = "AcqResulDemPT"
                            .AcqTipoResul = "NumPto"
                            .AcqCorR = 255 : .AcqCorG = 224 : .AcqCorB = 255

                            ' Several demand kinds share one text, and some texts combine two
                            ' names, such as "Demanda, Deficit" or "Demanda - Deficit".
                            ' AcqNomeResul is therefore not always a single name.
                            Select Case AcqResultadoPT
                                Case AcqResulPT.AcqResulDem_DemDefic, AcqResulPT.AcqResulDem_DefMes
                                    .AcqNomeResul = "Demanda, Deficit"
                                Case AcqResulPT.AcqResulDem_DefConse, AcqResulPT.AcqResulDem_DemFornCons
                                    .AcqNomeResul = "Deficit"
                                Case AcqResulPT.AcqResulDem_DemFornMES, AcqResulPT.AcqResulDem_DemFornMED, AcqResulPT.AcqResulDem_DemForm
                                    .AcqNomeResul = "Demanda - Deficit"
                                Case AcqResulPT.AcqResulDem_DemNec
                                    .AcqNomeResul = "Demanda"
                                Case AcqResulPT.AcqResulDem_VazNat
                                    .AcqNomeResul = "VazNat"
                                Case AcqResulPT.AcqResulDem_VazAflu
                                    .AcqNomeResul = "VazAflu"
                                Case AcqResulPT.AcqResulDem_VazEflu
                                    .AcqNomeResul = "VazEflu"
                                Case AcqResulPT.AcqResulDem_TransfDe
                                    .AcqNomeResul = "TransfDe"
                                Case AcqResulPT.AcqResulDem_TransfPara
                                    .AcqNomeResul = "TransfPara"
                            End Select

                        Case 1
                            .AcqNomeTab = "AcqResulPasPT"
                            .AcqTipoResul = "NumPto"
                            .AcqCorR = 255 : .AcqCorG = 224 : .AcqCorB = 224

                            ' A passage kind with no matching Case leaves AcqNomeResul at whatever
                            ' the freshly created entry holds.
                            Select Case AcqResultadoPT
                                Case AcqResulPT.AcqResulPas_VazNat
                                    .AcqNomeResul = "VazNat"
                                Case AcqResulPT.AcqResulPas_VazAflu
                                    .AcqNomeResul = "VazAflu"
                                Case AcqResulPT.AcqResulPas_VazEflu
                                    .AcqNomeResul = "VazEflu"
                                Case AcqResulPT.AcqResulPas_Transfpara
                                    .AcqNomeResul = "TransfDe"
                                Case AcqResulPT.AcqResulPas_Lanc
                                    .AcqNomeResul = "Lanc"
                            End Select

                        Case 5
                            .AcqNomeTab = "AcqResulLnkPT"
                            .AcqTipoResul = "NumLnk"
                            .AcqCorR = 255 : .AcqCorG = 255 : .AcqCorB = 224

                            ' The optimum-flow view and its m³/s variant both use VazOtima,
                            ' differing only in AcqResultadoPT.
                            Select Case AcqResultadoPT
                                Case AcqResulPT.AcqResulLnk_VazOtima, AcqResulPT.AcqResulLnk_VazOtimaM3
                                    .AcqNomeResul = "VazOtima"
                                Case AcqResulPT.AcqResulLnk_VazMin
                                    .AcqNomeResul = "VazMin"
                                Case AcqResulPT.AcqResulLnk_VazMax
                                    .AcqNomeResul = "VazMax"
                                Case AcqResulPT.AcqResulLnk_VazPerda
                                    .AcqNomeResul = "VazPerda"
                            End Select

                    End Select


                End With

            End If

        Next

        ' Marks this request as a plain view rather than a comparison before the result form is
        ' created.
        AcqEstaComparando = False

        ' ShowDialog blocks until frmResulPT closes. Nothing on this form can alter the shared
        ' request values while that form is open.
        Dim FrmConsTab As New frmResulPT
        FrmConsTab.ShowDialog()


    End Sub

    ''' <summary>
    ''' Fills the four element lists from the working database, then sets the starting selection and
    ''' radio choices. Any failure closes the reader and connection, reports the error and closes
    ''' the form.
    ''' </summary>
    Private Sub frmDefResulPT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim CmdSql As OleDb.OleDbCommand = Nothing

        ' TabMarc(k) records whether table k had at least one marked row. Index 0 is unused
        ' because KCont runs from 1 to 5.
        Dim TabMarc(5) As Boolean
        Dim Conta As Integer
        Dim KCont As Integer
        Dim ListPoint As ListBox = Nothing
        Dim AcqConexaoTrabOle As OleDb.OleDbConnection = Nothing
        Dim LeitorTab As OleDb.OleDbDataReader = Nothing

        ' Runs before Try so that TxtIdioma(0) is ready for the error message in Catch.
        AcqMontaIdioma()

        Try

            ' The database file name is appended directly to AcqDirInst, so that value must
            ' already end with a path separator.
            AcqConexaoTrabOle = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")

            AcqConexaoTrabOle.Open()

            For KCont = 1 To 5

                ' Each of the five tables named by AcqNomeTabela, with the _FEA suffix, supplies a
                ' name and a Marcado flag per row. Only one reader is open at a time, and it is
                ' closed before the next query.
                CmdSql = New OleDb.OleDbCommand("SELECT Nome, Marcado FROM " & AcqNomeTabela(KCont) & "_FEA", AcqConexaoTrabOle)

                LeitorTab = CmdSql.ExecuteReader()

                While LeitorTab.Read()

                    ' Table 1 feeds passages, table 2 reservoirs, tables 3 and 4 both feed
                    ' demands, and table 5 links, so the demand list merges two tables.
                    Select Case KCont
                        Case 1
                            ListPoint = lstDefPas
                        Case 2
                            ListPoint = lstDefRes
                        Case 3, 4
                            ListPoint = lstDefDem
                        Case 5
                            ListPoint = lstDefLnk
                    End Select

                    ' Conta is the list index of the item just added, as Add returns it, and is
                    ' passed to SetSelected.
                    Conta = ListPoint.Items.Add(LeitorTab.GetString(LeitorTab.GetOrdinal("Nome")))

                    ' Marcado goes through CInt, so any numeric 1 marks the row. A DBNull value
                    ' makes CInt throw, which lands in Catch.
                    If CInt(LeitorTab.GetValue(LeitorTab.GetOrdinal("Marcado"))) = 1 Then
                        ListPoint.SetSelected(Conta, True)
                        TabMarc(KCont) = True
                    End If

                End While

                LeitorTab.Close()
                LeitorTab = Nothing

            Next

            CmdSql.Dispose()
            AcqConexaoTrabOle.Close()

            ' Sorting is switched on only after loading.
            lstDefDem.Sorted = True
            lstDefLnk.Sorted = True
            lstDefPas.Sorted = True
            lstDefRes.Sorted = True

            ' A list whose table had no marked row starts with every item selected. Its tab is
            ' brought to the front first, and the loop runs from the last index down to 0.
            If Not TabMarc(2) Then
                tabResul.SelectTab(0)
                With lstDefRes
                    For Conta = .Items.Count - 1 To 0 Step -1
                        .SetSelected(Conta, True)
                    Next
                End With
            End If

            ' Demands fall back to select-all only when neither of their two tables had a marked
            ' row; a mark in either one keeps the stored selection.
            If (Not TabMarc(3)) And (Not TabMarc(4)) Then
                tabResul.SelectTab(1)
                With lstDefDem
                    For Conta = .Items.Count - 1 To 0 Step -1
                        .SetSelected(Conta, True)
                    Next
                End With
            End If

            If Not TabMarc(1) Then
                tabResul.SelectTab(2)
                With lstDefPas
                    For Conta = .Items.Count - 1 To 0 Step -1
                        .SetSelected(Conta, True)
                    Next
                End With
            End If

            If Not TabMarc(5) Then
                tabResul.SelectTab(3)
                With lstDefLnk
                    For Conta = .Items.Count - 1 To 0 Step -1
                        .SetSelected(Conta, True)
                    Next
                End With
            End If

            ' Leaves the reservoir tab in front and checks the first radio of each group, so every
            ' group has a result kind before the first Results click.
            tabResul.SelectTab(0)
            rbotRes0.Checked = True
            rbotDem0.Checked = True
            rbotPas0.Checked = True
            rbotLnk0.Checked = True
        Catch ex As Exception
            ' The reader and connection are closed only if they were created. The message joins
            ' the localized prefix, the routine name and the exception text.
            If LeitorTab IsNot Nothing Then LeitorTab.Close()
            If AcqConexaoTrabOle IsNot Nothing Then AcqConexaoTrabOle.Close()
            MessageBox.Show(TxtIdioma(0) & " frmDefResulPT_Load." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The form is closed after the message, so a failed load does not leave it open with
            ' partly filled lists.
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the list on the clicked tab, matching tabs by control name: TabPage1
    ''' is reservoirs, TabPage2 demands, TabPage3 passages and TabPage4 links.
    ''' </summary>
    Private Sub tabResul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabResul.Click
        With tabResul
            Dim AbaAchei As String = .SelectedTab.Name

            If AbaAchei = TabPage1.Name Then
                lstDefRes.Focus()
            ElseIf AbaAchei = TabPage2.Name Then
                lstDefDem.Focus()
            ElseIf AbaAchei = TabPage3.Name Then
                lstDefPas.Focus()
            ElseIf AbaAchei = TabPage4.Name Then
                lstDefLnk.Focus()
            End If
        End With
    End Sub

End Class
