Imports System.IO
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' The allocation through the outside LP solver, run as AcqCalculaPCX runs it: ClasseCalculo
''' builds the linear model, writes temp.mps and has pcx.exe (next to the program) solve it.
''' </summary>
Public Class PcxTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, which serves as the install, base and project folder
    ''' alike.
    ''' </summary>
    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "AcqPcx" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        ' pcx.exe is copied into the folder that AcqDirInst points to, and temp.out is later
        ' checked in that same folder.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pcx.exe"), Pasta & "pcx.exe")
        AcqDirInst = Pasta
        AcqModelo = AcqMod.AcqModAloca
        ' Portuguese is set because the infeasible-network test matches the error text word for
        ' word.
        AcqQualIdioma = AcqIdioma.AcqPrt
        AcqAmortece = False
        ' These settings mirror the Tk_Gerais row that each network's SQL writes: one state, start
        ' 2000-01-01, duration 1.
        AcqTkG = New AcqTkGerais With {.AcqIntervalo = 0, .AcqDuracao = 1, .AcqNumEH = 1, .AcqTipoSimul = 0,
                                       .AcqOptCalc = 0, .AcqFuncObj = 0, .AcqDataHoraIni = New Date(2000, 1, 1)}
        ' A monthly step gives the twelve periods that the twelve dated rows per element fill.
        Variaveis.DT = Variaveis.enmDT.Mensal
        Variaveis.DirBase = AcqDirInst
        Variaveis.DirProj = AcqDirInst
        ' Rede and the calculation both use this path, so the network is built right where
        ' ClasseCalculo reads it.
        Variaveis.ArqProjCaminho = Variaveis.DirProj & "AcqBcoTrab.mdb"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Pasta, True)
    End Sub

    ''' <summary>
    ''' A junction (1) with a natural flow of 10 feeds demand 2 (priority 1) and demand 3
    ''' (priority 50) through links 1 and 2, each asking 8 a month; every link carries at most cmax.
    ''' </summary>
    Private Sub Rede(cmax As Integer)
        ' Junction 1 feeds D2 by link L1 and D3 by link L2. D2 has priority 1 and D3 priority 50,
        ' and the demands rank by these values.
        Dim sql As New List(Of String) From {
            "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, DataHoraIni = '2000-01-01'",
            "INSERT INTO AcqPto01 (NumPto) VALUES (1)", "INSERT INTO AcqPto01 (NumPto) VALUES (2)", "INSERT INTO AcqPto01 (NumPto) VALUES (3)",
            "INSERT INTO AcqLnk01 (NumLnk) VALUES (1)", "INSERT INTO AcqLnk01 (NumLnk) VALUES (2)",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'P1', 1, 1)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'D2', 2, 3)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'D3', 3, 3)",
            "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef, K, X, ComprCalc, Amort) VALUES (1, 'L1', 1, 2, 0, 0, 0, 0, 0, 0, 0)",
            "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef, K, X, ComprCalc, Amort) VALUES (2, 'L2', 1, 3, 0, 0, 0, 0, 0, 0, 0)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (2, 1, 1)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (3, 1, 50)"}
        ' Each month: an inflow of 10 at the junction, a demand of 8 at each of points 2 and 3,
        ' and a Cmax of cmax on both links.
        For m = 1 To 12
            Dim data = String.Format("'2000-{0:00}-01'", m)
            sql.Add("INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (1, " & data & ", 10)")
            For Each pto In {2, 3}
                sql.Add("INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (" & pto & ", 1, " & data & ", 8)")
            Next
            For Each lnk In {1, 2}
                sql.Add("INSERT INTO AcqLnkCmaxSC (NumLnk, EstHidr, Data, Valor) VALUES (" & lnk & ", 1, " & data & ", " & cmax & ")")
            Next
        Next
        NovaRede(Variaveis.ArqProjCaminho, sql.ToArray())
    End Sub

    ''' <summary>The steps of AcqCalculaPCX for the undamped linear model; the messages shown.</summary>
    Private Function Calcula(ByRef ok As Boolean) As List(Of String)
        ' VB does not let a lambda use a ByRef parameter, so the result is caught in this local
        ' and copied to ok afterwards.
        Dim resolveu As Boolean
        Dim mensagens As List(Of String)
        ' The shown frmCalculo is passed to ClasseCalculo, which uses it while calculating.
        Using DadosCalc As New frmCalculo()
            DadosCalc.Show()
            ' Running every step inside Responde means any message box they open is recorded and
            ' closed instead of blocking the test.
            mensagens = Responde(Sub()
                                     Dim cCalc As New ClasseCalculo(Variaveis.ArqProjCaminho, DadosCalc)
                                     ' The steps keep AcqCalculaPCX's order: check that the model
                                     ' can be built, build the linear model, write the MPS file,
                                     ' then solve and read the results back.
                                     Assert.True(cCalc.PodeMontarMPS)
                                     Assert.True(cCalc.MontaMPS_PL())
                                     cCalc.EscreveMPS()
                                     resolveu = cCalc.ResolveLeResultados()
                                 End Sub)
        End Using
        ' ok becomes False whenever ResolveLeResultados reports failure.
        ok = resolveu
        Return mensagens
    End Function

    <Fact>
    Public Sub PCX_AtendeAsDemandasNaOrdemDePrioridadeEGravaAsVazoes()
        ' A cap of 100 is far above the 10 available, so the links never bind.
        Rede(100)
        Dim ok As Boolean
        Assert.Empty(Calcula(ok))
        Assert.True(ok)

        ' The 10 of the junction serve demand 2 in full; demand 3 gets the 2 left over.
        Dim vazoes = Consulta(Variaveis.ArqProjCaminho, "SELECT NumLnk, VazOtima FROM AcqResulLnkSC ORDER BY NumLnk, Data")
        ' 24 rows means 2 links times 12 months.
        Assert.Equal(24, vazoes.Count)
        ' L1 carries 8, the full demand of D2; L2 carries the 2 left over. Values are compared to
        ' 3 decimal places.
        Assert.All(vazoes, Sub(r) Assert.Equal(If(CInt(r(0)) = 1, 8.0, 2.0), CDbl(r(1)), 3))
        Dim deficits = Consulta(Variaveis.ArqProjCaminho, "SELECT NumPto, Demanda, Deficit FROM AcqResulDemSC ORDER BY NumPto, Data")
        ' 24 rows means 2 demands times 12 months.
        Assert.Equal(24, deficits.Count)
        Assert.All(deficits, Sub(r)
                                 Assert.Equal(8.0, CDbl(r(1)), 3)
                                 ' D3 gets 2 of its 8, so its deficit is 8 - 2 = 6.
                                 Assert.Equal(If(CInt(r(0)) = 2, 0.0, 6.0), CDbl(r(2)), 3)
                             End Sub)
    End Sub

    <Fact>
    Public Sub PCX_DemandaDevolveAoNoSoAFracaoDoQueRecebe()
        ' Junction 1 (natural flow 10) feeds demand 2 (8, priority 1) and demand 3 (8, priority
        ' 50); demand 2 returns half of what it gets to junction 4, which feeds demand 3 too.
        Dim sql As New List(Of String) From {
            "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, DataHoraIni = '2000-01-01'",
            "INSERT INTO AcqPto01 (NumPto) VALUES (1)", "INSERT INTO AcqPto01 (NumPto) VALUES (2)",
            "INSERT INTO AcqPto01 (NumPto) VALUES (3)", "INSERT INTO AcqPto01 (NumPto) VALUES (4)",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'P1', 1, 1)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (1, 'D2', 2, 3)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'D3', 3, 3)",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo) VALUES (2, 'P4', 4, 1)",
            "INSERT INTO AcqDemLanc (NumPto, NumNoLanc, FracLanc) VALUES (2, 4, 0.5)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (2, 1, 1)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (3, 1, 50)"}
        ' Each string holds UID, name, start node and end node. Split takes the UID for AcqLnk01,
        ' and the remaining seven link columns are filled with zeros.
        For Each lnk In {"1, 'L1', 1, 2", "2, 'L2', 1, 3", "3, 'L3', 4, 3"}
            sql.Add("INSERT INTO AcqLnk01 (NumLnk) VALUES (" & lnk.Split(","c)(0) & ")")
            sql.Add("INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, Cmin, Cost, Coef, K, X, ComprCalc, Amort) VALUES (" & lnk & ", 0, 0, 0, 0, 0, 0, 0)")
        Next
        For m = 1 To 12
            Dim data = String.Format("'2000-{0:00}-01'", m)
            sql.Add("INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (1, " & data & ", 10)")
            For Each pto In {2, 3}
                sql.Add("INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (" & pto & ", 1, " & data & ", 8)")
            Next
            For Each lnk In {1, 2, 3}
                ' A cap of 100 on all three links keeps the capacities from binding.
                sql.Add("INSERT INTO AcqLnkCmaxSC (NumLnk, EstHidr, Data, Valor) VALUES (" & lnk & ", 1, " & data & ", 100)")
            Next
        Next
        NovaRede(Variaveis.ArqProjCaminho, sql.ToArray())
        Dim ok As Boolean
        Assert.Empty(Calcula(ok))
        Assert.True(ok)

        ' Demand 2 gets 8 and returns 4 through junction 4; demand 3 gets the 2 left at junction 1.
        Dim vazoes = Consulta(Variaveis.ArqProjCaminho, "SELECT NumLnk, VazOtima FROM AcqResulLnkSC ORDER BY NumLnk, Data")
        ' 36 rows means 3 links times 12 months.
        Assert.Equal(36, vazoes.Count)
        ' Flows are indexed by link number - 1: L1 gives 8 to D2, L2 gives 2 to D3, and L3 carries
        ' the 4 that D2 returns (half of 8). D3 thus receives 6 in all.
        Assert.All(vazoes, Sub(r) Assert.Equal({8.0, 2.0, 4.0}(CInt(r(0)) - 1), CDbl(r(1)), 3))
    End Sub

    <Fact>
    Public Sub PCX_RedeInviavelMostraOErroENaoGravaResultados()
        ' Links of at most 3 cannot carry the 10 that the junction must pass on.
        Rede(3)
        ' ok starts True so that the False asserted below can only come from Calcula.
        Dim ok As Boolean = True
        Dim mensagens = Calcula(ok)

        Assert.False(ok)
        ' Exactly one box, with the Portuguese text set up by AcqQualIdioma.
        Assert.Equal({"Ocorreu um erro ao tentar resolver o problema."}, mensagens)
        ' A failed solve leaves no temp.out in the folder.
        Assert.False(File.Exists(Pasta & "temp.out"))
        Assert.Empty(Consulta(Variaveis.ArqProjCaminho, "SELECT NumLnk FROM AcqResulLnkSC"))
    End Sub

    <Fact>
    Public Sub PCX_PassoHorarioDaUmPeriodoPorHora()
        ' An hourly run of 3 hours has 3 periods, as a daily run of 3 days has.
        Variaveis.DT = Variaveis.enmDT.Horario
        Dim Ponto() As Variaveis.Ponto = Nothing
        Dim Link() As Variaveis.Link = Nothing
        Dim Mps As Variaveis.Mps
        ' With 3 as the run length, each point's Dem array and each link's CMax array get one slot
        ' per period.
        FuncoesVar.DimensionVar(Ponto, Link, Mps, 3, 1, 1, 0, 0, 0, 0, 0, 1, 0, 0, 0, Variaveis.TipoOtm.PL)
        Assert.Equal(3, Ponto(0).Dem.Length)
        Assert.Equal(3, Link(0).CMax.Length)
    End Sub

End Class
