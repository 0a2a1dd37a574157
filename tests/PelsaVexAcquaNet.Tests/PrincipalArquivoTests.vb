Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ModelService
Imports PelsaVex.AcquaNet.modVariaveisAcquaNet
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' The AcquaNet menus (Arquivo, Ferramentas, Ajuda), the toolbar and the network-editing tools of
''' the main window, clicked on a project of two reservoirs, a passage node, a demand and three
''' links with data for the twelve months of 2001. The network layers can't open here (ADO is
''' COM), so each load of the network shows their messages, which the tests answer and set aside.
''' </summary>
<Collection("Principal")>
Public Class PrincipalArquivoTests
    Implements IDisposable

    ''' <summary>
    ''' The main window comes from the "Principal" collection, so every test in this class shares
    ''' one JanelaPrincipal and its module-level state.
    ''' </summary>
    Private ReadOnly P As JanelaPrincipal
    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "AcqArquivo" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Projetos As String = Pasta & "Projetos" & Path.DirectorySeparatorChar
    ''' <summary>
    ''' The working database sits in Pasta because AcqDirPrj points there. The tests read it to see
    ''' what the window loaded or changed.
    ''' </summary>
    Private ReadOnly Trab As String = Pasta & "AcqBcoTrab.mdb"
    ''' <summary>
    ''' Field initializers run before the constructor body, so this keeps the folders as they were
    ''' before the overwrite below. Dispose restores them from here.
    ''' </summary>
    Private ReadOnly Pastas() As String = {AcqDirInst, AcqDirPrj, AcqDirBcoDemResum}

    Public Sub New(principal As JanelaPrincipal)
        P = principal
        Directory.CreateDirectory(Projetos)
        ' Every .mdb shipped next to the tests is copied over, because the install folder is now
        ' Pasta and the window looks for its databases there.
        For Each arquivo In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.mdb")
            File.Copy(arquivo, Pasta & Path.GetFileName(arquivo))
        Next
        AcqDirInst = Pasta : AcqDirPrj = Pasta : AcqDirBcoDemResum = Pasta : AcqNomePrj = ""
        AcqQualIdioma = AcqIdioma.AcqPrt
        AcqModelo = AcqMod.AcqModAloca
        AcqMudouRede = False
        AcqFlagDesenha = AcqFlag.AcqNaoDesenha
        ' Starting a new project makes the window use the folders just set. Its messages are
        ' ignored here.
        Responde(Sub() Botao("Iniciar projeto novo").PerformClick())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window goes back to a new network in the folders it had.
        AcqMudouRede = False
        ' The folders are restored before the last New, so the shared window ends up on its
        ' original folders. Pasta can then be deleted.
        AcqDirInst = Pastas(0) : AcqDirPrj = Pastas(1) : AcqDirBcoDemResum = Pastas(2)
        Responde(Sub() Botao("Iniciar projeto novo").PerformClick())
        Directory.Delete(Pasta, True)
    End Sub

    ''' <summary>
    ''' R1 and R2 (pontos 1 and 2) -> links 1 and 2 -> passage P3 -> link 3 -> demand D4 of 4 m³/s,
    ''' natural inflows of 3 and 2 m³/s, each month of 2001; the names end in sufixo.
    ''' </summary>
    Private Function Rede(nome As String, Optional sufixo As String = "") As String
        ' R1 and L1 are stored as marked (Marcado = 1) so the unmark test has something to clear.
        ' LastNumPto is 4, the highest point used.
        Dim sql As New List(Of String) From {
            "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, AlgOti = 0, DataHoraIni = '2001-01-01', LastNumPto = 4",
            "INSERT INTO AcqPto01 (NumPto) VALUES (1)", "INSERT INTO AcqPto01 (NumPto) VALUES (2)",
            "INSERT INTO AcqPto01 (NumPto) VALUES (3)", "INSERT INTO AcqPto01 (NumPto) VALUES (4)",
            "INSERT INTO AcqLnk01 (NumLnk) VALUES (1)", "INSERT INTO AcqLnk01 (NumLnk) VALUES (2)", "INSERT INTO AcqLnk01 (NumLnk) VALUES (3)",
            $"INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist, Marcado) VALUES (1, 'R1{sufixo}', 1, 2, 1000, 0, 500, 0, 0, 1)",
            $"INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist, Marcado) VALUES (2, 'R2{sufixo}', 2, 2, 800, 0, 400, 0, 0, 0)",
            $"INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'P3{sufixo}', 3, 1)",
            $"INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'D4{sufixo}', 4, 3)",
            $"INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef, Marcado) VALUES (1, 'L1{sufixo}', 1, 3, 0, 0, 0, 1)",
            $"INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef, Marcado) VALUES (2, 'L2{sufixo}', 2, 3, 0, 0, 0, 0)",
            $"INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef, Marcado) VALUES (3, 'L3{sufixo}', 3, 4, 0, 0, 0, 0)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (4, 1, 1)"}
        For m = 1 To 12
            Dim data = $"'2001-{m:00}-01'"
            sql.Add($"INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (1, {data}, 3)")
            sql.Add($"INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (2, {data}, 2)")
            sql.Add($"INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (3, {data}, 0)")
            sql.Add($"INSERT INTO AcqPasLancSC (NumPto, Data, Valor) VALUES (3, {data}, 0)")
            sql.Add($"INSERT INTO AcqResVmetaSC (NumPto, EstHidr, Data, Valor) VALUES (1, 1, {data}, 0.8)")
            sql.Add($"INSERT INTO AcqResVmetaSC (NumPto, EstHidr, Data, Valor) VALUES (2, 1, {data}, 0.8)")
            sql.Add($"INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (4, 1, {data}, 4)")
        Next
        ' The network is written into the Projetos subfolder, apart from the working database in
        ' Pasta.
        Return NovaRede(Projetos & nome, sql.ToArray())
    End Function

    ''' <summary>The item of the AcquaNet toolbar (or of its drop-downs) with that text, else the button with that tooltip.</summary>
    Private Shared Function Botao(nome As String) As ToolStripItem
        ' The binary If returns the item found by text unless it is Nothing, and otherwise looks
        ' the item up by tooltip. First throws when neither matches.
        Return If(JanelaPrincipal.Itens(tsAcqAcquaNet.Items).FirstOrDefault(Function(i) i.Text = nome), JanelaPrincipal.Itens(tsAcqAcquaNet.Items).First(Function(i) i.ToolTipText = nome))
    End Function

    ''' <summary>The messages left once those of the network layers, which can't open here, are set aside.</summary>
    Private Shared Function SoCamadas(mensagens As List(Of String)) As List(Of String)
        ' Messages from the network layers and the mini-map are dropped, so an empty result means
        ' nothing else went wrong.
        Return mensagens.Where(Function(m) Not (m.Contains("AcqLeDoWorkBco.") OrElse m.Contains("mini-mapa"))).ToList()
    End Function

    Private Function Abre(projeto As String) As List(Of String)
        ' The file dialog that Abrir opens is given the project path.
        Return SoCamadas(Responde(Sub() P.Item("Abrir...").PerformClick(), {projeto}))
    End Function

    Private Shared Function Reservatorios(banco As String) As String()
        ' CDbl makes every VolMax print as a plain number, for example "R1 1000", whatever type
        ' the column returns.
        Return Consulta(banco, "SELECT Nome, VolMax FROM Tk_Res_FEA ORDER BY NumPonto").Select(Function(r) $"{r(0)} {CDbl(r(1))}").ToArray()
    End Function

    <Fact>
    Public Sub Abrir_CopiaORedeEscolhidaNoBancoDeTrabalhoEMostraSeuNome()
        Dim projeto = Rede("Rede.mdb")

        Assert.Empty(Abre(projeto))

        ' Opening copies the project into the working database, so the reservoirs show up in Trab.
        Assert.Equal({"R1 1000", "R2 800"}, Reservatorios(Trab))
        Assert.Equal("Rede AcquaNet: " & projeto, tsmnuAcqArqAtual.Text)
        Assert.True(P.Item("Salvar").Enabled)
        Assert.True(Botao("Salvar projeto").Enabled)
    End Sub

    <Fact>
    Public Sub Novo_PelaBarraVoltaARedeVazia()
        Abre(Rede("Rede.mdb"))

        ' New empties the working database and clears the project name, so Salvar is turned off.
        Assert.Empty(SoCamadas(Responde(Sub() Botao("Iniciar projeto novo").PerformClick())))

        Assert.Empty(Reservatorios(Trab))
        Assert.Equal("Rede AcquaNet:", tsmnuAcqArqAtual.Text)
        Assert.False(P.Item("Salvar").Enabled)
    End Sub

    <Fact>
    Public Sub Salvar_GravaOBancoDeTrabalhoSobreOProjeto()
        Dim projeto = Rede("Rede.mdb")
        Abre(projeto)
        ' The change goes straight into the working database, so only Salvar can carry it back
        ' into the project file.
        Executa(Trab, "UPDATE Tk_Res_FEA SET VolMax = 900 WHERE NumPonto = 1")

        ' Salvar shows exactly one box, the confirmation naming the file.
        Assert.Equal({"Arquivo Rede.mdb gravado com sucesso."}, Responde(Sub() P.Item("Salvar").PerformClick()))

        Assert.Equal({"R1 900", "R2 800"}, Reservatorios(projeto))
        Assert.Equal("Rede AcquaNet: " & projeto, tsmnuAcqArqAtual.Text)
    End Sub

    <Fact>
    Public Sub SalvarComo_GravaNoArquivoEscolhidoQuePassaASerARedeAtual()
        Abre(Rede("Rede.mdb"))
        Dim copia = Projetos & "Copia.mdb"

        ' One box opens after the save. Its text is not checked.
        Assert.Single(Responde(Sub() P.Item("Salvar como...").PerformClick(), {copia}))

        Assert.Equal({"R1 1000", "R2 800"}, Reservatorios(copia))
        Assert.Equal("Rede AcquaNet: " & copia, tsmnuAcqArqAtual.Text)
        ' The name of the current project moves to the copy.
        Assert.Equal("Copia.mdb", AcqNomePrj)
    End Sub

    <Fact>
    Public Sub Unir_JuntaAsDuasRedesEPerguntaSeAbreOResultado()
        Dim a = Rede("A.mdb", "a")
        Dim b = Rede("B.mdb", "b")
        Dim c = Projetos & "AB.mdb"

        ' Responde passes frmMerge to the handler, which fills in the two inputs and the output
        ' and presses Executa. The question about opening the output is a message box, so it is
        ' recorded and closed.
        Dim mensagens = Responde(Sub() P.Item("Unir dois projetos...").PerformClick(),
                                 outro:=Sub(f)
                                            Dim merge = CType(f, frmMerge)
                                            merge.txtRedeA.Text = a
                                            merge.txtRedeB.Text = b
                                            merge.txtRedeC.Text = c
                                            merge.btnExecuta.PerformClick()
                                            merge.btnExecuta.PerformClick()
                                        End Sub)

        Assert.Equal("Abrir o arquivo gerado?", mensagens(0))
        ' The merged file holds both networks' reservoirs, told apart by their "a" and "b"
        ' suffixes.
        Assert.Equal({"R1a 1000", "R2a 800", "R1b 1000", "R2b 800"}, Reservatorios(c))
    End Sub

    <Fact>
    Public Sub RodarEmLote_AbreECalculaCadaCenario()
        Dim cenarios = {Rede("Base.mdb"), Rede("Seca.mdb")}
        ' The dry scenario has no inflow and starts with empty reservoirs.
        Executa(cenarios(1), "UPDATE AcqVazNat SET Valor = 0", "UPDATE Tk_Res_FEA SET VolIni = 0")
        Dim vezes = 0

        ' Both paths go to one file dialog as a single string of quoted names from the same
        ' folder, which Escolhe can type in directly.
        Dim mensagens = Responde(Sub() P.Item("Rodar em lote...").PerformClick(),
                                 {String.Join(" ", cenarios.Select(Function(c) """" & c & """"))},
                                 Sub(f)
                                     ' Responde offers a form again each time it is still open
                                     ' after the handler ends. The first offer loads and runs the
                                     ' batch, and the second closes the form, so exactly 2 calls
                                     ' are expected.
                                     vezes += 1
                                     Dim lote = CType(f, frmLote)
                                     If vezes = 1 Then
                                         lote.btnCarrega.PerformClick()
                                         lote.btnRoda.PerformClick()
                                     Else
                                         lote.Close()
                                     End If
                                 End Sub)

        Assert.Equal(2, vezes)
        Assert.Empty(SoCamadas(mensagens))
        For Each cenario In cenarios
            ' Each scenario file gets TemResulAloca = 1 and twelve monthly rows for demand 4, so
            ' the results are written into the scenario files themselves.
            Assert.Equal(1, CInt(Consulta(cenario, "SELECT TemResulAloca FROM Tk_Gerais")(0)(0)))
            Assert.Equal(12, Consulta(cenario, "SELECT Data FROM AcqResulDemSC WHERE NumPto = 4").Count)
        Next
        ' With no inflow the dry scenario falls short of the demand.
        Assert.True(CDbl(Consulta(cenarios(1), "SELECT SUM(Deficit) FROM AcqResulDemSC")(0)(0)) > CDbl(Consulta(cenarios(0), "SELECT SUM(Deficit) FROM AcqResulDemSC")(0)(0)))
        ' The last scenario run is left as the current network.
        Assert.Equal("Rede AcquaNet: " & cenarios(1), tsmnuAcqArqAtual.Text)
    End Sub

    <Fact>
    Public Sub Simbolos_GravaOTamanhoEOTextoEscolhidos()
        Abre(Rede("Rede.mdb"))

        ' The symbol form is given size 3 and labels on, then confirmed.
        Assert.Empty(Responde(Sub() P.Item("Símbolos da rede do AcquaNet...").PerformClick(),
                              outro:=Sub(f)
                                         Dim simbolos = CType(f, frmSimbolos)
                                         simbolos.NumUpDown.Value = 3
                                         simbolos.rbotCom.Checked = True
                                         simbolos.botOk.PerformClick()
                                     End Sub))

        Dim gerais = Consulta(Trab, "SELECT IconSize, ComLabel FROM Tk_Gerais")(0)
        Assert.Equal(3, CInt(gerais(0)))
        Assert.True(CBool(gerais(1)))
        ' Changing symbols marks the network as changed.
        Assert.True(AcqMudouRede)
    End Sub

    <Fact>
    Public Sub Desmarcar_TiraAMarcaDeTodosOsElementos()
        Abre(Rede("Rede.mdb"))
        AcqMudouRede = True

        Assert.Empty(SoCamadas(Responde(Sub() P.Item("Desmarcar elementos da rede do AcquaNet").PerformClick())))

        For Each tabela In {"Tk_Res_FEA", "Tk_Lnk_FEA"}
            ' R1 and L1 were stored with Marcado = 1; afterwards every row in both tables is 0.
            Assert.All(Consulta(Trab, $"SELECT Marcado FROM {tabela}"), Sub(r) Assert.Equal(0, CInt(r(0))))
        Next
        Assert.True(AcqMudouRede)
    End Sub

    <Fact>
    Public Sub Idioma_MudaOsMenusEAsDicasEFicaEscolhido()
        ' Items are found by their Portuguese text in the other tests, so Portuguese is restored
        ' even if an assert here fails.
        Try
            Responde(Sub() P.Item("English").PerformClick())
            Assert.Equal("File", tsmnuAcqArquivo.Text)
            Assert.Equal("Starts a new project", Botao("Starts a new project").ToolTipText)
            Assert.True(CType(P.Item("English"), ToolStripMenuItem).Checked)
            Assert.Equal(AcqIdioma.AcqEng, AcqQualIdioma)
            ' The language choice is also saved to the program's settings.
            Assert.Equal(AcqIdioma.AcqEng, CType(PelsaVex.AcquaNet.My.MySettings.Default.Idioma, AcqIdioma))

            Responde(Sub() P.Item("Español").PerformClick())
            Assert.Equal("Archivo", tsmnuAcqArquivo.Text)
            Assert.Equal("Herramientas", tsmnuAcqFerramentas.Text)
            Assert.False(CType(P.Item("English"), ToolStripMenuItem).Checked)
        Finally
            Responde(Sub() P.Item("Português").PerformClick())
        End Try
        Assert.Equal("Arquivo", tsmnuAcqArquivo.Text)
        Assert.Equal("Iniciar projeto novo", Botao("Iniciar projeto novo").ToolTipText)
        Assert.Equal(AcqIdioma.AcqPrt, CType(PelsaVex.AcquaNet.My.MySettings.Default.Idioma, AcqIdioma))
    End Sub

    <Fact>
    Public Sub Sobre_MostraAVersao()
        Dim versao = ""

        Assert.Empty(Responde(Sub() P.Item("Sobre...").PerformClick(),
                              outro:=Sub(f)
                                         ' The label is read while the form is open, and the form
                                         ' is closed here because it is modal.
                                         versao = CType(f, frmSobre).lblVersao.Text
                                         f.Close()
                                     End Sub))

        ' The expected text is formatted with the current culture, so its decimal separator
        ' follows the machine.
        Assert.Equal("Versão: " & 1.64F.ToString("0.00"), versao)
    End Sub

    <Fact>
    Public Sub Json_PelaBarraEnviaARedeAoServicoEGravaOsResultados()
        Dim projeto = Rede("Rede.mdb")
        Abre(projeto)
        ' Port 0 lets the system choose a free loopback port. The listener is stopped so the
        ' service can take that port.
        Dim livre As New TcpListener(IPAddress.Loopback, 0)
        livre.Start()
        Dim porta = CType(livre.LocalEndpoint, IPEndPoint).Port
        livre.Stop()

        ' The service stops when the Using block ends, after the form has posted its results.
        Using New ServicoModelo(porta)
            PelsaVex.AcquaNetComum.My.MySettings.Default("EnderecoAcquaNetWS") = $"http://127.0.0.1:{porta}/AcquaNet/Coroado.asmx/Run"
            ' The handler runs the request and then writes the results, both inside the frmJson
            ' that the toolbar opened.
            Assert.Empty(Responde(Sub() Botao("Gerar código JSON").PerformClick(),
                                  outro:=Sub(f)
                                             Dim json = CType(f, frmJson)
                                             json.btnExecuta.PerformClick()
                                             json.btnResultados.PerformClick()
                                         End Sub))
        End Using

        Assert.True(Botao("Resultados").Enabled)
        ' 24 rows means 2 reservoirs times 12 months, read from the project file and not from the
        ' working database.
        Assert.Equal(24, Consulta(projeto, "SELECT Data FROM AcqResulResSC").Count)
        Assert.Equal(12, Consulta(projeto, "SELECT Data FROM AcqResulDemSC WHERE NumPto = 4").Count)
    End Sub

    <Fact>
    Public Sub Tracado_CadaFerramentaParaNaMensagemDaRotinaSemAsCamadasDaRede()
        Abre(Rede("Rede.mdb"))
        ' Fitting the map to the window is clicked outside Responde, so it must not open any
        ' dialog.
        P.Item("Ajustar à Janela").PerformClick()

        Try
            For Each ferramenta In {"Criar Nó de passagem", "Criar Reservatório", "Criar Demanda", "Criar Reservatório do solo", "Criar Link",
                                    "Mover elementos", "Marcar/Desmarcar elementos", "Ajustar link ao rio"}
                Responde(Sub() Botao(ferramenta).PerformClick())
                Assert.Equal(ferramenta, P.Janela.tsslblGeralGIS.Text)
                ' A left click at (100, 100) runs the tool's routine. The network layers are not
                ' open, so each routine fails with a message starting "Erro na rotina".
                Dim mensagens = Responde(Sub() P.Clica(MouseButtons.Left, 100, 100))
                Assert.True(mensagens.Count > 0 AndAlso mensagens(0).StartsWith("Erro na rotina", StringComparison.OrdinalIgnoreCase), ferramenta & ": " & String.Join(" | ", mensagens))

                ' The toolbar's split button takes up again the tool it shows.
                Responde(Sub() Botao("Encerrar traçado e entrada/edição de dados").PerformClick())
                ' Single also checks that the toolbar has exactly one split button, and clicking
                ' it must bring back the tool just ended.
                tsAcqAcquaNet.Items.OfType(Of ToolStripSplitButton)().Single().PerformButtonClick()
                Assert.Equal(ferramenta, P.Janela.tsslblGeralGIS.Text)
            Next

            ' Erasing asks first; closing the question leaves the tool as it was.
            Assert.Single(Responde(Sub() Botao("Apagar elementos").PerformClick()))
        Finally
            ' Drawing is always ended, so the shared window leaves this test with no tool active.
            Responde(Sub() Botao("Encerrar traçado e entrada/edição de dados").PerformClick())
        End Try
        Assert.Equal(AcqFlag.AcqNaoDesenha, AcqFlagDesenha)
        ' With no tool active, the same click opens no box.
        Assert.Empty(Responde(Sub() P.Clica(MouseButtons.Left, 100, 100)))
        Assert.True(P.Janela.Visible)
    End Sub

End Class
