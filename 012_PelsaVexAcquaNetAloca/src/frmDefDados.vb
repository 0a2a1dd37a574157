Imports PelsaVex.AcquaNetComum
Imports OleDb

''' <summary>
''' Lets the user pick elements of each kind and one data type per kind, then fills the global
''' control variables and opens frmDados for the chosen elements.
''' </summary>
Public Class frmDefDados

    ' *********************************************************
    '           Declaração das variaveis internas
    ' *********************************************************
    Private TxtIdioma() As String ' Convém existir para caso seja necessário fazer a montagem 20123.10.05
    '                          do idioma através de código, como no SIAGUA 10/10/2005

    ' *********************************************************
    '           Montagem dos textos em cada idioma
    ' *********************************************************
    Private Sub AcqMontaIdioma()

        ' Two entries: index 0 is the error prefix used in Load, and index 1 is the message shown
        ' when no element is selected.
        ReDim TxtIdioma(1)

        ' A language value matching no Case leaves the designer texts in place and both TxtIdioma
        ' entries as Nothing.
        Select Case AcqQualIdioma

            Case AcqIdioma.AcqPort

                botDadosDem.Text = "Dados"
                botDadosLnk.Text = "Dados"
                botDadosPas.Text = "Dados"
                botDadosRes.Text = "Dados"
                botSair.Text = "Sair"
                grpDefDem.Text = "Escolha as demandas"
                grpDefLnk.Text = "Escolha os links"
                grpDefPas.Text = "Escolha os nós de passagem"
                grpDefRes.Text = "Escolha os reservatórios"
                grpEscolheDem.Text = "Escolha o dado"
                grpEscolheLnk.Text = "Escolha o dado"
                grpEscolhePas.Text = "Escolha o dado"
                grpEscolheRes.Text = "Escolha o dado"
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

                TabPage1.Text = "Reservatórios"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Nós de passagem"
                TabPage4.Text = "Links"

                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para visualizar os dados é necessário escolher algum elemento."

                Me.Text = "Elementos / dados existentes"

            Case AcqIdioma.AcqIngl

                botDadosDem.Text = "Data"
                botDadosLnk.Text = "Data"
                botDadosPas.Text = "Data"
                botDadosRes.Text = "Data"
                botSair.Text = "Exit"
                grpDefDem.Text = "Choice demands"
                grpDefLnk.Text = "Choice links"
                grpDefPas.Text = "Choice passages"
                grpDefRes.Text = "Choice reservoirs"
                grpEscolheDem.Text = "Choice the data"
                grpEscolheLnk.Text = "Choice the data"
                grpEscolhePas.Text = "Choice the data"
                grpEscolheRes.Text = "Choice the data"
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

                TabPage1.Text = "Reservoirs"
                TabPage2.Text = "Demands"
                TabPage3.Text = "Passages"
                TabPage4.Text = "Links"

                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To visualize data it's necessary to choose one element."

                Me.Text = "Existing elements / data"

            Case AcqIdioma.AcqSpan

                botDadosDem.Text = "Datos"
                botDadosLnk.Text = "Datos"
                botDadosPas.Text = "Datos"
                botDadosRes.Text = "Datos"
                botSair.Text = "Salir"
                grpDefDem.Text = "Escoja demandas"
                grpDefLnk.Text = "Escoja links"
                grpDefPas.Text = "Escoja passagem"
                grpDefRes.Text = "Escoja almacenamiento"
                grpEscolheDem.Text = "Escoja lo dato"
                grpEscolheLnk.Text = "Escoja lo dato"
                grpEscolhePas.Text = "Escoja lo dato"
                grpEscolheRes.Text = "Escoja lo dato"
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

                TabPage1.Text = "Almacenamientos"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Pasajes"
                TabPage4.Text = "Vínculos"

                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para visualizar los datos es necesario escoger algún elemento."

                Me.Text = "Elementos / datos existentes"

        End Select

    End Sub

    ' ********************************************************************
    '           Sub para ligar os dados aos elementos desejados
    ' ********************************************************************
    Private Sub BotDados_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles botDadosPas.Click, botDadosRes.Click, botDadosDem.Click, botDadosLnk.Click

        ' *********************************************************
        '        Declaração das variaveis internas
        ' *********************************************************

        Dim X, P As Integer
        ' Nothing assigned to an Integer is 0, so RotCtl starts at 0 until a button Case sets it.
        Dim RotCtl As Integer = Nothing
        Dim lstDef As ListBox = Nothing
        ' Six slots fit the largest group, the reservoirs. Smaller groups fill only their first
        ' slots, and their loops stop at their own count.
        Dim rbotDado(5) As RadioButton

        ' *********************************************************
        '           Montagem dos textos no idioma desejado
        ' *********************************************************
        AcqMontaIdioma()

        ' ********************************************************************************
        '     Qual dado está sendo solicitado para ser utilizado importar o arquivo ?
        ' ********************************************************************************

        Select Case CType(sender, Button).Name

            ' The Case values are button names, so each Data button needs a unique Name that
            ' matches its Case here.
            Case botDadosRes.Name

                ' ********************************************************************************
        '               1o. Controle de quem fez a chamada e para qual tabela
        ' ********************************************************************************

                lstDef = lstDefRes
                ' The slot order defines the index that the Select Case below maps to an AcqDad
                ' value. Reordering these slots changes which data is opened.
                rbotDado(0) = rbotRes0
                rbotDado(1) = rbotRes1
                rbotDado(2) = rbotRes2
                rbotDado(3) = rbotRes3
                rbotDado(4) = rbotRes4
                rbotDado(5) = rbotRes5

                ' If no button is checked, P ends at 6 and no Case matches, so AcqDados keeps
                ' whatever value it held before. Load checks rbotRes0 so this normally finds one.
                For P = 0 To 5
                    If rbotDado(P).Checked = True Then Exit For
                Next P

                ' Each Case number must stay equal to the rbotDado slot of the button it stands
                ' for.
                Select Case P

                    Case 0

            ' ********************************************************************************
                        '           Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqVolu

                    Case 1

            ' ********************************************************************************
                        '         Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqCaAV

                    Case 2

            ' ********************************************************************************
                        '            Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqPrVM

                    Case 3

            ' ********************************************************************************
                        '           Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqVoMe

                    Case 4

            ' ********************************************************************************
                        '            Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqQNat

                    Case 5

            ' ********************************************************************************
                        '          Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqTxEs

                End Select
        ' ********************************************************************************
        '          Montagem da variável RotCtl para controle do tipo de rotina 
        ' ********************************************************************************
                RotCtl = rot.Resr

        ' ********************************************************************************
        '               1o. Controle de quem fez a chamada e para qual tabela
        ' ********************************************************************************
            Case botDadosDem.Name

                ' ********************************************************************************
        '               1o. Controle de quem fez a chamada e para qual tabela
        ' ********************************************************************************

                lstDef = lstDefDem
                ' Slots 4 and 5 stay Nothing here. The loop below stops at 3, so they are never
                ' read.
                rbotDado(0) = rbotDem0
                rbotDado(1) = rbotDem1
                rbotDado(2) = rbotDem2
                rbotDado(3) = rbotDem3

                ' With nothing checked, P ends at 4 and AcqDados is left unchanged.
                For P = 0 To 3
                    If rbotDado(P).Checked = True Then Exit For
                Next P

                ' These Case numbers follow the rbotDem slot order set just above.
                Select Case P

                    Case 0

            ' ********************************************************************************
                        '           Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqDema

                    Case 1

            ' ********************************************************************************
                        '         Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqPrDm

                    Case 2

            ' ********************************************************************************
                        '            Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqLanc

                    Case 3

            ' ********************************************************************************
                        '           Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqQNDm

                End Select
        ' ********************************************************************************
        '          Montagem da variável RotCtl para controle do tipo de rotina 
        ' ********************************************************************************
                RotCtl = rot.Dema

        ' ********************************************************************************
        '               1o. Controle de quem fez a chamada e para qual tabela
        ' ********************************************************************************
            Case botDadosPas.Name

                ' ********************************************************************************
        '               1o. Controle de quem fez a chamada e para qual tabela
        ' ********************************************************************************

                lstDef = lstDefPas
                ' Only two data types exist for passage nodes, so only slots 0 and 1 are used.
                rbotDado(0) = rbotPas0
                rbotDado(1) = rbotPas1

                ' With nothing checked, P ends at 2 and AcqDados is left unchanged.
                For P = 0 To 1
                    If rbotDado(P).Checked = True Then Exit For
                Next P

                Select Case P

                    Case 0

            ' ********************************************************************************
                        '           Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqQNPs

                    Case 1

            ' ********************************************************************************
                        '          Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqLcPs

                End Select
        ' ********************************************************************************
        '          Montagem da variável RotCtl para controle do tipo de rotina 
        ' ********************************************************************************
                RotCtl = rot.Pass

            Case botDadosLnk.Name

                ' ********************************************************************************
        '               1o. Controle de quem fez a chamada e para qual tabela
        ' ********************************************************************************

                lstDef = lstDefLnk
                ' Only two data types exist for links, so only slots 0 and 1 are used.
                rbotDado(0) = rbotLnk0
                rbotDado(1) = rbotLnk1

                ' With nothing checked, P ends at 2 and AcqDados is left unchanged.
                For P = 0 To 1
                    If rbotDado(P).Checked = True Then Exit For
                Next P

                Select Case P

                    Case 0

            ' ********************************************************************************
                        '           Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqCara

                    Case 1

            ' ********************************************************************************
                        '            Montagem da variável Global de controle
            ' ********************************************************************************
                        AcqDados = AcqDad.AcqCapa

                End Select
        ' ********************************************************************************
        '          Montagem da variável RotCtl para controle do tipo de rotina 
        ' ********************************************************************************
                RotCtl = rot.Link

        End Select

        ' ********************************************************************************
        '          Composição de resultados a serem mostrado
        ' ********************************************************************************
        AcqTotDados = 0
        ' Counts the selection first, because the global array below is sized from this total.
        With lstDef
            For X = 0 To .Items.Count - 1
                If .GetSelected(X) = True _
                    Then AcqTotDados = AcqTotDados + 1
            Next X
        End With

        ' ********************************************************************************
        ' Se não existe link, reservatório, nó de passagem ou demanda selecionado -> aborta
        ' ********************************************************************************
        If AcqTotDados = 0 Then
            ' Leaving here happens before the ReDim, so AcqVarDados and AcqTotDados from an
            ' earlier run stay as they were, apart from AcqTotDados now being 0.
            MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' ********************************************************************************
        '  Redefine o tamanho da variável global que irá controlar os elementos e dados a 
        '             serem importados no banco de trabalho
        ' ********************************************************************************
        ReDim AcqVarDados(AcqTotDados)

        ' ********************************************************************************
        '       Montagem das variáveis globais de controle de elementos / pontos
        ' ********************************************************************************
        P = 0
        With lstDef
            For X = 0 To .Items.Count - 1
                If .GetSelected(X) = True = True Then
                    ' P is raised before use, so entries fill from index 1 to AcqTotDados and
                    ' index 0 stays empty. For example, 3 selected names go into slots 1, 2 and 3
                    ' of an array sized 0..3.
                    P = P + 1
                    ' The name is stored exactly as the list shows it, and the number is then
                    ' looked up from that name.
                    AcqVarDados(P).AcqNomeElemento = .Items(X).ToString()
                    ' Links take their number from a separate lookup that has no RotCtl argument.
                    ' All other kinds pass RotCtl so the lookup knows which element type the name
                    ' belongs to.
                    If RotCtl <> rot.Link Then       ' 20020425 Necessário pois ainda não possuo Modelo Relacional 
                        '                            de comandos de links BIG_VALVE
                        AcqVarDados(P).AcqNumElemento = AcqNomeToNumPonto(AcqVarDados(P).AcqNomeElemento, RotCtl)
                    Else
                        ' Only the link branch reaches this lookup, because RotCtl equals rot.Link
                        ' only when the link button was pressed.
                        AcqVarDados(P).AcqNumElemento = AcqNomeToNumLink(AcqVarDados(P).AcqNomeElemento)
                    End If
                End If
            Next X
        End With

        ' ********************************************************************************
        ' Variável global que controla essa rotina para que o formulário de editar dados não
        ' seja reaberto toda vez que o usuário mudar com rato ou com setinhas para frente ou
        ' para traz 20030123
        ' ********************************************************************************
        AcqEstaComparando = False

        ' ********************************************************************************
        '             Chama o formulário de edição dos dados 
        ' ********************************************************************************
        Dim qfrmDados As New frmDados
        ' ShowDialog blocks until the editor closes. No arguments are passed; the globals set
        ' above are the only state prepared here for it.
        qfrmDados.ShowDialog()

    End Sub

    ''' <summary>
    ''' Fills the four lists from the working database, restores saved selections, and selects
    ''' everything in any list with no saved marks.
    ''' </summary>
    Private Sub frmDefDados_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load

        ' *********************************************************
        '        Declaração das variaveis internas
        ' *********************************************************

        Dim X, P As Integer
        ' Indices 1 to 5 match the table numbers P below, and index 0 is unused. An entry becomes
        ' True when at least one row of that table has Marcado = 1.
        Dim Marcado(5) As Boolean ' Controla 20021030

        ' *********************************************************
        '           Montagem dos textos no idioma desejado
        ' *********************************************************
        AcqMontaIdioma()

        ' ********************************************************************************
        '             Se a chamada dessa rotina for para elementos de demandas será 
        '     necessário definir qual é o indicado. Para isso necessário importar a tabela 
        '    auxiliar do banco de trabalho, pois necessário imprimir tanto os elementos e 
        '            famílias como o controle se já fez a marcação inicial
        ' ********************************************************************************

        Dim ConBcoTrab As OleDbConnection = Nothing ' Representam a conexão e o comando usados para
        Dim BcoTrabCmd As OleDbCommand = Nothing   '    o banco de trabalho e testar lo 
        Dim BcoTrabDR As OleDbDataReader = Nothing ' Local onde os dados do banco de trabalho serão 
        '                                                            armazenados

        Dim lstDef As ListBox = Nothing   ' Promover ajuste turbo 23-04-02

        ' Any failure while opening, reading or selecting ends in the Catch, which reports the
        ' error and closes the form.
        Try    ' 20030414

            ' AcqDirInst is joined directly to the file name, so it must end with a path
            ' separator.
            ConBcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" _
            & AcqDirInst & "AcqBcoTrab.mdb" & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD") ' 20030414 Ajuste senha
            '                                 no banco de trabalho

            ConBcoTrab.Open()

            ' P indexes AcqNomeTabela and Marcado and drives the Select Case below. Adding a table
            ' means extending all three together.
            For P = 1 To 5 ' Modificar esse 5 para incorporar novos elementos (novos pontos) 

                X = 0
                BcoTrabCmd = New OleDbCommand("SELECT Nome, Marcado FROM " & AcqNomeTabela(P) _
                    & "_FEA", ConBcoTrab)

                ' Each reader must be closed before the next command runs. While a reader is open,
                ' its connection is busy serving it.
                BcoTrabDR = BcoTrabCmd.ExecuteReader()

                Do While BcoTrabDR.Read()


                    ' The list is chosen per row, even though it depends only on P.
                    Select Case P

                        Case 1 : lstDef = lstDefPas ' Incluir primeiro os elementos que possui
                        Case 2 : lstDef = lstDefRes ' maior quantidade de elementos
                        ' Tables 3 and 4 both fill the demands list. A name present in both tables
                        ' therefore appears twice.
                        Case 3, 4 : lstDef = lstDefDem ' Tem que demonstrar duas tabelas em 
                        Case 5 : lstDef = lstDefLnk
                            '            uma única lista ou seja as demandas e prioridade
                            '                 de demanda e vice -versa

                    End Select

                    ' Items.Add returns the new item's index. The lists are not yet sorted, so
                    ' this index is the one SetSelected must use. Sorting is turned on only after
                    ' loading for this reason.
                    X = lstDef.Items.Add(BcoTrabDR.GetString(BcoTrabDR.GetOrdinal("Nome")))
                    ' In a single-line If, both statements after Then run only when Marcado is 1.
                    ' A Null Marcado, or a Null Nome on the line above, raises an exception and
                    ' lands in the Catch.
                    If CInt(BcoTrabDR.GetValue(BcoTrabDR.GetOrdinal("Marcado"))) = 1 _
                    Then lstDef.SetSelected(X, True) : Marcado(P) = True

                    X = X + 1

                Loop

                ' Closing the reader frees the connection for the next table's command.
                BcoTrabDR.Close()
                BcoTrabDR = Nothing

            Next P

            BcoTrabCmd.Dispose()
            ' The connection is needed only while loading, since the lists hold plain names after
            ' this.
            ConBcoTrab.Close()

            ' ********************************************************************************
            '                 Colocando todas as listas em ordem alfabética
            ' ********************************************************************************
            lstDefDem.Sorted = True
            ' Turning Sorted on re-sorts the items already loaded. Later index-based selection
            ' must therefore come after this point.
            lstDefLnk.Sorted = True
            lstDefPas.Sorted = True
            lstDefRes.Sorted = True

            ' ********************************************************************************
            '  Se ainda não existe informações relativas à tabela de elementos para demandas
            '           seleciona todos os reservatórios e mostra a tabela de reservatórios 
            ' ********************************************************************************
            If Marcado(2) = False Then
                ' A reservoir table with no marked row starts with every reservoir selected. An
                ' empty list skips the loop, because Count - 1 is -1.
                TabDados.SelectTab(0)
                With lstDefRes
                    For X = .Items.Count - 1 To 0 Step -1
                        .SetSelected(X, True)
                    Next X
                End With
            End If

            ' ********************************************************************************
            '  Se ainda não existe informações relativas à tabela de elementos para demandas
            '           seleciona todos as demandas e mostra a tabela de demandas
            ' ********************************************************************************
            If Marcado(3) = False And Marcado(4) = False Then
                ' Demands are selected in full only when neither of the two demand tables has a
                ' marked row.
                TabDados.SelectTab(1)
                With lstDefDem
                    For X = .Items.Count - 1 To 0 Step -1
                        .SetSelected(X, True)
                    Next X
                End With
            End If


            ' ********************************************************************************
            '  Se ainda não existe informações relativas à tabela de elementos para passagem
            '           seleciona todos os nós de passagem e mostra a tabela de nós de
            '                             passagem
            ' ********************************************************************************
            If Marcado(1) = False Then
                ' Passage nodes with no saved marks are all selected.
                TabDados.SelectTab(2)
                With lstDefPas
                    For X = .Items.Count - 1 To 0 Step -1
                        .SetSelected(X, True)
                    Next X
                End With
            End If

            ' ********************************************************************************
            '  Se ainda não existe informações relativas à tabela de elementos para links
            '             seleciona todos os links e mostra a tabela de links
            ' ********************************************************************************
            If Marcado(5) = False Then
                ' Links with no saved marks are all selected.
                TabDados.SelectTab(3)
                With lstDefLnk
                    For X = .Items.Count - 1 To 0 Step -1
                        .SetSelected(X, True)
                    Next X
                End With
            End If


            ' ********************************************************************************
            '             Atribuição inicial de qual a tabela que será mostrado 20123-08-26
            '                         para depois que a pessoa escolher os elementos
            ' ********************************************************************************
            TabDados.SelectTab(0)   ' 20123-08-26

            ' The tab switches above are overridden by the SelectTab(0) just before, so the form
            ' always opens on reservoirs. The first radio button in each group is checked so that
            ' the loops in BotDados_Click find a checked one.
            rbotRes0.Checked = True
            rbotDem0.Checked = True
            rbotPas0.Checked = True
            rbotLnk0.Checked = True

        Catch qError As Exception

            If BcoTrabDR IsNot Nothing Then BcoTrabDR.Close()
            If ConBcoTrab IsNot Nothing Then ConBcoTrab.Close()

            ' TxtIdioma was filled at the start of Load, so the error prefix is already in the
            ' chosen language.
            MessageBox.Show(TxtIdioma(0) & " frmDefDados_Load." & Environment.NewLine & qError.Message, "PelsaVex-AcquaNet", _
            MessageBoxButtons.OK, MessageBoxIcon.Stop)
            ' Closing here keeps the form from staying open with partly filled lists.
            Me.Close()

        End Try

    End Sub

    ' ********************************************************************************
    '   Caso o usuário pressione o nome da aba desejada, automaticamente terá o foco
    '                            na lista a ele relacionada
    ' ********************************************************************************'
    Private Sub tabDados_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDados.Click

        ' This runs on a mouse click on a tab header. Changing tabs with the keyboard does not
        ' raise Click, so focus is not moved in that case.
        Select Case tabDados.SelectedTab.Name

            Case TabPage1.Name

                lstDefRes.Focus()

            Case TabPage2.Name

                lstDefDem.Focus()

            Case TabPage3.Name

                lstDefPas.Focus()

            Case TabPage4.Name

                lstDefLnk.Focus()

        End Select

    End Sub

End Class
