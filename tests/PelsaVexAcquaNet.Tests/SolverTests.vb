Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' modFonteZecaOOK.NetFlowV5 on networks filled into the module arrays the way
''' AcqMontaVarArqDadosOOK fills them (one year of monthly series, one hydrological state).
''' </summary>
Public Class SolverTests

    ' The ReDims and defaults of AcqMontaVarArqDadosOOK, and the result arrays as
    ' AcqCalculaOOKAlgVbNET sizes them.
    Private Shared Sub MontaRede(ByVal NumMaxPto As Integer, ByVal NumMaxLnk As Integer)
        ' Every test must call this first, because the network lives in shared module arrays and
        ' each ReDim here wipes what the previous test left. Loops start at 1, so index 0 of each
        ' array stays unused. Every point gets demand priority 1, priority 99 for Vmeta and Vmeta
        ' 1 in all 12 months, and every link gets Cmax 1000 in all 12 months, so a test only
        ' overrides what it checks.
        AcqModelo = AcqMod.AcqModAloca
        AcqTkG.AcqDataHoraIni = New Date(2000, 1, 1)
        AcqTkG.AcqDuracao = 1 : AcqTkG.AcqNumEH = 1 : AcqTkG.AcqTipoSimul = 0 : AcqTkG.AcqOptCalc = 0
        Dim ii, kk As Integer
        ReDim AcqDadNEh(1)
        ReDim AcqDadNLnk(NumMaxLnk)
        ReDim AcqDadNPto(NumMaxPto)
        ReDim AcqDadNPtoDur(NumMaxPto, 12)
        ReDim AcqDadNPtoDur12(NumMaxPto, 12)
        ReDim AcqDadNPtoNCAV(NumMaxPto, 20)
        ReDim AcqDadNPtoNEh(NumMaxPto, 1)
        ReDim AcqDadNPtoNLanc(NumMaxPto, 3)
        ReDim AcqDadNPtoDurHoriz(NumMaxPto, 12)
        ReDim AcqDadNLnkNEhDurHoriz(NumMaxLnk, 1, 12)
        ReDim AcqDadNPtoNEhDurHoriz(NumMaxPto, 1, 12)
        For ii = 1 To NumMaxPto
            AcqDadNPtoNEh(ii, 1).AcqPriorDem = 1
            AcqDadNPtoNEh(ii, 1).AcqPriorVmeta = 99
            For kk = 1 To 12
                AcqDadNPtoNEhDurHoriz(ii, 1, kk).AcqVmeta = 1
            Next
        Next
        For ii = 1 To NumMaxLnk
            For kk = 1 To 12
                AcqDadNLnkNEhDurHoriz(ii, 1, kk).AcqCmax = 1000
            Next
        Next
        ' The result arrays are sized for one hydrological state over 12 months, so tests read
        ' month 1 as (…, 1, 1) and month 2 as (…, 1, 2).
        ReDim AcqResNEh(1, 12)
        ReDim AcqResNLnk(NumMaxLnk, 1, 12)
        ReDim AcqResNPto(NumMaxPto, 1, 12)
    End Sub

    ''' <summary>
    ''' Sets only the name and end points, so Cmin and per-month capacities keep the defaults from
    ''' MontaRede unless the test sets them.
    ''' </summary>
    Private Shared Sub Liga(ByVal Uid As Integer, ByVal NoIni As Integer, ByVal NoFim As Integer)
        AcqDadNLnk(Uid).AcqNome = "L" & Uid
        AcqDadNLnk(Uid).AcqPtoIni = NoIni
        AcqDadNLnk(Uid).AcqPtoFim = NoFim
    End Sub

    <Fact>
    Public Sub NetFlowV5_AtendePrimeiroAMaiorPrioridadeQuandoOLinkLimita()
        ' Reservoir 1 (100 hm³, full) -> link 1 (max 10 m³/s) -> passage 2 -> demands 3 and 4 of
        ' 8 m³/s each, priorities 1 and 2. January has 31 days: 10 m³/s take 26.784 hm³.
        MontaRede(4, 3)
        AcqDadNPto(1).AcqTipo = 2 : AcqDadNPto(1).AcqVolIni = 100 : AcqDadNPto(1).AcqVolMax = 100
        AcqDadNPto(2).AcqTipo = 1
        AcqDadNPto(3).AcqTipo = 3
        AcqDadNPto(4).AcqTipo = 3
        Liga(1, 1, 2) : Liga(2, 2, 3) : Liga(3, 2, 4)
        For kk = 1 To 12
            ' Lowers link 1 from the default 1000 to 10, so the 16 m³/s of total demand cannot all
            ' pass.
            AcqDadNLnkNEhDurHoriz(1, 1, kk).AcqCmax = 10
            AcqDadNPtoNEhDurHoriz(3, 1, kk).AcqDem = 8
            AcqDadNPtoNEhDurHoriz(4, 1, kk).AcqDem = 8
        Next
        ' Demand 4 gets priority 2 while demand 3 keeps the default 1, so demand 3 should be
        ' served first.
        AcqDadNPtoNEh(4, 1).AcqPriorDem = 2

        Assert.True(modFonteZecaOOK.NetFlowV5(1, 1, 4, 3, Nothing, 4, 3, 1, 2, 1, 0))

        ' Demand 3 takes 8 of the 10 m³/s with deficit 0, leaving 2 for demand 4, whose deficit is
        ' 8 − 2 = 6.
        Assert.Equal(10, AcqResNLnk(1, 1, 1).AcqVazOtima, 3)
        Assert.Equal(0, AcqResNPto(3, 1, 1).AcqDeficit, 3)
        Assert.Equal(6, AcqResNPto(4, 1, 1).AcqDeficit, 3)
        Assert.Equal(2, AcqResNLnk(3, 1, 1).AcqVazOtima, 3)
        ' 10 m³/s × 31 × 86400 s = 26,784,000 m³ = 26.784 hm³, and 100 − 26.784 = 73.216.
        Assert.Equal(73.216, AcqResNPto(1, 1, 1).AcqVolFim, 2)
        ' February's starting volume must equal January's final volume, which checks that storage
        ' carries from month to month.
        Assert.Equal(AcqResNPto(1, 1, 1).AcqVolFim, AcqResNPto(1, 1, 2).AcqVolIni)
        Assert.Equal(1, AcqResNEh(1, 1))
    End Sub

    <Fact>
    Public Sub NetFlowV5_DevolveFalseQuandoAVazaoMinimaDoLinkNaoTemAgua()
        ' Passage 1 gets 5 m³/s and its only link must carry at least 20.
        MontaRede(2, 1)
        AcqDadNPto(1).AcqTipo = 1
        AcqDadNPto(2).AcqTipo = 3
        Liga(1, 1, 2)
        ' Cmin is set on the link itself rather than per month, and the only inflow is 5 m³/s, so
        ' a minimum of 20 cannot be met in any month.
        AcqDadNLnk(1).AcqCmin = 20
        For kk = 1 To 12
            AcqDadNPtoDur(1, kk).AcqVazNat = 5
            AcqDadNPtoNEhDurHoriz(2, 1, kk).AcqDem = 3
        Next

        Assert.False(modFonteZecaOOK.NetFlowV5(1, 1, 2, 1, Nothing, 2, 1, 0, 1, 1, 0))
    End Sub

End Class
