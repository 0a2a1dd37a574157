' Builds the form where the user picks network elements (reservoirs, demands, passage nodes,
' links, soil reservoirs) and the result series to view for them, in Portuguese, English or
' Spanish. On load, the element names and their stored "Marcado" flags are read from the working
' Access database into five multi-select list boxes. The Results button turns every checked result
' crossed with every selected element into an entry of the shared AcqVarResul array and opens
' frmResulSC. Each Summary button fills AcqVarResum with the selected elements of one tab and
' opens frmResumSC. Both paths talk to the result forms only through module-level Acq* variables,
' which must be set before those forms are shown.
Imports OleDb

Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

''' <summary>
''' Keeps no state of its own beyond the two caption arrays; everything the result and summary forms
''' read is written into module-level variables from modVariaveisAcquaNetComum.
''' </summary>
Public Class frmDefResulSC
    ''' <summary>
    ''' Legend fragments indexed 0 to 28 and filled by AcqMontaIdioma. Indices 0, 10, 15, 16 and 21
    ''' are element-type prefixes (Res, Dem, Pas, Lnk, Rsl); the rest are result labels, several of
    ''' which are shared between element types (5, 6, 7 and 9 are used by reservoirs, demands and
    ''' passage nodes alike).
    ''' </summary>
    Private Legendas() As String
    ''' <summary>
    ''' Message texts for the current language: 0 is the prefix of the load error, 1 the "no element
    ''' and result selected" warning, 2 the "no element selected" warning for summaries.
    ''' </summary>
    Private TxtIdioma() As String
    ''' <summary>
    ''' Sets every caption on the form and refills Legendas and TxtIdioma for the language in
    ''' AcqQualIdioma. It is called on load and again at the start of each Results click, so the
    ''' legend text copied into the result entries always matches the current language.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ' The arrays are sized before the Select Case, so every branch writes the same 29 legend
        ' slots and 3 message slots; a new legend needs a larger bound here and a line in each
        ' language branch.
        ReDim Legendas(28)
        ReDim TxtIdioma(2)
        ' The three branches set the same controls and the same array indices in the same order;
        ' only the text differs, so any control added to the form must be captioned in all three.
        Select Case AcqQualIdioma
            Case AcqIdioma.Portugues
                botMetTrad.Text = "Método tradicional"
                botQuedaProd.Text = "Queda na produção"
                botResul.Text = "Resultados"
                botResumoDem.Text = "Resumo"
                botResumoLnk.Text = "Resumo"
                botResumoPas.Text = "Resumo"
                botResumoRes.Text = "Resumo"
                botResumoRsl.Text = "Resumo"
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
                chkRsl0.Text = "Armazenamento (Mm³)"
                chkRsl1.Text = "Armazenamento meta (Mm³)"
                chkRsl2.Text = "Evapotranspiração (Mm³)"
                chkRsl3.Text = "Contribuições (m³/s)"
                chkRsl4.Text = "Irrigação real fornecida (m³/s)"
                chkRsl5.Text = "Irrigação total fornecida (m³/s)"
                chkSist.Text = "Resultados do Sistema"
                grpDefDem.Text = "Escolha as demandas"
                grpDefLnk.Text = "Escolha os links"
                grpDefPas.Text = "Escolha os nós de passagem"
                grpDefRes.Text = "Escolha os reservatórios"
                grpDefRsl.Text = "Escolha os reservatórios do solo"
                grpEscolheDem.Text = "Escolha os resultados"
                grpEscolheLnk.Text = "Escolha os resultados"
                grpEscolhePas.Text = "Escolha os resultados"
                grpEscolheRes.Text = "Escolha os resultados"
                grpEscolheRsl.Text = "Escolha os resultados"
                ' Legend slots written here are concatenated later as prefix + label, e.g. "Res: "
                ' & "Vfin (Mm³)" when system results are shown, or "<element name>, Vfin (Mm³)"
                ' otherwise.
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
                Legendas(21) = "Rsl:"
                Legendas(22) = "Armaz (Mm³)"
                Legendas(23) = "ArmazMeta (Mm³)"
                Legendas(24) = "Evapt (Mm³)"
                Legendas(25) = "Contr (m³/s)"
                Legendas(26) = "IRN (m³/s)"
                Legendas(27) = "ITN (m³/s)"
                ' Slot 28 holds the passage node discharge label; it sits at the end of the array
                ' and is used only by the passage node results.
                Legendas(28) = "Lanc (m³/s)"
                TabPage1.Text = "Reservatórios"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Nós de passagem"
                TabPage4.Text = "Links"
                TabPage5.Text = "Reservatórios do solo"
                ' TxtIdioma(1) is shown when the element-by-result count comes out zero and
                ' TxtIdioma(2) when a summary is requested with nothing selected.
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para visualizar os resultados é necessário que exista pelo menos um elemento e um resultado do mesmo tipo selecionados."
                TxtIdioma(2) = "Para visualizar o resumo é necessário que exista pelo menos um elemento selecionado."
                Text = "Elementos / resultados existentes"
            Case AcqIdioma.Ingles
                botMetTrad.Text = "Traditional method"
                botQuedaProd.Text = "Yield reduction"
                botResul.Text = "Results"
                botResumoDem.Text = "Summary"
                botResumoLnk.Text = "Summary"
                botResumoPas.Text = "Summary"
                botResumoRes.Text = "Summary"
                botResumoRsl.Text = "Summary"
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
                chkRsl0.Text = "Storage (Mm³)"
                chkRsl1.Text = "Goal storage (Mm³)"
                chkRsl2.Text = "Evapotranspiration (Mm³)"
                chkRsl3.Text = "Contributions (m³/s)"
                chkRsl4.Text = "Actual irrigation supplied (m³/s)"
                chkRsl5.Text = "Total irrigation supplied (m³/s)"
                chkSist.Text = "System Results"
                grpDefDem.Text = "Choice demands"
                grpDefLnk.Text = "Choice links"
                grpDefPas.Text = "Choice passages"
                grpDefRes.Text = "Choice reservoirs"
                grpDefRsl.Text = "Choice soil reservoir"
                grpEscolheDem.Text = "Choice results"
                grpEscolheLnk.Text = "Choice results"
                grpEscolhePas.Text = "Choice results"
                grpEscolheRes.Text = "Choice results"
                grpEscolheRsl.Text = "Choice results"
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
                Legendas(21) = "Rsl:"
                Legendas(22) = "Stor (Mm³)"
                Legendas(23) = "StorGoal (Mm³)"
                Legendas(24) = "Evapt (Mm³)"
                Legendas(25) = "Contr (m³/s)"
                Legendas(26) = "IRN (m³/s)"
                Legendas(27) = "ITN (m³/s)"
                Legendas(28) = "Disch (m³/s)"
                TabPage1.Text = "Reservoirs"
                TabPage2.Text = "Demands"
                TabPage3.Text = "Passages"
                TabPage4.Text = "Links"
                TabPage5.Text = "Soil reservoir"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To visualize the results it's necessary that at least one element and one result of the same type are selected."
                TxtIdioma(2) = "To visualize the summary it's necessary that at least one element is selected."
                Text = "Existing elements / results"
            Case AcqIdioma.Espanhol
                botMetTrad.Text = "Método tradicional"
                botQuedaProd.Text = "Caída en la producción"
                botResul.Text = "Resultados"
                botResumoDem.Text = "Resumen"
                botResumoLnk.Text = "Resumen"
                botResumoPas.Text = "Resumen"
                botResumoRes.Text = "Resumen"
                botResumoRsl.Text = "Resumen"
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
                chkRsl0.Text = "Almacenamiento (Mm³)"
                chkRsl1.Text = "Almacenamiento meta (Mm³)"
                chkRsl2.Text = "Evapotranspiración (Mm³)"
                chkRsl3.Text = "Contribuciones (m³/s)"
                chkRsl4.Text = "Riego real suministrado (m³/s)"
                chkRsl5.Text = "Riego total suministrado (m³/s)"
                chkSist.Text = "Resultados del sistema"
                grpDefDem.Text = "Escoja demandas"
                grpDefLnk.Text = "Escoja links"
                grpDefPas.Text = "Escoja passagem"
                grpDefRes.Text = "Escoja almacenamiento"
                grpDefRsl.Text = "Escoja almacenamiento del suelo"
                grpEscolheDem.Text = "Escoja resultados"
                grpEscolheLnk.Text = "Escoja resultados"
                grpEscolhePas.Text = "Escoja resultados"
                grpEscolheRes.Text = "Escoja resultados"
                grpEscolheRsl.Text = "Escoja resultados"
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
                Legendas(21) = "Rsl:"
                Legendas(22) = "Almac (Mm³)"
                Legendas(23) = "AlmacMeta (Mm³)"
                Legendas(24) = "Evapt (Mm³)"
                Legendas(25) = "Contr (m³/s)"
                Legendas(26) = "IRN (m³/s)"
                Legendas(27) = "ITN (m³/s)"
                Legendas(28) = "Desc (m³/s)"
                TabPage1.Text = "Almacenamientos"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Pasajes"
                TabPage4.Text = "Vínculos"
                TabPage5.Text = "Almacenamiento del suelo"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para visualizar los resultados es necesario que exista por lo menos un elemento y un resultado del mismo tipo seleccionados."
                TxtIdioma(2) = "Para visualizar el resumen es necesario que exista por lo menos un elemento seleccionado."
                Text = "Elementos / resultados existentes"
        End Select
    End Sub
    Private Sub botMetTrad_Click(sender As System.Object, e As System.EventArgs) Handles botMetTrad.Click
        MessageBox.Show("Método tradicional em montagem !")
    End Sub

    Private Sub botQuedaProd_Click(sender As System.Object, e As System.EventArgs) Handles botQuedaProd.Click
        MessageBox.Show("Queda na produção em montagem !")
    End Sub

    ''' <summary>
    ''' Counts, per element type, the selected elements and the checked results, sizes AcqVarResul
    ''' to their cross products, and fills one entry per (checked result, selected element) pair
    ''' before opening frmResulSC as a modal dialog. Entries are grouped by result: the outer loop
    ''' walks the checkboxes, the inner loop the selected list items.
    ''' </summary>
    Private Sub botResul_Click(sender As System.Object, e As System.EventArgs) Handles botResul.Click
        Dim Teste As OleDbCommand
        Dim TesteRead As OleDbDataReader
        Dim ConnAcqBcoTrab As OleDbConnection
        Dim ConteudoStr As String
        Dim EficRNT As Single
        Dim I, J As Integer
        Dim I1 As Integer
        Dim Loop1, Loop2 As Integer
        ' The checkbox and list box arrays let the counting loops below walk each element type by
        ' index; the array bounds (8, 7, 4, 3, 5) must match the number of result checkboxes on
        ' each tab.
        Dim ChkRes(8) As CheckBox
        Dim ChkDem(7) As CheckBox
        Dim ChkPas(4) As CheckBox
        Dim ChkLnk(3) As CheckBox
        Dim ChkRsl(5) As CheckBox
        ' ChkID(k) holds the number of selected elements and TotID(k) the number of checked
        ' results for element type k, in the order reservoirs, demands, passage nodes, links, soil
        ' reservoirs used by ConteudoY.
        Dim ChkID(4) As Integer
        Dim TotID(4) As Integer
        Dim ConteudoY(4) As ListBox

        ' Refreshes Legendas so the legend strings built below use the current language.
        AcqMontaIdioma()

        ChkDem(0) = chkDem0
        ChkDem(1) = chkDem1
        ChkDem(2) = chkDem2
        ChkDem(3) = chkDem3
        ChkDem(4) = chkDem4
        ChkDem(5) = chkDem5
        ChkDem(6) = chkDem6
        ChkDem(7) = chkDem7

        ChkLnk(0) = chkLnk0
        ChkLnk(1) = chkLnk1
        ChkLnk(2) = chkLnk2
        ChkLnk(3) = chkLnk3

        ChkPas(0) = chkPas0
        ChkPas(1) = chkPas1
        ChkPas(2) = chkPas2
        ChkPas(3) = chkPas3
        ChkPas(4) = chkPas4

        ChkRes(0) = chkRes0
        ChkRes(1) = chkRes1
        ChkRes(2) = chkRes2
        ChkRes(3) = chkRes3
        ChkRes(4) = chkRes4
        ChkRes(5) = chkRes5
        ChkRes(6) = chkRes6
        ChkRes(7) = chkRes7
        ChkRes(8) = chkRes8

        ChkRsl(0) = chkRsl0
        ChkRsl(1) = chkRsl1
        ChkRsl(2) = chkRsl2
        ChkRsl(3) = chkRsl3
        ChkRsl(4) = chkRsl4
        ChkRsl(5) = chkRsl5

        ' ConteudoY uses the same index order as ChkID and TotID, so ChkID(k) and TotID(k) always
        ' describe the same tab.
        ConteudoY(0) = lstDefRes
        ConteudoY(1) = lstDefDem
        ConteudoY(2) = lstDefPas
        ConteudoY(3) = lstDefLnk
        ConteudoY(4) = lstDefRsl

        ' Both totals are reset on every click because they are module-level and would otherwise
        ' keep the counts of an earlier run.
        AcqTotResulSC = 0
        AcqTotResulSCsist = 0
        ' When system results are checked, each legend starts with the element-type tag instead of
        ' the element name.
        AcqResulSist = chkSist.Checked

        ' Counts the selected items of each list; unselected lists give zero for that type.
        For Loop1 = 0 To 4
            With ConteudoY(Loop1)
                For Loop2 = 0 To .Items.Count - 1
                    If .GetSelected(Loop2) Then ChkID(Loop1) = ChkID(Loop1) + 1
                Next Loop2
            End With
        Next Loop1

        ' Each of these five loops counts the checked result boxes on one tab.
        For Loop1 = 0 To 8
            If ChkRes(Loop1).Checked Then TotID(0) = TotID(0) + 1
        Next Loop1
        For Loop1 = 0 To 7
            If ChkDem(Loop1).Checked Then TotID(1) = TotID(1) + 1
        Next Loop1
        For Loop1 = 0 To 4
            If ChkPas(Loop1).Checked Then TotID(2) = TotID(2) + 1
        Next Loop1
        For Loop1 = 0 To 3
            If ChkLnk(Loop1).Checked Then TotID(3) = TotID(3) + 1
        Next Loop1
        For Loop1 = 0 To 5
            If ChkRsl(Loop1).Checked Then TotID(4) = TotID(4) + 1
        Next Loop1
        ' Total entries are the sum of selected elements times checked results per type. Example:
        ' 2 reservoirs with 3 result boxes checked and 4 demands with none checked give 2*3 + 4*0
        ' = 6 entries; a type with elements but no results, or results but no elements, adds
        ' nothing.
        For Loop1 = 0 To 4
            AcqTotResulSC = AcqTotResulSC + ChkID(Loop1) * TotID(Loop1)
        Next Loop1
        ' With zero entries there is nothing to plot, so the user is warned and no module state
        ' beyond the reset totals is changed.
        If AcqTotResulSC = 0 Then
            MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' AcqTotResulSCsist counts checked result boxes across all tabs regardless of element
        ' selection; in the example above it would be 3. It is computed only after the zero check,
        ' so it stays 0 when the click is refused.
        For Loop1 = 0 To 4
            AcqTotResulSCsist = AcqTotResulSCsist + TotID(Loop1)
        Next Loop1

        ' The array gets AcqTotResulSC + 1 slots; the fill loops start I1 at 1, so entries run
        ' from index 1 to AcqTotResulSC and slot 0 is left untouched.
        ReDim AcqVarResul(AcqTotResulSC)

        ' J numbers the checked result boxes in one sequence across all five tabs, and I1 numbers
        ' the entries; since each type's block increments I1 once per selected element per checked
        ' box, I1 ends equal to AcqTotResulSC.
        J = 0
        I1 = 0
        ' These flags tell the result form whether volume series (Mm³) and flow series (m³/s) are
        ' present; each case below sets the one matching its unit.
        AcqExisteResulVaz = False
        AcqExisteResulVol = False

        ' Reservoir block: element type 2, table AcqResulResSC, entries tinted with RGB 224, 255,
        ' 255.
        If ChkID(0) > 0 And TotID(0) > 0 Then
            For Loop1 = 0 To 8
                If ChkRes(Loop1).Checked Then
                    ' J is raised once per checked box, not per element, so all elements sharing
                    ' one result get the same AcqOrdemResul.
                    J = J + 1
                    With lstDefRes
                        For I = 0 To .Items.Count - 1
                            If .GetSelected(I) Then
                                ' Pre-increment makes the first entry land in slot 1.
                                I1 = I1 + 1
                                With AcqVarResul(I1)
                                    .AcqNomeElemento = lstDefRes.Items(I).ToString
                                    .AcqNomeTab = "AcqResulResSC"
                                    ' The element number is looked up from the list text with type
                                    ' code 2, the same code the summary path uses for reservoirs.
                                    .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 2)
                                    .AcqTipoResul = "NumPto"
                                    .AcqOrdemResul = J
                                    If Not AcqResulSist Then
                                        ConteudoStr = .AcqNomeElemento & ", "
                                    Else
                                        ConteudoStr = Legendas(0) & " "
                                    End If
                                    ' Each element type gets its own light tint: reservoirs
                                    ' 224/255/255, demands 255/224/255, passage nodes 255/224/224,
                                    ' links 255/255/224, soil reservoirs 224/255/224.
                                    .AcqCorR = 224
                                    .AcqCorG = 255
                                    .AcqCorB = 255
                                    ' Loop1 is the position of the checked box on this tab, so
                                    ' case N matches checkbox chkResN; AcqQualResulExiste is 1 for
                                    ' volume results and 2 for flow results.
                                    Select Case Loop1
                                        Case 0
                                            .AcqNomeResul = "VolIni"
                                            .AcqLegenda = ConteudoStr & Legendas(1)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 1
                                            .AcqNomeResul = "VolFim"
                                            .AcqLegenda = ConteudoStr & Legendas(2)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 2
                                            .AcqNomeResul = "VolMeta"
                                            .AcqLegenda = ConteudoStr & Legendas(3)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 3
                                            .AcqNomeResul = "VolVert"
                                            .AcqLegenda = ConteudoStr & Legendas(4)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 4
                                            .AcqNomeResul = "VazNat"
                                            .AcqLegenda = ConteudoStr & Legendas(5)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 5
                                            .AcqNomeResul = "VazAflu"
                                            .AcqLegenda = ConteudoStr & Legendas(6)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 6
                                            .AcqNomeResul = "VazEflu"
                                            .AcqLegenda = ConteudoStr & Legendas(7)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 7
                                            .AcqNomeResul = "Evap"
                                            .AcqLegenda = ConteudoStr & Legendas(8)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 8
                                            .AcqNomeResul = "TransfDe"
                                            .AcqLegenda = ConteudoStr & Legendas(9)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                    End Select
                                End With
                            End If
                        Next I
                    End With
                End If
            Next Loop1
        End If
        ' Demand block: element type 3, table AcqResulDemSC; every demand result is a flow, so
        ' only the flow flag is set.
        If ChkID(1) > 0 And TotID(1) > 0 Then
            For Loop1 = 0 To 7
                If ChkDem(Loop1).Checked Then
                    J = J + 1
                    With lstDefDem
                        For I = 0 To .Items.Count - 1
                            If .GetSelected(I) Then
                                I1 = I1 + 1
                                With AcqVarResul(I1)
                                    .AcqNomeElemento = lstDefDem.Items(I).ToString
                                    .AcqNomeTab = "AcqResulDemSC"
                                    ' Type code 3 matches the demand code used in BotResumo_Click
                                    ' and the third table loaded in frmDefResulSC_Load.
                                    .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 3)
                                    .AcqTipoResul = "NumPto"
                                    .AcqOrdemResul = J
                                    If Not AcqResulSist Then
                                        ConteudoStr = .AcqNomeElemento & ", "
                                    Else
                                        ConteudoStr = Legendas(10) & " "
                                    End If
                                    .AcqCorR = 255
                                    .AcqCorG = 224
                                    .AcqCorB = 255
                                    Select Case Loop1
                                        Case 0
                                            .AcqNomeResul = "Demanda"
                                            .AcqLegenda = ConteudoStr & Legendas(11)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 1
                                            .AcqNomeResul = "Deficit"
                                            .AcqLegenda = ConteudoStr & Legendas(12)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 2
                                            .AcqNomeResul = "VazNat"
                                            .AcqLegenda = ConteudoStr & Legendas(5)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 3
                                            .AcqNomeResul = "VazAflu"
                                            .AcqLegenda = ConteudoStr & Legendas(6)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 4
                                            .AcqNomeResul = "VazEflu"
                                            .AcqLegenda = ConteudoStr & Legendas(7)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 5
                                            ' Supplied flow has no column of its own; the result
                                            ' name is the expression "Demanda - Deficit", i.e. the
                                            ' demand less its deficit, e.g. 10 - 3 = 7 m³/s.
                                            .AcqNomeResul = "Demanda - Deficit"
                                            .AcqLegenda = ConteudoStr & Legendas(13)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 6
                                            .AcqNomeResul = "TransfDe"
                                            .AcqLegenda = ConteudoStr & Legendas(9)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 7
                                            .AcqNomeResul = "TransfPara"
                                            .AcqLegenda = ConteudoStr & Legendas(14)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                    End Select
                                End With
                            End If
                        Next I
                    End With
                End If
            Next Loop1
        End If
        ' Passage node block: element type 1, table AcqResulPasSC; all results are flows.
        If ChkID(2) > 0 And TotID(2) > 0 Then
            For Loop1 = 0 To 4
                If ChkPas(Loop1).Checked Then
                    J = J + 1
                    With lstDefPas
                        For I = 0 To .Items.Count - 1
                            If .GetSelected(I) Then
                                I1 = I1 + 1
                                With AcqVarResul(I1)
                                    .AcqNomeElemento = lstDefPas.Items(I).ToString
                                    .AcqNomeTab = "AcqResulPasSC"
                                    .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 1)
                                    .AcqTipoResul = "NumPto"
                                    .AcqOrdemResul = J
                                    If Not AcqResulSist Then
                                        ConteudoStr = .AcqNomeElemento & ", "
                                    Else
                                        ConteudoStr = Legendas(15) & " "
                                    End If
                                    .AcqCorR = 255
                                    .AcqCorG = 224
                                    .AcqCorB = 224
                                    Select Case Loop1
                                        Case 0
                                            .AcqNomeResul = "VazNat"
                                            .AcqLegenda = ConteudoStr & Legendas(5)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 1
                                            .AcqNomeResul = "VazAflu"
                                            .AcqLegenda = ConteudoStr & Legendas(6)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 2
                                            .AcqNomeResul = "VazEflu"
                                            .AcqLegenda = ConteudoStr & Legendas(7)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 3
                                            .AcqNomeResul = "TransfDe"
                                            .AcqLegenda = ConteudoStr & Legendas(9)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 4
                                            ' Discharge is the only passage result with its own
                                            ' legend slot, 28, added at the end of Legendas.
                                            .AcqNomeResul = "Lanc"
                                            .AcqLegenda = ConteudoStr & Legendas(28)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                    End Select
                                End With
                            End If
                        Next I
                    End With
                End If
            Next Loop1
        End If
        ' Link block: links are numbered by AcqNomeToNumLink instead of AcqNomeToNumPonto, and
        ' their entries are keyed as "NumLnk" rather than "NumPto".
        If ChkID(3) > 0 And TotID(3) > 0 Then
            For Loop1 = 0 To 3
                If ChkLnk(Loop1).Checked Then
                    J = J + 1
                    With lstDefLnk
                        For I = 0 To .Items.Count - 1
                            If .GetSelected(I) Then
                                I1 = I1 + 1
                                With AcqVarResul(I1)
                                    .AcqNomeElemento = lstDefLnk.Items(I).ToString
                                    .AcqNomeTab = "AcqResulLnkSC"
                                    ' Links have no element type code here; the summary path
                                    ' treats them as type 5 for the same reason.
                                    .AcqNumElemento = AcqNomeToNumLink(.AcqNomeElemento)
                                    .AcqTipoResul = "NumLnk"
                                    .AcqOrdemResul = J
                                    If Not AcqResulSist Then
                                        ConteudoStr = .AcqNomeElemento & ", "
                                    Else
                                        ConteudoStr = Legendas(16) & " "
                                    End If
                                    .AcqCorR = 255
                                    .AcqCorG = 255
                                    .AcqCorB = 224
                                    Select Case Loop1
                                        Case 0
                                            .AcqNomeResul = "VazMin"
                                            .AcqLegenda = ConteudoStr & Legendas(17)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 1
                                            .AcqNomeResul = "VazMax"
                                            .AcqLegenda = ConteudoStr & Legendas(18)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 2
                                            .AcqNomeResul = "VazOtima"
                                            .AcqLegenda = ConteudoStr & Legendas(19)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 3
                                            .AcqNomeResul = "VazPerda"
                                            .AcqLegenda = ConteudoStr & Legendas(20)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                    End Select
                                End With
                            End If
                        Next I
                    End With
                End If
            Next Loop1
        End If
        ' Soil reservoir block: element type 4; its entries carry the table name AcqResulResSC,
        ' the same one used by reservoirs, so the type 4 element numbers tell them apart.
        If ChkID(4) > 0 And TotID(4) > 0 Then
            ' The working database is opened only in this branch because only the real irrigation
            ' result needs a lookup; it is closed once all soil reservoir entries are built.
            ConnAcqBcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            ConnAcqBcoTrab.Open()
            For Loop1 = 0 To 5
                If ChkRsl(Loop1).Checked Then
                    J = J + 1
                    With lstDefRsl
                        For I = 0 To .Items.Count - 1
                            If .GetSelected(I) Then
                                I1 = I1 + 1
                                With AcqVarResul(I1)
                                    .AcqNomeElemento = lstDefRsl.Items(I).ToString
                                    .AcqNomeTab = "AcqResulResSC"
                                    ' Type code 4 matches the soil reservoir code in
                                    ' BotResumo_Click and the fourth table read on load.
                                    .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, 4)
                                    .AcqTipoResul = "NumPto"
                                    .AcqOrdemResul = J
                                    If Not AcqResulSist Then
                                        ConteudoStr = .AcqNomeElemento & ", "
                                    Else
                                        ConteudoStr = Legendas(21) & " "
                                    End If
                                    .AcqCorR = 224
                                    .AcqCorG = 255
                                    .AcqCorB = 224
                                    ' Case 0 maps storage to the column VolFim and case 3 maps
                                    ' contributions to VazNat; the legends (22 to 25) give these
                                    ' columns their soil reservoir names.
                                    Select Case Loop1
                                        Case 0
                                            .AcqNomeResul = "VolFim"
                                            .AcqLegenda = ConteudoStr & Legendas(22)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 1
                                            .AcqNomeResul = "VolMeta"
                                            .AcqLegenda = ConteudoStr & Legendas(23)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 2
                                            .AcqNomeResul = "Evap"
                                            .AcqLegenda = ConteudoStr & Legendas(24)
                                            .AcqQualResulExiste = 1
                                            AcqExisteResulVol = True
                                        Case 3
                                            .AcqNomeResul = "VazNat"
                                            .AcqLegenda = ConteudoStr & Legendas(25)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        Case 4
                                            ' Reads the irrigation system code of this soil
                                            ' reservoir; OLE DB parameters are matched by position
                                            ' to the "?" marker, so the parameter name is only a
                                            ' label.
                                            Teste = New OleDbCommand("SELECT SisIrr FROM Tk_Rsl_FEA WHERE NumPonto = ?", ConnAcqBcoTrab)
                                            Teste.Parameters.AddWithValue("@NumPonto", .AcqNumElemento)
                                            TesteRead = Teste.ExecuteReader
                                            If TesteRead.Read Then
                                                ' Maps the irrigation system code to an efficiency
                                                ' factor between 0.4 and 1. Example: code 1 gives
                                                ' 0.65, so an inflow of 2 m³/s yields 2 * 0.65 = 1.3
                                                ' m³/s of real irrigation.
                                                Select Case CInt(TesteRead.GetValue(TesteRead.GetOrdinal("SisIrr")))
                                                    Case 0
                                                        EficRNT = 0.45
                                                    Case 1, 14
                                                        EficRNT = 0.65
                                                    Case 2
                                                        EficRNT = 0.4
                                                    Case 3
                                                        EficRNT = 0.6
                                                    Case 4, 6
                                                        EficRNT = 0.5
                                                    Case 5, 7, 8
                                                        EficRNT = 0.75
                                                    Case 9, 12
                                                        EficRNT = 0.85
                                                    Case 10, 15
                                                        EficRNT = 0.8
                                                    Case 11
                                                        EficRNT = 0.9
                                                    Case 13
                                                        EficRNT = 0.95
                                                    Case 16
                                                        EficRNT = 1
                                                End Select
                                            End If
                                            ' Reader and command are released for each soil
                                            ' reservoir before the next lookup on the same open
                                            ' connection.
                                            TesteRead.Close()
                                            TesteRead = Nothing
                                            Teste.Dispose()
                                            ' Real irrigation is written as an expression: the
                                            ' VazAflu column multiplied by the efficiency, with
                                            ' the factor converted to text by string
                                            ' concatenation.
                                            .AcqNomeResul = "VazAflu * '" & EficRNT & "'"
                                            .AcqLegenda = ConteudoStr & Legendas(26)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                        ' Total irrigation is the unscaled inflow, so for one soil
                                        ' reservoir the total (case 5) is always at least the real
                                        ' value (case 4) when the factor is at most 1.
                                        Case 5
                                            .AcqNomeResul = "VazAflu"
                                            .AcqLegenda = ConteudoStr & Legendas(27)
                                            .AcqQualResulExiste = 2
                                            AcqExisteResulVaz = True
                                    End Select
                                End With
                            End If
                        Next I
                    End With
                End If
            Next Loop1
            ConnAcqBcoTrab.Close()
        End If

        ' The flag is cleared before opening the result form so that form treats this run as a
        ' single result set.
        AcqEstaComparando = False
        ' ShowDialog blocks until the result form closes; it reads AcqVarResul and the totals and
        ' flags set above.
        With New frmResulSC
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' One handler serves all five Summary buttons; the clicked button decides which list is read
    ''' and which element type code is passed on to frmResumSC.
    ''' </summary>
    Private Sub BotResumo_Click(sender As Object, e As System.EventArgs) Handles botResumoDem.Click, botResumoLnk.Click, botResumoPas.Click, botResumoRes.Click, botResumoRsl.Click
        Dim I1, Cont As Integer
        Dim Conteudo As ListBox = Nothing
        Dim AcqTipElemento As Integer
        ' Buttons are told apart by Name; the type codes 2, 3, 1, 5 and 4 match those used when
        ' the results path calls AcqNomeToNumPonto, with 5 marking links.
        Select Case CType(sender, Button).Name
            Case botResumoRes.Name
                Conteudo = lstDefRes
                AcqTipElemento = 2
            Case botResumoDem.Name
                Conteudo = lstDefDem
                AcqTipElemento = 3
            Case botResumoPas.Name
                Conteudo = lstDefPas
                AcqTipElemento = 1
            Case botResumoLnk.Name
                Conteudo = lstDefLnk
                AcqTipElemento = 5
            Case botResumoRsl.Name
                Conteudo = lstDefRsl
                AcqTipElemento = 4
        End Select

        ' The summary form also reads whether system results are wanted, so the checkbox state is
        ' copied here as in the Results path.
        AcqResulSist = chkSist.Checked

        ' Counts the selected elements first so AcqVarResum can be sized exactly; zero selected
        ' elements stops with the summary warning.
        AcqTotResumSC = 0
        With Conteudo
            For I1 = 0 To .Items.Count - 1
                If .GetSelected(I1) Then AcqTotResumSC = AcqTotResumSC + 1
            Next I1
        End With
        If AcqTotResumSC = 0 Then
            MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' As with AcqVarResul, slots run from 1 to AcqTotResumSC and slot 0 is left untouched,
        ' which is why Cont is incremented before use.
        ReDim AcqVarResum(AcqTotResumSC)
        Cont = 0
        With Conteudo
            For I1 = 0 To .Items.Count - 1
                If .GetSelected(I1) Then
                    Cont = Cont + 1
                    With AcqVarResum(Cont)
                        .AcqNomeElemento = Conteudo.Items(I1).ToString
                        ' Links are numbered by name through AcqNomeToNumLink; all other types go
                        ' through AcqNomeToNumPonto with their type code.
                        If AcqTipElemento <> 5 Then
                            .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, AcqTipElemento)
                        Else
                            .AcqNumElemento = AcqNomeToNumLink(.AcqNomeElemento)
                        End If
                        ' Every summary entry gets order 1, since a summary covers one element
                        ' type and has no per-result grouping.
                        .AcqOrdemResul = 1
                    End With
                End If
            Next I1
        End With

        ' Cleared before the modal summary form opens, matching the Results path.
        AcqEstaComparando = False
        With New frmResumSC(AcqTipElemento)
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Fills the five lists from the working database, one table per element type, and preselects
    ''' the rows whose Marcado field is 1. Any failure shows the error with the routine name and
    ''' closes the form.
    ''' </summary>
    Private Sub frmDefResulSC_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Captions must be set before the lists are filled so a load error can already use
        ' TxtIdioma(0).
        AcqMontaIdioma()
        Dim I, I1 As Integer
        Dim TesteCmd As OleDbCommand = Nothing
        Dim ConteudoList As ListBox = Nothing
        Try
            Dim ConnAcqBcoTrab As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                      AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            ConnAcqBcoTrab.Open()
            ' I1 runs 1 to 5 in the order passage nodes, reservoirs, demands, soil reservoirs,
            ' links; the table name is AcqNomeTabela(I1) with the suffix "_FEA".
            For I1 = 1 To 5
                I = 0
                TesteCmd = New OleDbCommand("SELECT Nome, Marcado FROM " & AcqNomeTabela(I1) & "_FEA", ConnAcqBcoTrab)
                Dim TesteRead As OleDbDataReader = TesteCmd.ExecuteReader
                Do While TesteRead.Read
                    ' The target list depends only on I1; a table with no rows leaves its list
                    ' empty.
                    Select Case I1
                        Case 1
                            ConteudoList = lstDefPas
                        Case 2
                            ConteudoList = lstDefRes
                        Case 3
                            ConteudoList = lstDefDem
                        Case 4
                            ConteudoList = lstDefRsl
                        Case 5
                            ConteudoList = lstDefLnk
                    End Select
                    ConteudoList.Items.Add(TesteRead.GetString(TesteRead.GetOrdinal("Nome")))
                    ' SetSelected uses the index the item was just added at; this holds only
                    ' because the lists are not yet sorted, since a sorted ListBox inserts each
                    ' new item at its sorted position.
                    If CInt(TesteRead.GetValue(TesteRead.GetOrdinal("Marcado"))) = 1 Then ConteudoList.SetSelected(I, True)
                    I = I + 1
                Loop
                TesteRead.Close()
                TesteRead = Nothing
            Next I1
            ' Sorting is switched on only after all items are added and preselected, keeping the
            ' index-based preselection above correct.
            lstDefDem.Sorted = True
            lstDefLnk.Sorted = True
            lstDefPas.Sorted = True
            lstDefRes.Sorted = True
            lstDefRsl.Sorted = True
            TesteCmd.Dispose()
            ConnAcqBcoTrab.Close()
        Catch EX As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDefResulSC_Load." & Environment.NewLine & EX.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the element list of the tab just clicked, so the user can select
    ''' elements without clicking into the list first.
    ''' </summary>
    Private Sub tabResul_Click(sender As Object, e As System.EventArgs) Handles tabResul.Click
        Select Case tabResul.SelectedTab.Name
            Case TabPage1.Name
                lstDefRes.Focus()
            Case TabPage2.Name
                lstDefDem.Focus()
            Case TabPage3.Name
                lstDefPas.Focus()
            Case TabPage4.Name
                lstDefLnk.Focus()
            Case TabPage5.Name
                lstDefRsl.Focus()
        End Select

    End Sub

End Class
