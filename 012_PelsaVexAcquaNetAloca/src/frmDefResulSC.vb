' Lets the user pick network elements (reservoirs, demands, passage nodes and links) and the
' result series to view, then opens either a result dialog or a summary dialog. On load, element
' names and their saved "Marcado" flags are read from the working Access database through the Jet
' OLE DB provider into four list boxes. Each list with no marked row gets all its items selected.
' botResul_Click turns the selected elements and ticked result check boxes into a 1-based
' AcqVarResul array plus counters and flags in shared module state, then opens frmResulSC modally.
' BotResumo_Click fills AcqVarResum from a single list and opens frmResumSC. AcqMontaIdioma must
' run before any message box or legend text is used.
Imports System.Windows.Forms
Imports System.Environment
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
''' <summary>
''' The element-type codes 1 (passage), 2 (reservoir), 3 and 4 (demand) and 5 (link) appear as
''' AcqNomeTabela indexes, as ExisRes indexes, as AcqNomeToNumPonto type arguments and as the
''' Tipinho value passed to frmResumSC.
''' </summary>
Public Class frmDefResulSC
    ''' <summary>
    ''' Short legend pieces indexed 0 to 21. Entries 0, 10, 15 and 16 are element-type prefixes used
    ''' in system mode. The others are result labels with units, appended after the prefix or the
    ''' element name.
    ''' </summary>
    Dim Legendas() As String
    ''' <summary>
    ''' Message texts: 0 is the error-routine prefix, 1 is the empty-result warning and 2 is the
    ''' empty-summary warning.
    ''' </summary>
    Dim TxtIdioma() As String

    ''' <summary>
    ''' Sets every visible caption and fills Legendas and TxtIdioma for the language that
    ''' AcqQualIdioma returns. Each call re-creates both arrays, so the texts always match the
    ''' current language setting. Only Portuguese, English and Spanish are handled. For any other
    ''' value, the captions keep their designer text and both arrays hold only Nothing.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ' ReDim without Preserve drops any earlier contents. The upper bounds 21 and 2 must cover
        ' the highest index assigned and read elsewhere in the form.
        ReDim Legendas(21)
        ReDim TxtIdioma(2)
        Dim lIdioma As AcqIdioma
        lIdioma = AcqQualIdioma
        ' All three branches assign the same set of controls and array slots, so a new caption or
        ' legend index has to be added to each branch.
        Select Case lIdioma
            Case Is = AcqIdioma.AcqIdiomaPortugues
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
                chkSist.Text = "Resultados do Sistema"
                grpDefDem.Text = "Escolha as demandas"
                grpDefLnk.Text = "Escolha os links"
                grpDefPas.Text = "Escolha os nós de passagem"
                grpDefRes.Text = "Escolha os reservatórios"
                grpEscolheDem.Text = "Escolha os resultados"
                grpEscolheLnk.Text = "Escolha os resultados"
                grpEscolhePas.Text = "Escolha os resultados"
                grpEscolheRes.Text = "Escolha os resultados"
                ' Legendas 5, 6, 7 and 9 are reused for demands and passage nodes too, so changing
                ' them alters those legends as well.
                Legendas(0) = "Res:"
                Legendas(1) = "Vini (Mm³)"
                Legendas(2) = "Vfin (Mm³)"
                Legendas(3) = "Vmeta (Mm³)"
                Legendas(4) = "Vvert (Mm³)"
                Legendas(5) = "Qnat (m³/s)"
                Legendas(6) = "Qafl (m³/s)"
                Legendas(7) = "Qefl (m³/s)"
                Legendas(8) = "Evap (Mm³)"
                Legendas(9) = "TrDe (m³/s)"
                Legendas(10) = "Dem:"
                Legendas(11) = "Dem (m³/s)"
                Legendas(12) = "Def (m³/s)"
                Legendas(13) = "Qfornec (m³/s)"
                Legendas(14) = "TrPara (m³/s)"
                Legendas(15) = "Pas:"
                Legendas(16) = "Lnk:"
                Legendas(17) = "Qmin (m³/s)"
                Legendas(18) = "Qmax (m³/s)"
                Legendas(19) = "Qotm (m³/s)"
                Legendas(20) = "Perda (m³/s)"
                Legendas(21) = "Lanc (m³/s)"
                TabPage1.Text = "Reservatórios"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Nós de passagem"
                TabPage4.Text = "Links"
                ' TxtIdioma(0) is joined with the routine name and the exception message in the
                ' load error handler.
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para visualizar os resultados é necessário que exista pelo menos um elemento e um resultado do mesmo tipo selecionados."
                TxtIdioma(2) = "Para visualizar o resumo é necessário que exista pelo menos um elemento selecionado."
                Me.Text = "Elementos / resultados existentes"
            Case Is = AcqIdioma.AcqIdiomaInglês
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
                chkPas4.Text = "Discharge (m³/s)"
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
                grpDefDem.Text = "Choice demands"
                grpDefLnk.Text = "Choice links"
                grpDefPas.Text = "Choice passages"
                grpDefRes.Text = "Choice reservoirs"
                grpEscolheDem.Text = "Choice the results"
                grpEscolheLnk.Text = "Choice the results"
                grpEscolhePas.Text = "Choice the results"
                grpEscolheRes.Text = "Choice the results"
                Legendas(0) = "Res:"
                Legendas(1) = "Vini (Mm³)"
                Legendas(2) = "Vfin (Mm³)"
                Legendas(3) = "Vgoal (Mm³)"
                Legendas(4) = "Vspill (Mm³)"
                Legendas(5) = "Qnat (m³/s)"
                Legendas(6) = "Qaff (m³/s)"
                Legendas(7) = "Qeff (m³/s)"
                Legendas(8) = "Evap (Mm³)"
                Legendas(9) = "TrFrom (m³/s)"
                Legendas(10) = "Dem:"
                Legendas(11) = "Dem (m³/s)"
                Legendas(12) = "Def (m³/s)"
                Legendas(13) = "Qsup (m³/s)"
                Legendas(14) = "TrTo (m³/s)"
                Legendas(15) = "Pas:"
                Legendas(16) = "Lnk:"
                Legendas(17) = "Qmin (m³/s)"
                Legendas(18) = "Qmax (m³/s)"
                Legendas(19) = "Qopt (m³/s)"
                Legendas(20) = "Loss (m³/s)"
                Legendas(21) = "Disch (m³/s)"
                TabPage1.Text = "Reservoirs"
                TabPage2.Text = "Demands"
                TabPage3.Text = "Passages"
                TabPage4.Text = "Links"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To visualize the results it's necessary that at least one element and one result of the same type are selected."
                TxtIdioma(2) = "To visualize the summary it's necessary that at least one element is selected."
                Me.Text = "Existing elements / results"
            Case Is = AcqIdioma.AcqIdiomaEspanhol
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
                chkPas4.Text = "Descarga (m³/s)"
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
                grpDefDem.Text = "Escoja demandas"
                grpDefLnk.Text = "Escoja links"
                grpDefPas.Text = "Escoja passagem"
                grpDefRes.Text = "Escoja almacenamiento"
                grpEscolheDem.Text = "Escoja los resultados"
                grpEscolheLnk.Text = "Escoja los resultados"
                grpEscolhePas.Text = "Escoja los resultados"
                grpEscolheRes.Text = "Escoja los resultados"
                Legendas(0) = "Res:"
                Legendas(1) = "Vini (Mm³)"
                Legendas(2) = "Vfin (Mm³)"
                Legendas(3) = "Vmeta (Mm³)"
                Legendas(4) = "Vvert (Mm³)"
                Legendas(5) = "Cnat (m³/s)"
                Legendas(6) = "Cafl (m³/s)"
                Legendas(7) = "Cefl (m³/s)"
                Legendas(8) = "Evap (Mm³)"
                Legendas(9) = "TrDe (m³/s)"
                Legendas(10) = "Dem:"
                Legendas(11) = "Dem (m³/s)"
                Legendas(12) = "Def (m³/s)"
                Legendas(13) = "Csumi (m³/s)"
                Legendas(14) = "TrPara (m³/s)"
                Legendas(15) = "Pas:"
                Legendas(16) = "Vín:"
                Legendas(17) = "Cmin (m³/s)"
                Legendas(18) = "Cmax (m³/s)"
                Legendas(19) = "Cotm (m³/s)"
                Legendas(20) = "Perd (m³/s)"
                Legendas(21) = "Desc (m³/s)"
                TabPage1.Text = "Almacenamientos"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Pasajes"
                TabPage4.Text = "Vínculos"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para visualizar los resultados es necesario que exista por lo menos un elemento y un resultado del mismo tipo seleccionados."
                TxtIdioma(2) = "Para visualizar el resumen es necesario que exista por lo menos un elemento seleccionado."
                Me.Text = "Elementos / resultados existentes"
        End Select
    End Sub

    ''' <summary>
    ''' Builds the AcqVarResul array, with one entry per pair of selected element and ticked result
    ''' of the same type, then opens the result dialog. Entries are grouped by result type: the
    ''' outer loops walk the check boxes and the inner loops walk the selected list items.
    ''' </summary>
    Private Sub botResul_Click(sender As Object, e As EventArgs) Handles botResul.Click
        ' Local arrays let each element type be processed by index. Their sizes match the number
        ' of result check boxes per type: 8 demand, 4 link, 5 passage and 9 reservoir.
        Dim ChkDefEle(7) As CheckBox
        Dim ChkDefLnk(3) As CheckBox
        Dim ChkDefPas(4) As CheckBox
        Dim ChkDefRes(8) As CheckBox
        Dim Ind As Integer
        Dim j As Integer
        ' NumSel and NumResul are indexed by element type in the order reservoir 0, demand 1,
        ' passage 2, link 3, matching PilEle. This order differs from the database type codes.
        Dim NumSel(3) As Integer
        Dim NumResul(3) As Integer
        ' Same type order as NumSel and NumResul, so NumSel(Ind) counts the selections of
        ' PilEle(Ind).
        Dim PilEle(3) As ListBox
        Dim k As Integer
        Dim Legenda As String
        Dim i As Integer
        'Inicializa as variaveis
        AcqMontaIdioma()
        ChkDefEle(0) = chkDem0
        ChkDefEle(1) = chkDem1
        ChkDefEle(2) = chkDem2
        ChkDefEle(3) = chkDem3
        ChkDefEle(4) = chkDem4
        ChkDefEle(5) = chkDem5
        ChkDefEle(6) = chkDem6
        ChkDefEle(7) = chkDem7
        ChkDefLnk(0) = chkLnk0
        ChkDefLnk(1) = chkLnk1
        ChkDefLnk(2) = chkLnk2
        ChkDefLnk(3) = chkLnk3
        ChkDefPas(0) = chkPas0
        ChkDefPas(1) = chkPas1
        ChkDefPas(2) = chkPas2
        ChkDefPas(3) = chkPas3
        ChkDefPas(4) = chkPas4
        ChkDefRes(0) = chkRes0
        ChkDefRes(1) = chkRes1
        ChkDefRes(2) = chkRes2
        ChkDefRes(3) = chkRes3
        ChkDefRes(4) = chkRes4
        ChkDefRes(5) = chkRes5
        ChkDefRes(6) = chkRes6
        ChkDefRes(7) = chkRes7
        ChkDefRes(8) = chkRes8
        PilEle(0) = lstDefRes
        PilEle(1) = lstDefDem
        PilEle(2) = lstDefPas
        PilEle(3) = lstDefLnk
        'Inicializa as variaveis que serão usadas em toda a rotina.
        AcqTotResulSC = 0
        AcqTotResulSCsist = 0
        AcqResulSist = chkSist.Checked
        'Saber quantos existem.
        For Ind = 0 To 3
            With PilEle(Ind)
                For j = 0 To .Items.Count - 1
                    If .GetSelected(j) Then
                        NumSel(Ind) += 1
                    End If
                Next
            End With
        Next
        'Saber quantos resultados existem.
        For Ind = 0 To 8
            If ChkDefRes(Ind).Checked Then NumResul(0) += 1
        Next
        For Ind = 0 To 7
            If ChkDefEle(Ind).Checked Then NumResul(1) += 1
        Next
        For Ind = 0 To 4
            If ChkDefPas(Ind).Checked Then NumResul(2) += 1
        Next
        For Ind = 0 To 3
            If ChkDefLnk(Ind).Checked Then NumResul(3) += 1
        Next
        'Verificar quantos existem.
        For Ind = 0 To 3
            AcqTotResulSC = AcqTotResulSC + NumSel(Ind) * NumResul(Ind)
        Next
        'Criando um vetor para cada resultado.
        If AcqTotResulSC = 0 Then
            MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' AcqTotResulSCsist counts the ticked results only for types that have at least one
        ' selected element. In the example above, that is 3 for the reservoirs plus 0 for the
        ' link, giving 3.
        For Ind = 0 To 3
            If NumSel(Ind) > 0 Then
                AcqTotResulSCsist += NumResul(Ind)
            End If
        Next
        'Cria um vetor para cada elemento e para o sistema todo.
        ReDim AcqVarResul(AcqTotResulSC)
        'Inicializando variáveis
        j = 0
        k = 0
        AcqExisteResulVaz = False
        AcqExisteResulVol = False
        'Começa com os reservatórios
        If NumSel(0) > 0 And NumResul(0) > 0 Then
            ' Ind is the check box index. The Select Case below maps it to a result field name, a
            ' legend index and a volume-or-flow category.
            For Ind = 0 To 8
                If ChkDefRes(Ind).Checked Then
                    k += 1
                    For i = 0 To lstDefRes.Items.Count - 1
                        If lstDefRes.GetSelected(i) Then
                            j += 1
                            ' AcqVarResul(j) is filled in place. Each field is written for every
                            ' entry, so no value carries over from an earlier array.
                            With AcqVarResul(j)
                                .AcqNomeElemento = lstDefRes.Items(i).ToString
                                .AcqNomeTab = "AcqResulResSC"
                                ' Type code 2 identifies reservoirs in the name-to-number lookup,
                                ' the same code used for the reservoir table on load.
                                .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 2)
                                .AcqTipoResul = "NumPto"
                                ' For example, with reservoir Final and Evaporation ticked, k is 1
                                ' for every Final entry and 2 for every Evaporation entry. Demand
                                ' results then continue from 3.
                                .AcqOrdemResul = k
                                ' In element mode, the legend starts with the element name, giving
                                ' "Res A, Vfin (Mm³)". In system mode, it starts with the type
                                ' prefix, giving "Res: Vfin (Mm³)".
                                If Not AcqResulSist Then
                                    Legenda = .AcqNomeElemento & ", "
                                Else
                                    Legenda = Legendas(0) & " "
                                End If
                                ' Each element type stores its own fixed RGB triple. Reservoirs
                                ' use 224,255,255, demands 255,224,255, passages 255,224,224 and
                                ' links 255,255,224.
                                .AcqCorR = 224
                                .AcqCorG = 255
                                .AcqCorB = 255
                                ' AcqQualResulExiste is 1 for volume results in Mm³ and 2 for flow
                                ' results in m³/s. The matching global flag records that at least
                                ' one entry of that kind exists.
                                Select Case Ind
                                    Case Is = 0
                                        .AcqNomeResul = "VolIni"
                                        .AcqLegenda = Legenda & Legendas(1)
                                        .AcqQualResulExiste = 1
                                        AcqExisteResulVol = True
                                    Case Is = 1
                                        .AcqNomeResul = "VolFim"
                                        .AcqLegenda = Legenda & Legendas(2)
                                        .AcqQualResulExiste = 1
                                        AcqExisteResulVol = True
                                    Case Is = 2
                                        .AcqNomeResul = "VolMeta"
                                        .AcqLegenda = Legenda & Legendas(3)
                                        .AcqQualResulExiste = 1
                                        AcqExisteResulVol = True
                                    Case Is = 3
                                        .AcqNomeResul = "VolVert"
                                        .AcqLegenda = Legenda & Legendas(4)
                                        .AcqQualResulExiste = 1
                                        AcqExisteResulVol = True
                                    Case Is = 4
                                        .AcqNomeResul = "VazNat"
                                        .AcqLegenda = Legenda & Legendas(5)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 5
                                        .AcqNomeResul = "VazAflu"
                                        .AcqLegenda = Legenda & Legendas(6)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 6
                                        .AcqNomeResul = "VazEflu"
                                        .AcqLegenda = Legenda & Legendas(7)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 7
                                        .AcqNomeResul = "Evap"
                                        .AcqLegenda = Legenda & Legendas(8)
                                        .AcqQualResulExiste = 1
                                        AcqExisteResulVol = True
                                    Case Is = 8
                                        .AcqNomeResul = "TransfDe"
                                        .AcqLegenda = Legenda & Legendas(9)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                End Select
                            End With
                        End If
                    Next i
                End If
            Next Ind
        End If
        'Demanda
        If NumSel(1) > 0 And NumResul(1) > 0 Then
            For Ind = 0 To 7
                If ChkDefEle(Ind).Checked Then
                    k += 1
                    For i = 0 To lstDefDem.Items.Count - 1
                        If lstDefDem.GetSelected(i) Then
                            j += 1
                            With AcqVarResul(j)
                                .AcqNomeElemento = lstDefDem.Items(i).ToString
                                .AcqNomeTab = "AcqResulDemSC"
                                ' Type code 3 is passed for demands, although the load step reads
                                ' demand names from two tables, codes 3 and 4.
                                .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 3)
                                .AcqTipoResul = "NumPto"
                                .AcqOrdemResul = k
                                If Not AcqResulSist Then
                                    Legenda = .AcqNomeElemento & ", "
                                Else
                                    Legenda = Legendas(10) & " "
                                End If
                                .AcqCorR = 255
                                .AcqCorG = 224
                                .AcqCorB = 255
                                Select Case Ind
                                    Case Is = 0
                                        .AcqNomeResul = "Demanda"
                                        .AcqLegenda = Legenda & Legendas(11)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 1
                                        .AcqNomeResul = "Deficit"
                                        .AcqLegenda = Legenda & Legendas(12)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 2
                                        .AcqNomeResul = "VazNat"
                                        .AcqLegenda = Legenda & Legendas(5)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 3
                                        .AcqNomeResul = "VazAflu"
                                        .AcqLegenda = Legenda & Legendas(6)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 4
                                        .AcqNomeResul = "VazEflu"
                                        .AcqLegenda = Legenda & Legendas(7)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 5
                                        ' Supplied flow is stored under a result name written as
                                        ' the expression "Demanda - Deficit" rather than as a
                                        ' single field name.
                                        .AcqNomeResul = "Demanda - Deficit"
                                        .AcqLegenda = Legenda & Legendas(13)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 6
                                        .AcqNomeResul = "TransfDe"
                                        .AcqLegenda = Legenda & Legendas(9)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 7
                                        .AcqNomeResul = "TransfPara"
                                        .AcqLegenda = Legenda & Legendas(14)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                End Select
                            End With
                        End If
                    Next i
                End If
            Next Ind
        End If
        'Nós de Passagem
        If NumSel(2) > 0 And NumResul(2) > 0 Then
            For Ind = 0 To 4
                If ChkDefPas(Ind).Checked Then
                    k += 1
                    For i = 0 To lstDefPas.Items.Count - 1
                        If lstDefPas.GetSelected(i) Then
                            j += 1
                            With AcqVarResul(j)
                                .AcqNomeElemento = lstDefPas.Items(i).ToString
                                .AcqNomeTab = "AcqResulPasSC"
                                .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 1)
                                .AcqTipoResul = "NumPto"
                                .AcqOrdemResul = k
                                If Not AcqResulSist Then
                                    Legenda = .AcqNomeElemento & ", "
                                Else
                                    Legenda = Legendas(15) & " "
                                End If
                                .AcqCorR = 255
                                .AcqCorG = 224
                                .AcqCorB = 224
                                Select Case Ind
                                    Case Is = 0
                                        .AcqNomeResul = "VazNat"
                                        .AcqLegenda = Legenda & Legendas(5)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 1
                                        .AcqNomeResul = "VazAflu"
                                        .AcqLegenda = Legenda & Legendas(6)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 2
                                        .AcqNomeResul = "VazEflu"
                                        .AcqLegenda = Legenda & Legendas(7)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 3
                                        .AcqNomeResul = "TransfDe"
                                        .AcqLegenda = Legenda & Legendas(9)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 4
                                        .AcqNomeResul = "Lanc"
                                        .AcqLegenda = Legenda & Legendas(21)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                End Select
                            End With
                        End If
                    Next i
                End If
            Next Ind
        End If
        'Links
        If NumSel(3) > 0 And NumResul(3) > 0 Then
            For Ind = 0 To 3
                If ChkDefLnk(Ind).Checked Then
                    k += 1
                    For i = 0 To lstDefLnk.Items.Count - 1
                        If lstDefLnk.GetSelected(i) Then
                            j += 1
                            With AcqVarResul(j)
                                .AcqNomeElemento = lstDefLnk.Items(i).ToString
                                .AcqNomeTab = "AcqResulLnkSC"
                                .AcqNumElemento = AcqNomeToNumLink(.AcqNomeElemento)
                                .AcqTipoResul = "NumLnk"
                                .AcqOrdemResul = k
                                If Not AcqResulSist Then
                                    Legenda = .AcqNomeElemento & ", "
                                Else
                                    Legenda = Legendas(16) & " "
                                End If
                                .AcqCorR = 255
                                .AcqCorG = 255
                                .AcqCorB = 224
                                Select Case Ind
                                    Case Is = 0
                                        .AcqNomeResul = "VazMin"
                                        .AcqLegenda = Legenda & Legendas(17)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 1
                                        .AcqNomeResul = "VazMax"
                                        .AcqLegenda = Legenda & Legendas(18)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 2
                                        .AcqNomeResul = "VazOtima"
                                        .AcqLegenda = Legenda & Legendas(19)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                    Case Is = 3
                                        .AcqNomeResul = "VazPerda"
                                        .AcqLegenda = Legenda & Legendas(20)
                                        .AcqQualResulExiste = 2
                                        AcqExisteResulVaz = True
                                End Select
                            End With
                        End If
                    Next i
                End If
            Next Ind
        End If
        'Começa os resultados
        AcqEstaComparando = False
        Dim frmResul As New frmResulSC
        frmResul.ShowDialog()
    End Sub

    ''' <summary>
    ''' One handler serves the four Summary buttons. The sender's control name selects the list and
    ''' the element-type code, then AcqVarResum is filled with one entry per selected item.
    ''' </summary>
    Private Sub BotResumo_Click(sender As Object, e As EventArgs) Handles botResumoDem.Click, botResumoRes.Click, botResumoPas.Click, botResumoLnk.Click
        Dim i As Integer
        Dim j As Integer
        Dim Listinho As ListBox = Nothing
        Dim Tipinho As Integer
        Dim AuxNome As String


        ' The handler is wired only to these four buttons, so one branch always assigns Listinho
        ' and Tipinho.
        AuxNome = CType(sender, Button).Name
        If AuxNome = botResumoRes.Name Then
            Listinho = lstDefRes
            Tipinho = 2
        ElseIf AuxNome = botResumoDem.Name Then
            Listinho = lstDefDem
            Tipinho = 3
        ElseIf AuxNome = botResumoPas.Name Then
            Listinho = lstDefPas
            Tipinho = 1
        ElseIf AuxNome = botResumoLnk.Name Then
            Listinho = lstDefLnk
            Tipinho = 5
        End If
        ' AcqResulSist is also refreshed here from the system check box, as in the results button.
        AcqResulSist = chkSist.Checked
        AcqTotResumSC = 0
        'Saber quantos existem.
        With Listinho
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    AcqTotResumSC += 1
                End If
            Next
        End With
        ' With nothing selected in that list, a warning is shown and no summary array is built.
        If AcqTotResumSC = 0 Then
            MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        'Criando um vetor para cada resultado.
        'Cria um vetor para cada elemento.
        ReDim AcqVarResum(AcqTotResumSC)
        j = 0
        For i = 0 To Listinho.Items.Count - 1
            If Listinho.GetSelected(i) Then
                j += 1
                With AcqVarResum(j)
                    .AcqNomeElemento = Listinho.Items(i).ToString
                    ' Code 5 marks links, which use the link lookup. Codes 1, 2 and 3 go to the
                    ' point lookup as the element-type argument.
                    If Tipinho <> 5 Then
                        .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, Tipinho)
                    Else
                        .AcqNumElemento = AcqNomeToNumLink(.AcqNomeElemento)
                    End If
                    ' Every summary entry gets order 1, since a summary has no per-result
                    ' grouping.
                    .AcqOrdemResul = 1
                End With

            End If
        Next i
        AcqEstaComparando = False
        ' The element-type code is passed to the summary form's constructor along with the shared
        ' AcqVarResum array.
        Dim frmResul As New frmResumSC(Tipinho)
        frmResul.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the four lists from the database, restores saved selections and selects everything in
    ''' any list that had no saved selection.
    ''' </summary>
    Private Sub frmDefResulSC_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ExisRes(5) As Boolean
        Dim Ind As Integer
        Dim i As Integer
        Dim cmdBco As OleDb.OleDbCommand = Nothing
        Dim LstDef As ListBox = Nothing
        Dim Conexao As OleDb.OleDbConnection = Nothing
        Dim drAcq As OleDb.OleDbDataReader = Nothing
        ' The language texts are set before the Try block, because the Catch handler reads
        ' TxtIdioma(0).
        AcqMontaIdioma()
        Try

            ' The database file is taken from the installation folder in AcqDirInst. The
            ' connection stays open across all five queries and is closed once afterwards.
            Conexao = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            Conexao.Open()
            ' Ind runs over the element-type codes 1 to 5. Each code names one table through
            ' AcqNomeTabela, with the "_FEA" suffix appended.
            For Ind = 1 To 5
                ' A new command is created for each table. Only the last one is disposed after the
                ' loop.
                cmdBco = New OleDb.OleDbCommand("SELECT Nome, Marcado FROM " & AcqNomeTabela(Ind) & "_FEA", Conexao)
                drAcq = cmdBco.ExecuteReader
                While drAcq.Read
                    ' The target list is chosen per row, though it depends only on Ind. Codes 3
                    ' and 4 both feed the demand list, so that list merges two tables.
                    Select Case Ind
                        Case 1
                            LstDef = lstDefPas
                        Case 2
                            LstDef = lstDefRes
                        ' Because both demand tables share one list, the demand list is left
                        ' unselected further down only if neither table has a marked row.
                        Case 3, 4
                            LstDef = lstDefDem
                        Case 5
                            LstDef = lstDefLnk
                    End Select
                    ' Items are added while the list is still unsorted, so the returned index is
                    ' the position at the end of the list and is valid for SetSelected.
                    i = LstDef.Items.Add(drAcq.GetString(drAcq.GetOrdinal("Nome")))
                    ' Only a Marcado value converting to 1 counts as saved. ExisRes records per
                    ' type code that at least one row was marked.
                    If CInt(drAcq.GetValue(drAcq.GetOrdinal("Marcado"))) = 1 Then
                        ' i is the position of the item just added, as Add returns it.
                        LstDef.SetSelected(i, True)
                        ExisRes(Ind) = True
                    End If
                End While
                ' Each reader must be closed before the next ExecuteReader on the same connection.
                drAcq.Close()
                drAcq = Nothing
            Next Ind
            cmdBco.Dispose()
            Conexao.Close()
            ' Sorting is enabled only after all items and selections are in place.
            lstDefDem.Sorted = True
            lstDefLnk.Sorted = True
            lstDefPas.Sorted = True
            lstDefRes.Sorted = True

            ' No saved reservoir selection means every reservoir is selected. The tab is switched
            ' first, then items are selected from the last index down to 0.
            If Not ExisRes(2) Then
                tabResul.SelectTab(0)
                With lstDefRes
                    For i = .Items.Count - 1 To 0 Step -1
                        .SetSelected(i, True)
                    Next
                End With
            End If

            ' Demands fall back to selecting all only when neither demand table (codes 3 and 4)
            ' had a marked row.
            If Not ExisRes(3) And Not ExisRes(4) Then
                tabResul.SelectTab(1)
                With lstDefDem
                    For i = .Items.Count - 1 To 0 Step -1
                        .SetSelected(i, True)
                    Next
                End With
            End If
            ' The passage-node list uses type code 1 for its flag.
            If Not ExisRes(1) Then
                tabResul.SelectTab(2)
                With lstDefPas
                    For i = .Items.Count - 1 To 0 Step -1
                        .SetSelected(i, True)
                    Next
                End With
            End If
            ' The link list uses type code 5 for its flag.
            If Not ExisRes(5) Then
                tabResul.SelectTab(3)
                With lstDefLnk
                    For i = .Items.Count - 1 To 0 Step -1
                        .SetSelected(i, True)
                    Next
                End With
            End If
            ' After any fallback selections, the first tab is shown again, whichever tabs were
            ' visited above.
            tabResul.SelectTab(0)

        Catch Ex As Exception
            ' The reader and connection may still be Nothing if the failure happened early, hence
            ' the checks. The command object is not disposed on this path.
            If drAcq IsNot Nothing Then drAcq.Close()
            If Conexao IsNot Nothing Then Conexao.Close()
            ' The message combines the language prefix, the routine name and the exception text.
            ' The form is then closed, so it never stays open with partly loaded lists.
            MessageBox.Show(TxtIdioma(0) & " frmDefResulSC_Load." & NewLine & Ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the list on the tab the user clicked. Tabs are identified by
    ''' comparing control names.
    ''' </summary>
    Private Sub tabResul_Click(sender As Object, e As EventArgs) Handles tabResul.Click
        Dim Tabinho As String
        Tabinho = tabResul.SelectedTab.Name
        If Tabinho = TabPage1.Name Then
            lstDefRes.Focus()
        ElseIf Tabinho = TabPage2.Name Then
            lstDefDem.Focus()
        ElseIf Tabinho = TabPage3.Name Then
            lstDefPas.Focus()
        ElseIf Tabinho = TabPage4.Name Then
            lstDefLnk.Focus()
        End If
    End Sub
End Class
