' Lets the user pick reservoirs, demands, passage nodes and links, along with water-quality
' results, and turns that choice into the shared series list AcqVarResul before opening the shared
' frmResulSC dialog. On load, the form localises its captions, fills the four list boxes from
' database tables, preselects marked rows and disables results whose calculation flag in AcqTkG is
' zero. The Results button counts the selections to size AcqVarResul, then fills one entry per
' series with table, element number, colour, result name and legend. It also sets the type mask
' AcqQualTipoResulSC before showing the result form modally.
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Public Class frmDefResulSC
    ''' <summary>
    ''' Legend suffixes: indexes 0 to 10 line up with the result checkboxes chkResul0 to chkResul10,
    ''' and indexes 11 to 15 are the variant suffixes appended after them (lake, natural flow,
    ''' release, start, end).
    ''' </summary>
    Private Legendas() As String
    ''' <summary>
    ''' Localised message texts. Index 0 prefixes the load error, 1 reports an empty selection, and
    ''' 2 asks for confirmation when three kinds of quantity are mixed.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets every visible caption and fills Legendas and TxtIdioma for the language in
    ''' AcqQualIdioma. It must run before any handler reads those arrays.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ' VB ReDim takes the upper bound, so this gives 16 legend slots (0 to 15) and 5 message
        ' slots (0 to 4).
        ReDim Legendas(15)
        ReDim TxtIdioma(4)
        Select Case AcqQualIdioma
            Case AcqIdioma.Portugues


                Me.botResul.Text = "Resultados"
                Me.botSair.Text = "Sair"

                Me.chkResul0.Text = "Coliformes (N/100ml)"
                Me.chkResul1.Text = "Fósforo (mg/l)"
                Me.chkResul2.Text = "DBO (mg/l)"
                Me.chkResul3.Text = "OD (mg/l)"
                Me.chkResul4.Text = "TDS (mg/l)"
                Me.chkResul5.Text = "Algas (mgChla/l)"
                Me.chkResul6.Text = "Nitrogênio (mg/l)"
                Me.chkResul7.Text = "Amônia (mg/l)"
                Me.chkResul8.Text = "Nitrito (mg/l)"
                Me.chkResul9.Text = "Nitrato (mg/l)"
                Me.chkResul10.Text = "Temperatura (°C)"

                Me.grpDefDem.Text = "Escolha as demandas"
                Me.grpDefLnk.Text = "Escolha os links"
                Me.grpDefPas.Text = "Escolha os nós de passagem"
                Me.grpDefRes.Text = "Escolha os reservatórios"
                Me.grpResul.Text = "Escolha os resultados"
                Me.grpResulLnk.Text = "Resultados"
                Me.grpResulDem.Text = "Concentrações"
                Me.grpResulPas.Text = "Concentrações"
                Me.grpResulRes.Text = "Concentrações"


                ' Legendas 0 to 10 follow the same order as the result checkboxes, so
                ' botResul_Click can pick a suffix with the loop index j. Entries 11 to 15 are
                ' joined on after a comma and later matched again by String.Replace.
                Legendas(0) = "Coli (N/100 ml)"
                Legendas(1) = "Fosf (mg/l)"
                Legendas(2) = "DBO (mg/l)"
                Legendas(3) = "OD (mg/l)"
                Legendas(4) = "TDS (mg/l)"
                Legendas(5) = "Algas (mg/l)"
                Legendas(6) = "Nitrogênio (mg/l)"
                Legendas(7) = "Amônia (mg/l)"
                Legendas(8) = "Nitrito (mg/l)"
                Legendas(9) = "Nitrato (mg/l)"
                Legendas(10) = "Temp (°C)"
                Legendas(11) = "Lago"
                Legendas(12) = "Qnat"
                Legendas(13) = "Lanc"
                Legendas(14) = "Ini"
                Legendas(15) = "Fim"

                Me.rbotDemQnat.Text = "Vazão natural"
                Me.rbotLnkFim.Text = "Fim do link"
                Me.rbotLnkIni.Text = "Início do link"
                Me.rbotLnkIniFim.Text = "Início e fim do link"
                Me.rbotPasAmbos.Text = "Ambas"
                Me.rbotPasLanc.Text = "Lançamento"
                Me.rbotPasQnat.Text = "Vazão natural"
                Me.rbotResAmbos.Text = "Ambas"
                Me.rbotResLago.Text = "Lago"
                Me.rbotResQnat.Text = "Vazão natural"

                Me.TabPage1.Text = "Reservatórios"
                Me.TabPage2.Text = "Demandas"
                Me.TabPage3.Text = "Nós de passagem"
                Me.TabPage4.Text = "Links"

                ' These messages are shown by botResul_Click and by the load error handler.
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para visualizar os resultados é necessário que exista pelo menos um elemento e um resultado selecionados."
                TxtIdioma(2) = "Os gráficos com os resultados não serão mostrados porque existem 3 ou mais grandezas distintas entre os resultados escolhidos. Deseja continuar?"
                TxtIdioma(3) = "Para visualizar os resultados detalhados é necessário escolher somente um link."
                TxtIdioma(4) = "Para visualizar os resultados detalhados é necessário que exista pelo menos um link e um resultado selecionados."
                Me.Text = "Elementos / resultados existentes"
            Case AcqIdioma.Ingles

                Me.botResul.Text = "Results"
                Me.botSair.Text = "Exit"

                Me.grpDefDem.Text = "Choice demands"
                Me.grpDefLnk.Text = "Choice links"
                Me.grpDefPas.Text = "Choice passages"
                Me.grpDefRes.Text = "Choice reservoirs"
                Me.grpResul.Text = "Choice results"
                Me.grpResulLnk.Text = "Results"

                Legendas(12) = "Qnat"

                Me.rbotDemQnat.Text = "Natural flow"
                Me.rbotPasQnat.Text = "Natural flow"
                Me.rbotResQnat.Text = "Natural flow"

                Me.TabPage1.Text = "Reservoirs"
                Me.TabPage2.Text = "Demands"
                Me.TabPage3.Text = "Passages"
                Me.TabPage4.Text = "Links"

                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To visualize the results it's necessary that at least one element and one result are selected."
                TxtIdioma(2) = "The charts with the results will not be shown because there are 3 or more different quantities among the chosen results. Do you want to continue?"
                TxtIdioma(3) = "To visualize the detailed results it's necessary to choose only one link."
                TxtIdioma(4) = "To visualize the detailed results it's necessary that at least one link and one result are selected."
                Me.Text = "Existing elements / results"

            Case AcqIdioma.Espanhol
                Me.botResul.Text = "Resultados"
                Me.botSair.Text = "Salir"

                Me.grpDefDem.Text = "Escoja demandas"
                Me.grpDefLnk.Text = "Escoja links"
                Me.grpDefPas.Text = "Escoja passagem"
                Me.grpDefRes.Text = "Escoja almacenamiento"
                Me.grpResul.Text = "Escolha os resultados"
                Me.grpResulLnk.Text = "Resultados"

                Legendas(12) = "Cnat"
                Me.rbotDemQnat.Text = "Caudal natural"
                Me.rbotPasQnat.Text = "Caudal natural"
                Me.rbotResQnat.Text = "Caudal natural"

                Me.TabPage1.Text = "Almacenamientos"
                Me.TabPage2.Text = "Demandas"
                Me.TabPage3.Text = "Pasajes"
                Me.TabPage4.Text = "Vínculos"

                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para visualizar los resultados es necesario que exista por lo menos un elemento y un resultado seleccionados."
                TxtIdioma(2) = "Los gráficos con los resultados no serán mostrados porque existen 3 o más magnitudes distintas entre los resultados escogidos. ¿Desea continuar?"
                TxtIdioma(3) = "Para visualizar los resultados detallados es necesario escoger solamente un link."
                TxtIdioma(4) = "Para visualizar los resultados detallados es necesario que exista por lo menos un link y un resultado seleccionados."
                Me.Text = "Elementos / resultados existentes"
        End Select
    End Sub

    ''' <summary>
    ''' Builds AcqVarResul from the current selections in two passes. The first pass counts selected
    ''' elements, checked results and per-type multipliers to size the array. The second pass fills
    ''' one entry per series in the same order. After that it sets the type mask and opens the
    ''' plotting form.
    ''' </summary>
    Private Sub botResul_Click(sender As Object, e As EventArgs) Handles botResul.Click
        Dim UmColi As Boolean
        Dim UmConc As Boolean
        Dim UmTemp As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim Cont As Integer
        ' Quant and Fator are indexed by element type: 0 reservoirs, 1 demands, 2 passage nodes, 3
        ' links. This is the same order as lb.
        Dim Quant(3) As Integer
        Dim Fator(3) As Integer
        Dim Conta As Integer
        Dim Legenda As String
        ' lb maps each element-type index to its list box so both passes can loop over the types
        ' uniformly.
        Dim lb(3) As ListBox
        Dim chkResul(10) As CheckBox

        chkResul(0) = Me.chkResul0
        chkResul(1) = Me.chkResul1
        chkResul(2) = Me.chkResul2
        chkResul(3) = Me.chkResul3
        chkResul(4) = Me.chkResul4
        chkResul(5) = Me.chkResul5
        chkResul(6) = Me.chkResul6
        chkResul(7) = Me.chkResul7
        chkResul(8) = Me.chkResul8
        chkResul(9) = Me.chkResul9
        chkResul(10) = Me.chkResul10

        lb(0) = lstDefRes
        lb(1) = lstDefDem
        lb(2) = lstDefPas
        lb(3) = lstDefLnk

        ' The shared totals are cleared on every click, so a build aborted by the empty check
        ' leaves them at zero.
        AcqTotResulSC = 0
        AcqTotResulSCsist = 0
        AcqResulSist = False

        ' Quant(i) is the number of selected items in list i.
        For i = 0 To 3
            With lb(i)
                For j = 0 To .Items.Count - 1
                    If .GetSelected(j) Then
                        Quant(i) += 1
                    End If
                Next
            End With
        Next
        ' A multiplier of 2 marks the options that produce two series per element and result. The
        ' second pass adds the second entry for these, so the counts here must match that
        ' branching.
        If rbotResAmbos.Checked Then
            Fator(0) = 2
        Else
            Fator(0) = 1
        End If
        ' Demands only ever produce the natural-flow series, so their multiplier is fixed at 1.
        Fator(1) = 1
        If rbotPasAmbos.Checked Then
            Fator(2) = 2
        Else
            Fator(2) = 1
        End If
        If rbotLnkIniFim.Checked Then
            Fator(3) = 2
        Else
            Fator(3) = 1
        End If

        ' Cont counts the checked result boxes, whatever element type they will be applied to.
        For i = 0 To 10
            If chkResul(i).Checked Then
                Cont += 1
            End If
        Next
        ' Total = sum of selected × multiplier × checked results. Example: 2 reservoirs with
        ' "both" (2), 1 link with start and end (2) and 3 results give 2·2·3 + 1·2·3 = 18.
        For i = 0 To 3
            AcqTotResulSC += Quant(i) * Fator(i) * Cont
        Next


        ' The total is zero when either no element or no result is selected, so one message covers
        ' both cases and nothing is built.
        If AcqTotResulSC = 0 Then
            MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Conta starts at 0 and is incremented before each write, so entries 1 to AcqTotResulSC
        ' are filled and slot 0 stays unused.
        ReDim AcqVarResul(AcqTotResulSC)

        ' The nesting order fixes the order of entries: element type first, then result, then each
        ' selected element in list order.
        For i = 0 To 3
            If Quant(i) > 0 Then
                For j = 0 To 10
                    If chkResul(j).Checked Then
                        For k = 0 To lb(i).Items.Count - 1
                            If lb(i).GetSelected(k) Then
                                Conta += 1
                                ' The element name is the list text; the matching element number
                                ' is looked up from that name.
                                AcqVarResul(Conta).AcqNomeElemento = lb(i).Items(k).ToString
                                ' Reservoirs, demands and passage nodes read from the point table
                                ' and are looked up with AcqNomeToNumPonto, each with its own
                                ' second argument (2, 3, 1). Links use the link table and
                                ' AcqNomeToNumLink.
                                Select Case i
                                    Case 0 To 2
                                        AcqVarResul(Conta).AcqNomeTab = "AcqQualResulPtoSC"
                                        Select Case i
                                            Case 0
                                                AcqVarResul(Conta).AcqNumElemento = AcqNomeToNumPonto(AcqVarResul(Conta).AcqNomeElemento, 2)
                                            Case 1
                                                AcqVarResul(Conta).AcqNumElemento = AcqNomeToNumPonto(AcqVarResul(Conta).AcqNomeElemento, 3)
                                            Case 2
                                                AcqVarResul(Conta).AcqNumElemento = AcqNomeToNumPonto(AcqVarResul(Conta).AcqNomeElemento, 1)
                                        End Select
                                        AcqVarResul(Conta).AcqTipoResul = "NumPto"
                                    Case 3
                                        AcqVarResul(Conta).AcqNomeTab = "AcqQualResulLnkSC"
                                        AcqVarResul(Conta).AcqNumElemento = AcqNomeToNumLink(AcqVarResul(Conta).AcqNomeElemento)
                                        AcqVarResul(Conta).AcqTipoResul = "NumLnk"
                                End Select
                                ' Legend starts as "element name, ", then gets the result suffix
                                ' and later the variant suffix.
                                Legenda = AcqVarResul(Conta).AcqNomeElemento & ", "

                                ' Series colour depends only on element type, so every series of
                                ' the same type shares one light tint.
                                Select Case i
                                    Case 0
                                        AcqVarResul(Conta).AcqCorR = 224
                                        AcqVarResul(Conta).AcqCorG = 255
                                        AcqVarResul(Conta).AcqCorB = 255
                                    Case 1
                                        AcqVarResul(Conta).AcqCorR = 255
                                        AcqVarResul(Conta).AcqCorG = 224
                                        AcqVarResul(Conta).AcqCorB = 255
                                    Case 2
                                        AcqVarResul(Conta).AcqCorR = 255
                                        AcqVarResul(Conta).AcqCorG = 224
                                        AcqVarResul(Conta).AcqCorB = 224
                                    Case 3
                                        AcqVarResul(Conta).AcqCorR = 255
                                        AcqVarResul(Conta).AcqCorG = 255
                                        AcqVarResul(Conta).AcqCorB = 224
                                End Select

                                With AcqVarResul(Conta)
                                    ' Sets the base result name and its mask bit: 64 for
                                    ' coliforms, 128 for the concentration results and 32 for
                                    ' temperature. The Um flags record which groups appeared so
                                    ' the combined mask can be built after the loops.
                                    Select Case j
                                        Case 0
                                            .AcqNomeResul = "Coli"
                                            .AcqLegenda = Legenda & Legendas(0)
                                            .AcqQualResulExiste = 64
                                            UmColi = True
                                        Case 1
                                            .AcqNomeResul = "Fosf"
                                            .AcqLegenda = Legenda & Legendas(1)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 2
                                            .AcqNomeResul = "DBO"
                                            .AcqLegenda = Legenda & Legendas(2)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 3
                                            .AcqNomeResul = "OD"
                                            .AcqLegenda = Legenda & Legendas(3)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 4
                                            .AcqNomeResul = "TDS"
                                            .AcqLegenda = Legenda & Legendas(4)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 5
                                            .AcqNomeResul = "Algas"
                                            .AcqLegenda = Legenda & Legendas(5)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 6
                                            .AcqNomeResul = "Nitro"
                                            .AcqLegenda = Legenda & Legendas(6)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 7
                                            .AcqNomeResul = "Amonia"
                                            .AcqLegenda = Legenda & Legendas(7)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 8
                                            .AcqNomeResul = "Nitri"
                                            .AcqLegenda = Legenda & Legendas(8)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 9
                                            .AcqNomeResul = "Nitra"
                                            .AcqLegenda = Legenda & Legendas(9)
                                            .AcqQualResulExiste = 128
                                            UmConc = True
                                        Case 10
                                            .AcqNomeResul = "Temp"
                                            .AcqLegenda = Legenda & Legendas(10)
                                            .AcqQualResulExiste = 32
                                            UmTemp = True
                                    End Select
                                    ' Adds the variant prefix or suffix. For the "both" options,
                                    ' it also adds a second entry right after the current one;
                                    ' this is the slot that Fator counted.
                                    Select Case i
                                        Case 0
                                            'Reservatório
                                            If rbotResLago.Checked Or rbotResAmbos.Checked Then
                                                .AcqNomeResul = "Conc" & .AcqNomeResul
                                                .AcqLegenda &= ", " & Legendas(11)
                                                If rbotResAmbos.Checked Then
                                                    Conta += 1
                                                    ' The next slot receives the current entry, and
                                                    ' Replace then swaps only the prefix and the suffix,
                                                    ' giving "QnatDBO" and "…, Qnat" with the same
                                                    ' element, colour and number.
                                                    AcqVarResul(Conta) = AcqVarResul(Conta - 1)
                                                    With AcqVarResul(Conta)
                                                        .AcqNomeResul = .AcqNomeResul.Replace("Conc", "Qnat")
                                                        .AcqLegenda = .AcqLegenda.Replace(", " & Legendas(11), ", " & Legendas(12))
                                                    End With
                                                End If
                                            Else
                                                .AcqNomeResul = "Qnat" & .AcqNomeResul
                                                .AcqLegenda &= ", " & Legendas(12)
                                            End If
                                        ' Demands always get the natural-flow prefix and suffix,
                                        ' matching Fator(1) = 1.
                                        Case 1
                                            'Demandas
                                            .AcqNomeResul = "Qnat" & .AcqNomeResul
                                            .AcqLegenda &= ", " & Legendas(12)
                                        Case 2
                                            'Nós de passagem
                                            If rbotPasLanc.Checked Or rbotPasAmbos.Checked Then
                                                .AcqNomeResul = "Conc" & .AcqNomeResul
                                                .AcqLegenda &= ", " & Legendas(13)
                                                If rbotPasAmbos.Checked Then
                                                    Conta += 1
                                                    AcqVarResul(Conta) = AcqVarResul(Conta - 1)
                                                    With AcqVarResul(Conta)
                                                        .AcqNomeResul = .AcqNomeResul.Replace("Conc", "Qnat")
                                                        .AcqLegenda = .AcqLegenda.Replace(", " & Legendas(13), ", " & Legendas(12))
                                                    End With
                                                End If
                                            Else
                                                .AcqNomeResul = "Qnat" & .AcqNomeResul
                                                .AcqLegenda &= ", " & Legendas(12)
                                            End If
                                        Case 3
                                            'links
                                            If rbotLnkIni.Checked Or rbotLnkIniFim.Checked Then
                                                .AcqNomeResul = "Conc" & .AcqNomeResul & "Ini"
                                                .AcqLegenda &= ", " & Legendas(14)
                                                If rbotLnkIniFim.Checked Then
                                                    Conta += 1
                                                    AcqVarResul(Conta) = AcqVarResul(Conta - 1)
                                                    With AcqVarResul(Conta)
                                                        .AcqNomeResul = .AcqNomeResul.Replace("Ini", "Fim")
                                                        .AcqLegenda = .AcqLegenda.Replace(", " & Legendas(14), ", " & Legendas(15))
                                                    End With
                                                End If
                                            Else
                                                .AcqNomeResul = "Conc" & .AcqNomeResul & "Fim"
                                                .AcqLegenda &= ", " & Legendas(15)
                                            End If
                                    End Select
                                End With
                            End If
                        Next
                    End If
                Next
            End If
        Next
        ' The mask is the sum of the group bits present. Temperature, coliforms and any
        ' concentration together give 32 + 64 + 128 = 224.
        AcqQualTipoResulSC = 0
        If UmTemp Then
            AcqQualTipoResulSC = 32
        End If
        If UmColi Then
            AcqQualTipoResulSC += 64
        End If
        If UmConc Then
            AcqQualTipoResulSC += 128
        End If
        ' Only the full mix of 224 asks for confirmation. Answering No leaves before the plot form
        ' opens, but AcqVarResul and the totals stay filled.
        Select Case AcqQualTipoResulSC
            Case 224
                If MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                    Exit Sub
                End If
        End Select
        ' AcqEstaComparando is cleared before the shared result form opens. ShowDialog blocks
        ' until that form is closed.
        AcqEstaComparando = False
        Dim frmAcqPlotResulSC As New PelsaVex.AcquaNetComum.frmResulSC()
        frmAcqPlotResulSC.ShowDialog()
    End Sub

    ''' <summary>
    ''' Localises the form, loads the five element tables into the list boxes, applies the marked
    ''' selections and default options, and disables results that were not calculated.
    ''' </summary>
    Private Sub frmDefResulSC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim oconn As OleDb.OleDbConnection = Nothing
        Dim i As Integer, j As Integer
        Dim lstBox As System.Windows.Forms.ListBox = Nothing

        ' Runs before the Try block so that TxtIdioma(0) is already set when the error handler
        ' builds its message.
        AcqMontaIdioma()
        Try
            ' Opens the work database in the installation folder through the Jet OLE DB provider.
            oconn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
            oconn.Open()
            For i = 1 To 5
                ' Table index 1 fills passage nodes, 2 fills reservoirs, 3 and 4 both fill
                ' demands, and 5 fills links.
                cmd = New OleDb.OleDbCommand("SELECT Nome, Marcado FROM " & AcqNomeTabela(i) & "_FEA", oconn)
                ' One reader is used per table. It is closed and cleared after each pass, so the
                ' handler only closes a reader that is still open.
                reader = cmd.ExecuteReader()
                While reader.Read()
                    Select Case i
                        Case 1
                            lstBox = Me.lstDefPas
                        Case 2
                            lstBox = Me.lstDefRes
                        Case 3, 4
                            lstBox = Me.lstDefDem
                        Case 5
                            lstBox = Me.lstDefLnk
                    End Select
                    ' Add returns the new item's index, which is used right away to preselect rows
                    ' whose Marcado value is 1.
                    j = lstBox.Items.Add(reader.GetString(reader.GetOrdinal("Nome")))
                    ' Marcado is read as a generic value and converted with CInt, so any numeric
                    ' or Boolean-like column type compares against 1.
                    If CInt(reader.GetValue(reader.GetOrdinal("Marcado"))) = 1 Then
                        lstBox.SetSelected(j, True)
                    End If
                End While
                reader.Close()
                reader = Nothing
            Next
            ' The connection stays open for all five tables and is closed once, after the loop.
            oconn.Close()

            ' Sorted is set only after loading, and j is the index Add returned for each item.
            Me.lstDefDem.Sorted = True
            Me.lstDefLnk.Sorted = True
            Me.lstDefPas.Sorted = True
            Me.lstDefRes.Sorted = True

            cmd.Dispose()

            ' Default choices: reservoir lake, demand natural flow, passage release, link start
            ' and end. The default link multiplier in botResul_Click is therefore 2.
            Me.rbotResLago.Checked = True
            Me.rbotDemQnat.Checked = True
            Me.rbotPasLanc.Checked = True
            Me.rbotLnkIniFim.Checked = True

            ' A zero calculation flag in AcqTkG disables the matching result box. The single Nitro
            ' flag controls boxes 6 to 9, and temperature (chkResul10) has no check here, so it
            ' stays enabled.
            With AcqTkG
                If .AcqQual_CalcColi = 0 Then
                    Me.chkResul0.Enabled = False
                End If
                If .AcqQual_CalcFosf = 0 Then
                    Me.chkResul1.Enabled = False
                End If
                If .AcqQual_CalcDBO = 0 Then
                    Me.chkResul2.Enabled = False
                End If
                If .AcqQual_CalcOD = 0 Then
                    Me.chkResul3.Enabled = False
                End If
                If .AcqQual_CalcTDS = 0 Then
                    Me.chkResul4.Enabled = False
                End If
                If .AcqQual_CalcAlgas = 0 Then
                    Me.chkResul5.Enabled = False
                End If
                If .AcqQual_CalcNitro = 0 Then
                    Me.chkResul6.Enabled = False
                    Me.chkResul7.Enabled = False
                    Me.chkResul8.Enabled = False
                    Me.chkResul9.Enabled = False
                End If

            End With

        Catch ex As Exception
            ' On any load failure, the open reader and connection are closed, the error is shown
            ' with the routine name, and the form is closed.
            If reader IsNot Nothing Then reader.Close()
            If oconn IsNot Nothing Then oconn.Close()
            MessageBox.Show(TxtIdioma(0) & " frmDefResulSC_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the list box of the tab just selected, matching tabs by Name so the list can
    ''' be used from the keyboard right away.
    ''' </summary>
    Private Sub tabResul_Click(sender As Object, e As EventArgs) Handles tabResul.Click
        Select Case Me.tabResul.SelectedTab.Name
            Case TabPage1.Name
                Me.lstDefRes.Focus()
            Case TabPage2.Name
                Me.lstDefDem.Focus()
            Case TabPage3.Name
                Me.lstDefPas.Focus()
            Case TabPage4.Name
                Me.lstDefLnk.Focus()
        End Select
    End Sub
End Class
