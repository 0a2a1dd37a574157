Imports OleDb
Imports PelsaVex.AcquaNetComum

Public Class frmDefDados
    '** Nome: frmDefDados.vb
    '**
    '** Descrição: Tela que define os dados a serem visualizados das tabelas da árvore de dados existentes
    '**
    '** Entrada: ---
    '**
    '** Versão atual: 28/12/03
    '**
    '** Data de criação: 06/03/2003

    '*** Declaração de variáveis
    '* Locais
    Private TxtIdioma() As String       'Matriz com os textos do programa

    ''' <summary>
    ''' Sets the form captions and fills TxtIdioma for the language in AcqQualIdioma. Slot 0 holds
    ''' the error prefix and slot 1 holds the "choose an element" message.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        '*** Define os textos do programa

        '* Dimensiona a variável que armazena os textos do programa
        ReDim TxtIdioma(1)

        '* Armazena os textos
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPortugues
                '* Descrição dos elementos do formulário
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
                rbotDem0.Text = "Coliformes"
                rbotDem1.Text = "Fósforo"
                rbotDem2.Text = "DBO"
                rbotDem3.Text = "OD"
                rbotDem4.Text = "TDS"
                rbotDem5.Text = "Algas"
                rbotDem6.Text = "Nitrogênio"
                rbotDem7.Text = "Amônia"
                rbotDem8.Text = "Nitrito"
                rbotDem9.Text = "Nitrato"
                rbotDem10.Text = "Temperatura"
                rbotDem11.Text = "Tratamento"
                rbotDem12.Text = "Cond. original - vazões naturais"
                rbotLnk0.Text = "Características"
                rbotLnk1.Text = "Coliformes e Fósforo"
                rbotLnk2.Text = "DBO e OD"
                rbotLnk3.Text = "Algas"
                rbotLnk4.Text = "Nitrogênio"
                rbotPas0.Text = "Coliformes"
                rbotPas1.Text = "Fósforo"
                rbotPas2.Text = "DBO"
                rbotPas3.Text = "OD"
                rbotPas4.Text = "TDS"
                rbotPas5.Text = "Algas"
                rbotPas6.Text = "Nitrogênio"
                rbotPas7.Text = "Amônia"
                rbotPas8.Text = "Nitrito"
                rbotPas9.Text = "Nitrato"
                rbotPas10.Text = "Temperatura"
                rbotPas11.Text = "Tratamento"
                rbotPas12.Text = "Cond. original - vazões naturais"
                rbotRes0.Text = "Condição inicial"
                rbotRes1.Text = "Cond. original - vazões naturais"
                TabPage1.Text = "Reservatórios"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Nós de passagem"
                TabPage4.Text = "Links"

                '* Erros
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para visualizar os dados é necessário escolher algum elemento."
                Me.Text = "Elementos / dados existentes"

            Case AcqIdioma.AcqIngles
                '* Descrição dos elementos do formulário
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
                TabPage1.Text = "Reservoirs"
                TabPage2.Text = "Demands"
                TabPage3.Text = "Passages"
                TabPage4.Text = "Links"

                '* Erros
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "To visualize data it's necessary to choose one element."
                Me.Text = "Existing elements / data"

            Case AcqIdioma.AcqEspanhol
                '* Descrição dos elementos do formulário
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
                TabPage1.Text = "Almacenamientos"
                TabPage2.Text = "Demandas"
                TabPage3.Text = "Pasajes"
                TabPage4.Text = "Vínculos"

                '* Erros
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Para visualizar los datos es necesario escoger algún elemento."
                Me.Text = "Elementos / datos existentes"
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A single handler serves all four Data buttons, and the branch is chosen by the name of the
    ''' sender. The TipoIndice codes (1 passage, 2 reservoir, 3 demand, 5 link) are the same
    ''' TipoElemento codes used by the loading loop in frmDefDados_Load.
    ''' </summary>
    Private Sub BotDados_Click(sender As Object, e As EventArgs) Handles botDadosRes.Click, botDadosPas.Click, botDadosLnk.Click, botDadosDem.Click
        '*** Monta a variável com o dado selecionado
        Dim Indice As Integer
        Dim ContaElementos As Integer   'Contador dos elementos selecionados
        Dim TipoIndice As Integer       '1=Pas, 2=Res, 3=Dem, 5=Lnk, ...
        Dim QualLista As ListBox        'Lista que será utilizada
        ' Thirteen slots cover the largest groups, demands and passage nodes (0 to 12). Reservoirs
        ' use slots 0 to 1 and links use slots 0 to 4.
        Dim RadioBotao(12) As RadioButton       'Máximo de 13 rádio botões

        '** Altera idioma
        AcqMontaIdioma()

        '* Monta as variáveis com os tamanhos corretos
        QualLista = Nothing

        '* Descobre qual botão foi apertado e qual foi marcado
        Select Case CType(sender, Button).Name
            Case botDadosRes.Name
                QualLista = lstDefRes
                RadioBotao(0) = rbotRes0
                RadioBotao(1) = rbotRes1
                '* Verifica se um rádio botão respondido
                For Indice = 0 To 1
                    ' Indice keeps the position of the first checked button. The Case values below
                    ' must stay in the same order as the RadioBotao slots.
                    If RadioBotao(Indice).Checked Then Exit For
                Next
                '* Define o valor de AcqDados
                Select Case Indice
                    Case 0
                        AcqDados = AcqDad.AcqQualReservatorio
                    Case 1
                        AcqDados = AcqDad.AcqCondInicialResCondOriginal
                End Select
                '* Indica o tipo de indice no caso de Dems, Pas, Res, ...
                TipoIndice = 2
            Case botDadosDem.Name
                QualLista = lstDefDem
                RadioBotao(0) = rbotDem0
                RadioBotao(1) = rbotDem1
                RadioBotao(2) = rbotDem2
                RadioBotao(3) = rbotDem3
                RadioBotao(4) = rbotDem4
                RadioBotao(5) = rbotDem5
                RadioBotao(6) = rbotDem6
                RadioBotao(7) = rbotDem7
                RadioBotao(8) = rbotDem8
                RadioBotao(9) = rbotDem9
                RadioBotao(10) = rbotDem10
                RadioBotao(11) = rbotDem11
                RadioBotao(12) = rbotDem12
                '* Verifica se um rádio botão respondido
                For Indice = 0 To 12
                    If RadioBotao(Indice).Checked Then Exit For
                Next
                '* Define o valor de AcqDados
                Select Case Indice
                    Case 0
                        AcqDados = AcqDad.AcqColiformeDem
                    Case 1
                        AcqDados = AcqDad.AcqFosforoDem
                    Case 2
                        AcqDados = AcqDad.AcqDBODem
                    Case 3
                        AcqDados = AcqDad.AcqODDem
                    Case 4
                        AcqDados = AcqDad.AcqTDSDem
                    Case 5
                        AcqDados = AcqDad.AcqAlgasDem
                    Case 6
                        AcqDados = AcqDad.AcqNitrogenioDem
                    Case 7
                        AcqDados = AcqDad.AcqAmoniaDem
                    Case 8
                        AcqDados = AcqDad.AcqNitritoDem
                    Case 9
                        AcqDados = AcqDad.AcqNitratoDem
                    Case 10
                        AcqDados = AcqDad.AcqTemperaturaDem
                    Case 11
                        AcqDados = AcqDad.AcqTratamentoDem
                    Case 12
                        AcqDados = AcqDad.AcqCondInicialDemCondOriginal
                End Select
                '* Indica o tipo de indice no caso de Dems, Pas, Res, ...
                TipoIndice = 3
            Case botDadosPas.Name
                QualLista = lstDefPas
                RadioBotao(0) = rbotPas0
                RadioBotao(1) = rbotPas1
                RadioBotao(2) = rbotPas2
                RadioBotao(3) = rbotPas3
                RadioBotao(4) = rbotPas4
                RadioBotao(5) = rbotPas5
                RadioBotao(6) = rbotPas6
                RadioBotao(7) = rbotPas7
                RadioBotao(8) = rbotPas8
                RadioBotao(9) = rbotPas9
                RadioBotao(10) = rbotPas10
                RadioBotao(11) = rbotPas11
                RadioBotao(12) = rbotPas12
                '* Verifica se um rádio botão respondido
                For Indice = 0 To 12
                    If RadioBotao(Indice).Checked Then Exit For
                Next
                '* Define o valor de AcqDados
                Select Case Indice
                    Case 0
                        AcqDados = AcqDad.AcqColiformePas
                    Case 1
                        AcqDados = AcqDad.AcqFosforoPas
                    Case 2
                        AcqDados = AcqDad.AcqDBOPas
                    Case 3
                        AcqDados = AcqDad.AcqODPas
                    Case 4
                        AcqDados = AcqDad.AcqTDSPas
                    Case 5
                        AcqDados = AcqDad.AcqAlgasPas
                    Case 6
                        AcqDados = AcqDad.AcqNitrogenioPas
                    Case 7
                        AcqDados = AcqDad.AcqAmoniaPas
                    Case 8
                        AcqDados = AcqDad.AcqNitritoPas
                    Case 9
                        AcqDados = AcqDad.AcqNitratoPas
                    Case 10
                        AcqDados = AcqDad.AcqTemperaturaPas
                    Case 11
                        AcqDados = AcqDad.AcqTratamentoPas
                    Case 12
                        AcqDados = AcqDad.AcqCondInicialPasCondOriginal
                End Select
                '* Indica o tipo de indice no caso de Dems, Pas, Res, ...
                TipoIndice = 1
            Case botDadosLnk.Name
                QualLista = lstDefLnk
                RadioBotao(0) = rbotLnk0
                RadioBotao(1) = rbotLnk1
                RadioBotao(2) = rbotLnk2
                RadioBotao(3) = rbotLnk3
                RadioBotao(4) = rbotLnk4
                '* Verifica se um rádio botão respondido
                For Indice = 0 To 4
                    If RadioBotao(Indice).Checked Then Exit For
                Next
                '* Define o valor de AcqDados
                Select Case Indice
                    Case 0
                        AcqDados = AcqDad.AcqCaractLnk
                    Case 1
                        AcqDados = AcqDad.AcqColiformeFosforoLnk
                    Case 2
                        AcqDados = AcqDad.AcqDBOODLnk
                    Case 3
                        AcqDados = AcqDad.AcqAlgasLnk
                    Case 4
                        AcqDados = AcqDad.AcqNitrogenioLnk
                End Select
                '* Indica o tipo de indice no caso de Dems, Pas, Res, ...
                TipoIndice = 5
            Case Else
        End Select

        '*** Cria a matriz com o número de elementos necessários
        '** Conta o número de elementos selecionados
        AcqTotDados = 0
        ' QualLista is set by every handled button branch above, and only Case Else leaves it as
        ' Nothing.
        With QualLista
            For Indice = 0 To .Items.Count - 1
                If .GetSelected(Indice) Then AcqTotDados += 1           'Se o elemento estiver selecionado então incrementa contador
            Next
        End With

        '* Verifica se é possível continuar: mensagens de erro
        If AcqTotDados = 0 Then
            MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '** Dimensiona a matriz que conterá os dados selecionados
        ReDim AcqVarDados(0 To AcqTotDados)         'Vai de 1 até NumElementos

        '** Monta o valor que conterá os elementos selecionados
        ContaElementos = 0
        ' This second pass must visit items in the same order as the counting pass, so that
        ' ContaElementos never exceeds AcqTotDados.
        For Indice = 0 To QualLista.Items.Count - 1
            If QualLista.GetSelected(Indice) Then        'Se o elemento estiver selecionado então ...
                ContaElementos += 1                 'Incrementa o contador de elementos selecionados
                With AcqVarDados(ContaElementos)
                    .AcqNomeElemento = QualLista.Items(Indice).ToString          'armazena nome do elemento
                    ' A TipoIndice of 5 marks links, which are looked up by link number. All other
                    ' kinds are points, looked up by name together with their TipoIndice.
                    If TipoIndice <> 5 Then
                        ' The number is stored before the type because the type is derived from
                        ' the number just found.
                        .AcqNumElemento = AcqNomeToNumPonto(.AcqNomeElemento, TipoIndice)           'armazena numero do ponto
                        .AcqTipoElemento = AcqNumPontoToTipo(.AcqNumElemento)           'armazena tipo do elemento
                    Else
                        .AcqNumElemento = AcqNomeToNumLink(.AcqNomeElemento)            'armazena numero do link
                    End If
                End With
            End If
        Next

        '* Verifica que não está comparando projetos
        AcqEstaComparando = False

        '*** Visualiza os dados selecionados
        Dim FrmVisDados As New frmDados
        ' AcqDados, AcqTotDados, AcqVarDados and AcqEstaComparando are all set above before the
        ' viewer is shown modally.
        FrmVisDados.ShowDialog()
    End Sub

    Private Sub frmDefDados_Load(sender As Object, e As EventArgs) Handles Me.Load
        '** Altera idioma
        AcqMontaIdioma()

        '*** Inicializa a tela com os elementos existentes no banco de dados
        Dim Indice As Integer
        Dim TipoElemento As Integer         '1=Pas, 2=Res, ...
        Dim ListaAtual As ListBox
        Dim CmdConsulta As OleDbCommand = Nothing       'Comando para a consulta no BD
        Dim ConexaoBD As OleDbConnection = Nothing
        Dim LeitorConsultas As OleDbDataReader = Nothing  'Variável de leitura das consultas ao BD

        '* Inicializa as variáveis
        ListaAtual = Nothing

        '* Tenta se conectar ao banco de dados
        Try
            '* Configura a conexão com o banco de dados MS Access
            ConexaoBD = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")

            '* Conecta ao banco
            ConexaoBD.Open()

            '* Verifica as listas
            For TipoElemento = 1 To 5          '1=Pas, 2=Res, 3=Dem, 5=Lnk, ...
                If CmdConsulta IsNot Nothing Then CmdConsulta.Dispose()
                CmdConsulta = New OleDbCommand("SELECT Nome, Marcado FROM " & AcqNomeTabela(TipoElemento) & "_FEA", ConexaoBD)

                '* Executa o comando para leitura
                LeitorConsultas = CmdConsulta.ExecuteReader()  'Variável de leitura das consultas ao BD

                '* Lê os registros
                While (LeitorConsultas.Read())
                    '* Define a lista dependendo do tipo de elemento
                    Select Case TipoElemento
                        Case 1
                            '* Nós de passagem
                            ListaAtual = lstDefPas
                        Case 2
                            '* Reservatórios
                            ListaAtual = lstDefRes
                        ' Rows of type 4 are added to the demand list along with the demands.
                        Case 3, 4
                            '* Demandas e Níveis Tróficos
                            ListaAtual = lstDefDem
                        Case 5
                            '* Links
                            ListaAtual = lstDefLnk
                    End Select

                    '* Adiciona a nova linha no objeto listbox definido
                    Indice = ListaAtual.Items.Add(LeitorConsultas.GetString(LeitorConsultas.GetOrdinal("Nome")))         'Adiciona na lista
                    '* Se estiver marcado então faz o item inicializar selecionado
                    If CInt(LeitorConsultas.GetValue(LeitorConsultas.GetOrdinal("Marcado"))) = 1 Then ListaAtual.SetSelected(Indice, True)
                End While

                '* Fecha conjunto de objetos
                LeitorConsultas.Close()
                LeitorConsultas = Nothing
            Next

            '* Coloca todas as listas em ordem alfabética
            lstDefDem.Sorted = True
            lstDefLnk.Sorted = True
            lstDefPas.Sorted = True
            lstDefRes.Sorted = True

            '* Fecha o objeto
            CmdConsulta.Dispose()

            '* Fecha a conexão com o banco de dados
            ConexaoBD.Close()

            '* Inicializa os botões dos rádio botões
            rbotRes0.Checked = True
            ' The first option of each group starts checked, so every group begins with a data
            ' choice.
            rbotDem0.Checked = True
            rbotPas0.Checked = True
            rbotLnk0.Checked = True
        Catch Ex As Exception
            ' The text comes from TxtIdioma(0), which is why AcqMontaIdioma runs at the top of
            ' Load, before anything can fail.
            MessageBox.Show(TxtIdioma(0) & " frmDefDados_Load." & Environment.NewLine & Ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' If loading fails, the dialog closes instead of showing partly filled lists.
            Me.Close()
        Finally
            If LeitorConsultas IsNot Nothing Then LeitorConsultas.Close()
            If CmdConsulta IsNot Nothing Then CmdConsulta.Dispose()
            If ConexaoBD IsNot Nothing Then ConexaoBD.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The focus goes to the list of the tab just selected, matched by page name.
    ''' </summary>
    Private Sub tabDados_Click(sender As Object, e As EventArgs) Handles tabDados.Click
        '*** Altera o foco do formulário dependendo da tab
        Select Case tabDados.SelectedTab.Name
            Case TabPage1.Name
                '* Reservatórios
                lstDefRes.Focus()
            Case TabPage2.Name
                '* Demandas
                lstDefDem.Focus()
            Case TabPage3.Name
                '* Nós de passagem
                lstDefPas.Focus()
            Case TabPage4.Name
                '* Links
                lstDefLnk.Focus()
        End Select
    End Sub

End Class
