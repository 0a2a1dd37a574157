Imports System.IO
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' The allocation through its menu entry points in 014, AcqCalculaOOKAlgVbNET (in-process solver)
''' and AcqCalculaOOK (NetFlowV5.exe next to the program), on a network made from the empty
''' network AcqBcoVazio.mdb as AcqDirInst &amp; "AcqBcoTrab.mdb", with no GIS viewers.
''' </summary>
Public Class AlocacaoTests
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "AcqAloca" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Trab As String = Pasta & "AcqBcoTrab.mdb"
    Private ReadOnly Projeto As String

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        AcqDirInst = Pasta
        AcqDirPrj = Pasta & "Projeto" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(AcqDirPrj)
        AcqNomePrj = "Rede.mdb"
        Projeto = AcqDirPrj & AcqNomePrj
        AcqMudouRede = False
        AcqModelo = AcqMod.AcqModAloca
        AcqQualIdioma = AcqIdioma.AcqPrt
        AcqTkG = New AcqTkGerais With {.AcqIntervalo = 0, .AcqDuracao = 1, .AcqHorizonte = 1, .AcqNumEH = 1, .AcqTipoSimul = 0,
                                       .AcqOptCalc = 0, .AcqDataHoraIni = New Date(2001, 1, 1)}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Pasta, True)
    End Sub

    ''' <summary>
    ''' Reservoir 1 (1000 hm³, full) -> link 1 (at most 10 m³/s) -> passage 2 -> links 2 and 3 ->
    ''' demands 3 and 4 of 8 m³/s each in every month of 2001, priorities 1 and 2; link 2 must
    ''' carry at least cminLink2.
    ''' </summary>
    Private Sub Rede(cminLink2 As Integer)
        Dim sql As New List(Of String) From {
            "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, DataHoraIni = '2001-01-01', TemResulAloca = 0",
            "INSERT INTO AcqPto01 (NumPto) VALUES (1)", "INSERT INTO AcqPto01 (NumPto) VALUES (2)",
            "INSERT INTO AcqPto01 (NumPto) VALUES (3)", "INSERT INTO AcqPto01 (NumPto) VALUES (4)",
            "INSERT INTO AcqLnk01 (NumLnk) VALUES (1)", "INSERT INTO AcqLnk01 (NumLnk) VALUES (2)", "INSERT INTO AcqLnk01 (NumLnk) VALUES (3)",
            "INSERT INTO Tk_Res_FEA (UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist) VALUES (1, 'R1', 1, 2, 1000, 0, 1000, 0, 0)",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'P2', 2, 1)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'D3', 3, 3)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'D4', 4, 3)",
            "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef) VALUES (1, 'L1', 1, 2, 0, 0, 0)",
            "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef) VALUES (2, 'L2', 2, 3, " & cminLink2 & ", 0, 0)",
            "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef) VALUES (3, 'L3', 2, 4, 0, 0, 0)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (3, 1, 1)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (4, 1, 2)"}
        For m = 1 To 12
            Dim data = String.Format("'2001-{0:00}-01'", m)
            sql.Add("INSERT INTO AcqLnkCmaxSC (NumLnk, EstHidr, Data, Valor) VALUES (1, 1, " & data & ", 10)")
            For Each pto In {3, 4}
                sql.Add("INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (" & pto & ", 1, " & data & ", 8)")
            Next
        Next
        NovaRede(Trab, sql.ToArray())
    End Sub

    ' NetFlowV5.exe and the assemblies it loads (014, 002, the stubs), next to the work database.
    Private Sub InstalaNetFlow()
        For Each arquivo In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory).Where(Function(a) a.EndsWith(".dll") OrElse a.EndsWith(".exe"))
            File.Copy(arquivo, Pasta & Path.GetFileName(arquivo))
        Next
    End Sub

    Private Shared Function Vazoes(arquivo As String) As List(Of Object())
        Return Consulta(arquivo, "SELECT NumLnk, Data, VazOtima FROM AcqResulLnkSC ORDER BY NumLnk, Data")
    End Function

    Private Shared Function Deficits(arquivo As String) As List(Of Object())
        Return Consulta(arquivo, "SELECT NumPto, Data, Demanda, Deficit FROM AcqResulDemSC ORDER BY NumPto, Data")
    End Function

    Private Shared Function TemResulAloca(arquivo As String) As Integer
        Return CInt(Consulta(arquivo, "SELECT TemResulAloca FROM Tk_Gerais")(0)(0))
    End Function

    ' The 10 m³/s of link 1 serve demand 3 in full; demand 4 gets the 2 left over, every month.
    ' The reservoir gives 10 m³/s over the 365 days of 2001: 315.36 hm³.
    Private Shared Sub VerificaAlocacao(arquivo As String)
        Dim v = Vazoes(arquivo)
        Assert.Equal(36, v.Count)
        Assert.All(v, Sub(r) Assert.Equal({10.0, 8.0, 2.0}(CInt(r(0)) - 1), CDbl(r(2)), 3))
        Dim d = Deficits(arquivo)
        Assert.Equal(24, d.Count)
        Assert.All(d, Sub(r)
                          Assert.Equal(8.0, CDbl(r(2)), 3)
                          Assert.Equal(If(CInt(r(0)) = 3, 0.0, 6.0), CDbl(r(3)), 3)
                      End Sub)
        Dim volumes = Consulta(arquivo, "SELECT VolFim FROM AcqResulResSC WHERE NumPto = 1 ORDER BY Data")
        Assert.Equal(12, volumes.Count)
        Assert.Equal(684.64, CDbl(volumes(11)(0)), 2)
        Assert.Equal(1, TemResulAloca(arquivo))
    End Sub

    <Fact>
    Public Sub AlgVbNET_GravaAsVazoesAtendendoPrimeiroAMaiorPrioridadeECompactaOProjeto()
        Rede(0)
        Dim ok As Boolean = True
        Dim mensagens = Responde(Sub() ok = AcqCalculaOOKAlgVbNET(Nothing, Nothing, True, False))

        VerificaAlocacao(Trab)
        ' The compaction ran before the layers were reloaded: the project file is a readable
        ' compacted copy with the results, and the temporary file is gone.
        VerificaAlocacao(Projeto)
        Assert.False(File.Exists(AcqDirPrj & "LixoCompact.mdb"))
        ' The reload of the network layers stops at AcqLeDoWorkBco (ADO is COM: class not
        ' registered), which ends the call as a failure after the results are saved.
        Assert.False(ok)
        Assert.Contains(mensagens, Function(m) m.Contains(" AcqLeDoWorkBco.") AndAlso m.Contains("Class not registered"))
        Assert.Contains(mensagens, Function(m) m.Contains(" AcqCalculaOOKAlgVbNET."))
    End Sub

    <Fact>
    Public Sub NetFlowV5Exe_GravaAsMesmasVazoesQueOAlgoritmoInterno()
        Rede(0)
        InstalaNetFlow()
        Dim mensagens = Responde(Sub() AcqCalculaOOK(Nothing, Nothing, True, False))

        VerificaAlocacao(Trab)
        ' The data and output files of the run are deleted once it is read.
        Assert.False(File.Exists(Pasta & "Rede.mls") OrElse File.Exists(Pasta & "Rede.out"))
        Assert.Contains(mensagens, Function(m) m.Contains(" AcqCalculaOOK."))
    End Sub

    <Fact>
    Public Sub NetFlowV5Exe_RedeInviavelMostraAFalhaENaoGravaResultados()
        ' Link 2 must carry 20 m³/s, but passage 2 gets at most the 10 of link 1.
        Rede(20)
        InstalaNetFlow()
        Dim ok As Boolean = True

        Dim mensagens = Responde(Sub() ok = AcqCalculaOOK(Nothing, Nothing, True, False))

        Assert.False(ok)
        Assert.Equal({"Não existe solução possível utilizando o algoritmo Out-of-Kilter."}, mensagens)
        Assert.Empty(Vazoes(Trab))
        Assert.Equal(0, TemResulAloca(Trab))
        Assert.False(File.Exists(Projeto))
    End Sub

    <Fact>
    Public Sub DefinicoesGeraisEmInglesListaOsTresIntervalos()
        NovaRede(Trab)
        AcqQualIdioma = AcqIdioma.AcqEng
        Dim itens As New List(Of String)
        Dim mensagens As List(Of String)
        Try
            Using f As New PelsaVex.AcquaNetAloca.frmDG()
                mensagens = Responde(Sub()
                                         f.Show()
                                         itens.AddRange(f.cboIntervalo.Items.Cast(Of String)())
                                     End Sub)
            End Using
        Finally
            AcqQualIdioma = AcqIdioma.AcqPrt
        End Try

        Assert.Empty(mensagens)
        Assert.Equal({"monthly", "daily", "hourly"}, itens)
    End Sub

    <Fact>
    Public Sub ResultadosPTMarcamADemandaDeIrrigacaoMarcada()
        ' Demand D3 of table 3 is not marked, irrigation demand I4 of table 4 is: the demand
        ' list holds both, and only I4 starts selected.
        NovaRede(Trab, "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo, Marcado) VALUES (1, 'D3', 3, 3, 0)",
                 "INSERT INTO Tk_Rsl_FEA (UID, Nome, NumPonto, Tipo, Marcado) VALUES (1, 'I4', 4, 4, 1)")
        Dim escolhidas As New List(Of String)
        Dim mensagens As List(Of String)
        Using f As New PelsaVex.AcquaNetAloca.frmDefResulPT()
            mensagens = Responde(Sub()
                                     f.Show()
                                     escolhidas.AddRange(f.lstDefDem.SelectedItems.Cast(Of String)())
                                 End Sub)
        End Using

        Assert.Empty(mensagens)
        Assert.Equal({"I4"}, escolhidas)
    End Sub

End Class
