Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ModelService
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' frmJson against the model service stand-in (stubs/ModelService), hosted here on a free loopback
''' port that the setting EnderecoAcquaNetWS points at.
''' </summary>
Public Class JsonTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder. The trailing separator lets file names be joined
    ''' with a plain &amp;.
    ''' </summary>
    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "AcqJson" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Servico As ServicoModelo
    ''' <summary>
    ''' One hydrologic state and a start of 2000-01-01. The first test adds twelve monthly rows from
    ''' that date and expects twelve results per element.
    ''' </summary>
    Private Const Gerais As String = "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, DataHoraIni = '2000-01-01'"

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        ' frmJson is given no path, so these module-level values are what link it to the database
        ' that NovaRede writes at Pasta & AcqNomePrj.
        AcqDirPrj = Pasta
        AcqNomePrj = "AcqBcoTrab.mdb"
        ' Port 0 lets the system choose a free loopback port. The listener is stopped at once so
        ' ServicoModelo can bind that same port.
        Dim livre As New TcpListener(IPAddress.Loopback, 0)
        livre.Start()
        Dim porta = CType(livre.LocalEndpoint, IPEndPoint).Port
        livre.Stop()
        Servico = New ServicoModelo(porta)
        ' The form sends its requests to the address in this setting, so it is pointed at the
        ' local service before any test runs.
        PelsaVex.AcquaNetComum.My.MySettings.Default("EnderecoAcquaNetWS") = $"http://127.0.0.1:{porta}/AcquaNet/Coroado.asmx/Run"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The service is stopped before the folder holding the database is deleted.
        Servico.Dispose()
        Directory.Delete(Pasta, True)
    End Sub

    <Fact>
    Public Sub Json_EnviaARedeEGravaUmResultadoPorElementoEMes()
        ' Produces the twelve quoted date literals '2000-01-01' through '2000-12-01' used in the
        ' SQL below.
        Dim meses = Enumerable.Range(1, 12).Select(Function(m) $"'2000-{m:00}-01'").ToArray()
        ' Point 1 is a reservoir, point 2 a demand and point 3 a passage, joined by link 1 from 1
        ' to 2. The extra AcqResulResSC row for point 9 in 1999 must be gone afterwards, which
        ' shows that old results are replaced rather than appended to.
        NovaRede(Pasta & AcqNomePrj, {Gerais,
            "INSERT INTO AcqPto01 (NumPto) VALUES (1)", "INSERT INTO AcqPto01 (NumPto) VALUES (2)", "INSERT INTO AcqPto01 (NumPto) VALUES (3)",
            "INSERT INTO AcqLnk01 (NumLnk) VALUES (1)",
            "INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni) VALUES (1, 'Açude', 1, 2, 100, 10, 50)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'Cidade', 2, 1)",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (3, 'Foz', 3, 1)",
            "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cost, Coef) VALUES (1, 'L1', 1, 2, 1, 0)",
            "INSERT INTO AcqResulResSC (NumPto, Data, VolFim) VALUES (9, '1999-01-01', 1)"}.Concat(meses.SelectMany(Function(d) {
            $"INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (1, {d}, 3)", $"INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (2, {d}, 0)",
            $"INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (3, {d}, 0)", $"INSERT INTO AcqResVmetaSC (NumPto, EstHidr, Data, Valor) VALUES (1, 1, {d}, 0.8)",
            $"INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (2, 1, {d}, 5)", $"INSERT INTO AcqPasLancSC (NumPto, Data, Valor) VALUES (3, {d}, 1)"})).ToArray())

        Using f As New frmJson()
            f.Show()
            ' An empty list means no message box opened; btnExecuta fills txtCodigoOUT with the
            ' service's reply.
            Assert.Empty(Responde(Sub() f.btnExecuta.PerformClick()))
            Assert.NotEqual("", f.txtCodigoOUT.Text)
            ' btnResultados writes the reply into the database and closes the form with OK.
            Assert.Empty(Responde(Sub() f.btnResultados.PerformClick()))
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using

        Dim trab = Pasta & AcqNomePrj
        ' Each table yields one "NumPto:count" string per element. The expected list has reservoir
        ' 1, demand 2 and passage 3 with twelve months each, then link 1, and no entry for the
        ' stale point 9.
        Dim linhas = {"AcqResulResSC", "AcqResulDemSC", "AcqResulPasSC"}.Select(Function(t) Consulta(trab, $"SELECT NumPto, COUNT(*) FROM {t} GROUP BY NumPto")) _
            .Concat({Consulta(trab, "SELECT NumLnk, COUNT(*) FROM AcqResulLnkSC GROUP BY NumLnk")})
        Assert.Equal({"1:12", "2:12", "3:12", "1:12"}, linhas.Select(Function(l) String.Join(" ", l.Select(Function(r) $"{r(0)}:{r(1)}"))).ToArray())
        ' Volumes come back in the database's unit; a demand nothing supplies is all deficit.
        Assert.Equal({50.0, 80.0}, Consulta(trab, "SELECT VolIni, VolMeta FROM AcqResulResSC WHERE Data = '2000-12-01'")(0).Select(Function(v) CDbl(v)))
        Assert.Equal(5.0, CDbl(Consulta(trab, "SELECT Deficit FROM AcqResulDemSC WHERE Data = '2000-12-01'")(0)(0)))
    End Sub

    <Fact>
    Public Sub Json_RedeQueNaoEhJsonMostraOErroENaoGravaNada()
        ' A result row written beforehand lets the test check that a failed run leaves it alone.
        Dim trab = NovaRede(Pasta & AcqNomePrj, Gerais, "INSERT INTO AcqResulResSC (NumPto, Data, VolFim) VALUES (1, '2000-01-01', 10)")

        Using f As New frmJson()
            f.Show()
            ' A truncated JSON text replaces the generated input, so the service rejects it.
            f.txtCodigoIN.Text = "{""Nodes"":["
            Dim mensagens = Responde(Sub() f.btnExecuta.PerformClick())
            Assert.Single(mensagens)
            ' The single message box opened by Executa must include 500 in its text.
            Assert.Contains("500", mensagens(0))
            Assert.Equal("", f.txtCodigoOUT.Text)
            ' With no output to read, Resultados shows one message and leaves the form open with
            ' DialogResult None.
            Assert.Single(Responde(Sub() f.btnResultados.PerformClick()))
            Assert.Equal(DialogResult.None, f.DialogResult)
        End Using

        ' Only the row from before the run is left, unchanged.
        Assert.Equal({"1 10"}, Consulta(trab, "SELECT NumPto, VolFim FROM AcqResulResSC").Select(Function(r) $"{r(0)} {r(1)}").ToArray())
    End Sub

End Class
