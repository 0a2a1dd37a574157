' Tests the shared AcquaNet forms and modules against Access databases copied from the empty
' network. Each test builds its databases in a temporary folder owned by the test-class instance,
' sets the module globals that the forms and routines read, and drives a form or calls a routine.
' It then checks grid cells or queries the database. The constructor resets the globals before
' every test and Dispose deletes the folder. Rede prepends the Gerais statement, and Responde
' answers the dialogs a click opens.
Imports System.IO
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>The shared forms of 014 on networks made from the empty network AcqBcoVazio.mdb.</summary>
Public Class ComumTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own folder. The trailing
    ''' separator lets file names be joined with plain &amp;.
    ''' </summary>
    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "AcqComum" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Runs first on every network. It sets a one-step period starting 2000-01-01, matching the
    ''' AcqTkG set in the constructor.
    ''' </summary>
    Private Const Gerais As String = "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, DataHoraIni = '2000-01-01'"

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        ' Code that opens AcqBcoTrab.mdb from AcqDirInst finds the copy Rede made here, as the
        ' TkGeraisResul test shows.
        AcqDirInst = Pasta
        ' Module globals outlive a test: the ResumSC comparison test turns these two flags on, so
        ' they are switched off again for the next test.
        AcqEstaComparando = False
        AcqResulSist = False
        AcqModelo = AcqMod.AcqModAloca
        AcqQualIdioma = AcqIdioma.AcqPrt
        ' A fresh object every time, because the Dur test changes AcqIntervalo and AcqDuracao on
        ' it.
        AcqTkG = New AcqTkGerais With {.AcqIntervalo = 0, .AcqDuracao = 1, .AcqNumEH = 1, .AcqTipoSimul = 0,
                                       .AcqDataHoraIni = New Date(2000, 1, 1), .AcqCte_ResVmeta = True}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive, since the folder holds every database the test made.
        Directory.Delete(Pasta, True)
    End Sub

    Private Function Rede(nome As String, ParamArray sql() As String) As String
        ' Gerais runs before the test's own statements, so those can still change Tk_Gerais
        ' afterwards.
        Return NovaRede(Pasta & nome, {Gerais}.Concat(sql).ToArray())
    End Function

    <Fact>
    Public Sub Dados_LeOsVolumesDoReservatorioEGravaAEdicaoAoFechar()
        ' Reservoir R1 at point 5 holds VolMax 100, VolMin 10 and VolIni 50. The grid's first
        ' three columns are expected in that order.
        Dim trab = Rede("AcqBcoTrab.mdb", "INSERT INTO AcqPto01 (NumPto) VALUES (5)",
                        "INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni) VALUES (1, 'R1', 5, 2, 100, 10, 50)")
        AcqDados = AcqDad.AcqResVolCarac
        AcqTotDados = 1
        ' Slot 0 stays unused: the element lists are read from index 1 up to the total.
        ReDim AcqVarDados(1)
        AcqVarDados(1).AcqNumElemento = 5
        AcqVarDados(1).AcqNomeElemento = "R1"

        Using f As New frmDados()
            f.Show()
            ' Pending window messages are processed before the cells are read.
            Application.DoEvents()
            With f.sprDados.Sheets(0)
                Assert.Equal({100.0, 10.0, 50.0}, {CDbl(.Cells(0, 0).Value), CDbl(.Cells(0, 1).Value), CDbl(.Cells(0, 2).Value)})
            End With
            ' The user types 120 over VolMax in the grid the sheet is shown in.
            Controles(f.sprDados).OfType(Of DataGridView)().First()(0, 0).Value = "120"
            f.botOk.PerformClick()
            ' Any message box shown while closing would be recorded, so an empty list means the
            ' close went through silently.
            Dim mensagens = Responde(Sub() f.Close())
            Assert.Empty(mensagens)
        End Using

        ' Read after the form is disposed: the edited 120 must have reached Tk_Res_FEA.
        Assert.Equal(120.0, CDbl(Consulta(trab, "SELECT VolMax FROM Tk_Res_FEA WHERE NumPonto = 5")(0)(0)))
    End Sub

    <Fact>
    Public Sub Merge_JuntaDuasRedesERenumeraOPontoQueColide()
        ' Both networks use point 1. A also has point 2, so B's PB1 is expected to move to point
        ' 3.
        Dim a = Rede("A.mdb", "INSERT INTO AcqPto01 (NumPto) VALUES (1)", "INSERT INTO AcqPto01 (NumPto) VALUES (2)",
                     "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'PA1', 1, 1)",
                     "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'PA2', 2, 1)")
        Dim b = Rede("B.mdb", "INSERT INTO AcqPto01 (NumPto) VALUES (1)",
                     "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'PB1', 1, 1)")

        Using f As New frmMerge()
            f.Show()
            f.txtRedeA.Text = a
            f.txtRedeB.Text = b
            f.txtRedeC.Text = Pasta & "C.mdb"
            ' No file names are queued, so a file dialog would make Responde fail, and any message
            ' box would make the list non-empty.
            Assert.Empty(Responde(Sub() f.btnExecuta.PerformClick()))
            Assert.Equal("Redes combinadas com sucesso!", f.lblProgress.Text)
        End Using

        Dim pontos = Consulta(Pasta & "C.mdb", "SELECT NumPonto, Nome FROM Tk_Pas_FEA ORDER BY NumPonto")
        Assert.Equal({"1 PA1", "2 PA2", "3 PB1"}, pontos.Select(Function(r) CInt(r(0)) & " " & CStr(r(1))).ToArray())
        ' Points 1 and 2 from A plus B's renumbered point.
        Assert.Equal(3, Consulta(Pasta & "C.mdb", "SELECT NumPto FROM AcqPto01").Count)
    End Sub

    <Fact>
    Public Sub Merge_DeArquivoQueNaoEhRedeMostraOErroENaoJunta()
        Dim a = Rede("A.mdb", "INSERT INTO AcqPto01 (NumPto) VALUES (1)")
        Dim b = Pasta & "B.mdb"
        ' Plain text with an .mdb name, which cannot be opened as a database.
        File.WriteAllText(b, "isto não é uma rede")

        Using f As New frmMerge()
            f.Show()
            f.txtRedeA.Text = a
            f.txtRedeB.Text = b
            f.txtRedeC.Text = Pasta & "C.mdb"
            Dim mensagens = Responde(Sub() f.btnExecuta.PerformClick())
            ' Exactly one error is shown, and the same text ends up in the progress label.
            Assert.Single(mensagens)
            Assert.Equal(mensagens(0), f.lblProgress.Text)
            Assert.Equal(0, f.progressBar.Value)
        End Using

        ' Neither input is changed, and A still has its single point.
        Assert.Equal("isto não é uma rede", File.ReadAllText(b))
        Assert.Single(Consulta(a, "SELECT NumPto FROM AcqPto01"))
    End Sub

    <Fact>
    Public Sub Lote_ExportaOsVolumesDosCenariosSeparadosPorPontoEVirgula()
        ' The index i shifts the volumes: Base gets 10 and 20, Seca gets 11 and 21, so each column
        ' can be told apart.
        Dim cenarios = {"Base", "Seca"}.Select(Function(nome, i) Rede(nome & ".mdb",
                            "INSERT INTO AcqPto01 (NumPto) VALUES (1)",
                            "INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni) VALUES (1, 'R1', 1, 2, 100, 0, 50)",
                            "INSERT INTO AcqResulResSC (NumPto, Data, VolFim) VALUES (1, '2000-01-01', " & (10 + i) & ")",
                            "INSERT INTO AcqResulResSC (NumPto, Data, VolFim) VALUES (1, '2000-02-01', " & (20 + i) & ")")).ToArray()
        Dim saida = Pasta & "volumes.txt"

        Using f As New frmLote()
            f.Show()
            ' One name box receives both paths, quoted and space-separated, like a multiple
            ' selection in one folder.
            Assert.Empty(Responde(Sub() f.btnCarrega.PerformClick(), {String.Join(" ", cenarios.Select(Function(c) """" & c & """"))}))
            f.lstRes.SelectedIndex = 0
            ' The save dialog gets saida, and the confirmation is the only message box.
            Assert.Equal({"Resultados gravados."}, Responde(Sub() f.btnResulResVolFim.PerformClick(), {saida}))
        End Using

        Dim linhas = File.ReadAllLines(saida, Text.Encoding.Default)
        Assert.Equal("[R1, 1]", linhas(1))
        ' The scenario headers are the network paths without the .mdb extension.
        Assert.Equal("Data;" & Pasta & "Base;" & Pasta & "Seca", linhas(2))
        Assert.Equal({"10", "11"}, linhas(3).Split(";"c).Skip(1).ToArray())
        Assert.Equal({"20", "21"}, linhas(4).Split(";"c).Skip(1).ToArray())
    End Sub

    <Fact>
    Public Sub ResulSC_PreencheAPlanilhaEOGraficoComOsResultados()
        ' Twelve monthly volumes for point 1: 10, 20, … 120.
        Rede("AcqBcoTrab.mdb", Enumerable.Range(1, 12).Select(Function(m) String.Format(
             "INSERT INTO AcqResulResSC (NumPto, Data, VolFim) VALUES (1, '2000-{0:00}-01', {1})", m, m * 10)).ToArray())
        AcqTotResulSC = 1
        ReDim AcqVarResul(1)
        With AcqVarResul(1)
            .AcqNomeTab = "AcqResulResSC" : .AcqNomeResul = "VolFim" : .AcqTipoResul = "NumPto"
            .AcqNumElemento = 1 : .AcqLegenda = "R1" : .AcqOrdemResul = 1
        End With

        Using f As New frmResulSC()
            f.Show()
            Dim planilha = f.sprResul.Sheets(0)
            ' One row per month, so January holds 10 and December holds 120.
            Assert.Equal(12, planilha.RowCount)
            Assert.Equal(10.0, CDbl(planilha.Cells(0, 0).Value))
            Assert.Equal(120.0, CDbl(planilha.Cells(11, 0).Value))
            f.botGraf.PerformClick()
            ' The chart series carries the same twelve values as the sheet.
            Assert.Equal(Enumerable.Range(1, 12).Select(Function(m) m * 10.0), f.tchResul.Series(0).YValues)
        End Using
    End Sub

    <Fact>
    Public Sub Dur_HorarioPoeCadaValorNaLinhaDoSeuDia()
        Rede("AcqBcoTrab.mdb", "INSERT INTO AcqPto01 (NumPto) VALUES (1)",
             "INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (1, '2000-02-01 05:00:00', 7)")
        ' Hourly, from 1 Jan to 1 Feb 2000: one row a day, one column an hour.
        AcqTkG.AcqIntervalo = 2
        ' 32 days × 24 hours = 768 steps, from 1 Jan through the last hour of 1 Feb.
        AcqTkG.AcqDuracao = 32 * 24
        AcqPtoClicado = 1
        Dim planilha As New FarPoint.Win.Spread.SheetView()

        AcqMontaPlanDur(planilha, 0, 0)

        Assert.Equal(32, planilha.RowCount)
        ' 1 Feb is day 32, which is row 31 counting from zero. The 05:00 value falls in column 5.
        Assert.Equal(7.0, CDbl(planilha.Cells(31, 5).Value))
        ' The same hour on 1 Jan has no flow and reads 0.
        Assert.Equal(0.0, CDbl(planilha.Cells(0, 5).Value))
    End Sub

    <Fact>
    Public Sub ResumSC_ComparandoEmSistemaDaUmaLinhaAoReservatorioLigadoDeCadaAlternativa()
        Rede("AcqBcoTrab.mdb")
        ' Alternative A is below its target volume in the first 3 months, B in the first 6.
        ReDim AcqVarAnaComp(2), AcqVarResum(2)
        For i = 1 To 2
            ' Alternative 1 gets 3 months at 50 below the target of 100, and alternative 2 gets 6.
            ' The remaining months sit at 150, above the target.
            Dim meses = 3 * i
            AcqVarAnaComp(i).CnxTrab = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" &
                Rede("Alt" & i & ".mdb", Enumerable.Range(1, 12).Select(Function(m) String.Format(
                     "INSERT INTO AcqResulResSC (NumPto, Data, VolFim, VolMeta) VALUES (1, '2000-{0:00}-01', {1}, 100)", m, If(m <= meses, 50, 150))).ToArray()))
            ' The routine reads each alternative through its already open CnxTrab.
            AcqVarAnaComp(i).CnxTrab.Open()
            With AcqVarResum(i)
                .AcqNumRede = i : .AcqNumElemento = 1 : .AcqOrdemResul = i : .AcqNomeRede = "Alt" & i
            End With
        Next
        AcqTotResumSC = 2
        AcqTotResumSCsist = 2
        AcqEstaComparando = True
        AcqResulSist = True
        Dim planilha As New FarPoint.Win.Spread.SheetView()

        Try
            AcqMontaPlanResumSC(planilha, AcqResumVolResLnkSC)
        Finally
            ' An open connection keeps its file in use, and Dispose deletes the folder.
            AcqVarAnaComp(1).CnxTrab.Close()
            AcqVarAnaComp(2).CnxTrab.Close()
        End Try

        ' Longest run below target and the percent of months below it, one row per alternative.
        Assert.Equal({3.0, 25.0}, {CDbl(planilha.Cells(1, 1).Value), CDbl(planilha.Cells(1, 2).Value)})
        ' For 6 of 12 months: a run of 6 and 50 percent. The 3-month alternative above gives 3 and
        ' 25 percent.
        Assert.Equal({6.0, 50.0}, {CDbl(planilha.Cells(2, 1).Value), CDbl(planilha.Cells(2, 2).Value)})
    End Sub

    <Fact>
    Public Sub TkGeraisResul_LeDoBancoDeTrabalhoSeOModeloTemResultados()
        Rede("AcqBcoTrab.mdb", "UPDATE Tk_Gerais SET TemResulAloca = 1, TemResulQual = 0")

        ' The model set in the constructor is AcqModAloca, whose flag is 1 here. Switching to
        ' AcqModQual reads the flag set to 0.
        Assert.True(AcqLeTabTkGeraisResul(AcqDirInst, "AcqBcoTrab.mdb"))
        AcqModelo = AcqMod.AcqModQual
        Assert.False(AcqLeTabTkGeraisResul(AcqDirInst, "AcqBcoTrab.mdb"))
    End Sub

    <Fact>
    Public Sub BancoDados_GravaNoProjetoELeDeVoltaOsValoresComSeusTipos()
        ' BancoDados works on the project database named by AcqDirPrj and AcqNomePrj.
        AcqDirPrj = Pasta
        AcqNomePrj = "Projeto.mdb"
        Rede(AcqNomePrj)
        Dim banco As New BancoDados()

        banco.Comando("INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax) VALUES (1, 'R1', 7, 2, 12.5)")
        ' Both tables hold one row, so the cross join gives one row carrying DataHoraIni from
        ' Tk_Gerais.
        Dim linha = banco.Consultar("SELECT Nome, NumPonto, VolMax, DataHoraIni FROM Tk_Res_FEA, Tk_Gerais").Rows(0)

        Assert.Equal("R1", linha("Nome"))
        Assert.Equal(7, CInt(linha("NumPonto")))
        Assert.Equal(12.5, CDbl(linha("VolMax")))
        Assert.Equal(New Date(2000, 1, 1), CDate(linha("DataHoraIni")))
    End Sub

    <Fact>
    Public Sub BancoDados_UmComandoQueFalhaNaoImpedeOsSeguintes()
        AcqDirPrj = Pasta
        AcqNomePrj = "Projeto.mdb"
        Rede(AcqNomePrj, "INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'R1', 7, 2)")
        Dim banco As New BancoDados()

        ' UID 1 is taken, so this insert fails.
        Assert.ThrowsAny(Of Exception)(Sub() banco.Comando("INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'R2', 8, 2)"))
        ' The same object still runs commands after the failure.
        banco.Comando("INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'R2', 8, 2)")

        ' R1 and the second R2. The failed insert added nothing.
        Assert.Equal(2, banco.Consultar("SELECT Nome FROM Tk_Res_FEA").Rows.Count)
    End Sub

    <Fact>
    Public Sub ResumSC_ExportaOResumoDasDemandasParaOBancoEscolhido()
        ' The export target is a copy of the AcqBcoDemResum.mdb template.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AcqBcoDemResum.mdb"), Pasta & "AcqBcoDemResum.mdb")
        ' Demand 10 at point 3 every month, with deficit 4 only in the first 3 months.
        Rede("AcqBcoTrab.mdb", Enumerable.Range(1, 12).Select(Function(m) String.Format(
             "INSERT INTO AcqResulDemSC (NumPto, Data, Demanda, Deficit, VazNat, VazAflu, TransfDe) VALUES (3, '2000-{0:00}-01', 10, {1}, 0, 0, 0)", m, If(m <= 3, 4, 0))).ToArray())
        AcqTotResumSC = 1
        ReDim AcqVarResum(1)
        AcqVarResum(1).AcqNumElemento = 3
        AcqVarResum(1).AcqNomeElemento = "D1"
        AcqNomePrj = "Projeto.mdb"
        Dim destino = Pasta & "Resumo.mdb"

        Using f As New frmResumSC(AcqResumTxDefDem)
            f.Show()
            Assert.Equal({"Resumo das demandas exportado com sucesso."}, Responde(Sub() f.botExpResumDem.PerformClick(), {destino}))
            Dim linhas = Consulta(destino, "SELECT * FROM AcqDemResum")
            Assert.Single(linhas)
            Assert.Equal("D1", linhas(0)(0))
            With f.sprResum.Sheets(0)
                ' Columns 1–8 of the sheet's row 1 must match the exported fields after the name,
                ' compared as Single.
                Assert.Equal(Enumerable.Range(1, 8).Select(Function(j) CSng(.Cells(1, j).Value)), linhas(0).Skip(1).Select(Function(v) CSng(v)))
            End With
        End Using
        ' No working copy of the summary database is left behind after the export.
        Assert.False(File.Exists(Pasta & "AcqBcoDemResumTrab.mdb"))
    End Sub

End Class
