' Stand-in for NetFlowV5.exe, the outside network-flow program of the allocation, which can't be
' had here. AcqCalculaOOK (014) starts it as
'     NetFlowV5.exe "<dir>TesteMls.mls" "<dir><prj>.out" "<dir>ExecErro.xxx" "<dir>FimCalc.out"
' once AcqGravaArqDadosOOK has written the network and AcqTrocaSeparadorDecimal has made "." the
' decimal separator. It solves nothing itself: it fills 014's module arrays (AcqDadNPto ..., as
' AcqMontaVarArqDadosOOK fills them) from the data file and hands them to 014's in-process solver
' modFonteZecaOOK.NetFlowV5. The results go into the .out file in the fixed columns that
' AcqLeArqOutOOK reads, with "." as the decimal separator; FimCalc.out gets "T" (finished) or "F"
' (not solved) as AcqLeArqTmpFimCalcOOK reads it, and ExecErro.xxx the reason of a failure.
' The file numbers points and links by their positions in the sorted lists of the database
' (AcqRetNumPtoArqDados, AcqRetNumLnkArqDados): those positions index the arrays here, and the .out
' gives them back to AcqRetNumPtoBcoDados and AcqRetNumLnkBcoDados.
' The file carries no start date. Its first month is taken as a January, of a year without
' 29 February, for the days of each month that the solver reads from AcqTkG.AcqDataHoraIni. Nor does
' it carry the simulation type: each file is one scenario of the years it holds, solved as a
' continuous simulation, year by year when it has hydrological states (as AcqCalculaOOKAlgVbNET
' calls the solver).
Imports System.Globalization
Imports System.IO
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum

Module Program

    Private Linhas() As String
    Private Pos As Integer

    ' The element counts of the file, and its points of each kind in the order written.
    Private TotPto, TotLnk, TotRes, TotDem, TotPas As Integer
    Private ReadOnly Reservatorios As New List(Of Integer), Demandas As New List(Of Integer), Passagens As New List(Of Integer)

    Function Main(ByVal args() As String) As Integer
        Dim Resolveu As Boolean = False
        Dim Erro As String = "No feasible flow for the network."
        Try
            LeDados(args(0))
            Resolveu = Resolve()
            If Resolveu Then GravaResultados(args(1))
        Catch ex As Exception
            Resolveu = False
            Erro = ex.Message
        End Try
        If Not Resolveu Then
            ' AcqCalculaOOK converts the .out before it reads FimCalc.out, so it must exist.
            File.WriteAllText(args(1), "")
            File.WriteAllText(args(2), Erro & Environment.NewLine)
        End If
        File.WriteAllText(args(3), If(Resolveu, "T", "F") & Environment.NewLine)
        Return If(Resolveu, 0, 1)
    End Function

    Private Function Linha() As String
        Pos += 1
        Return Linhas(Pos - 1).Trim()
    End Function

    Private Function Num() As Single
        Return Single.Parse(Linha(), NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function

    Private Function Inteiro() As Integer
        Return Integer.Parse(Linha(), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A record's series: after ".TRUE." one value per month of the file, after ".FALSE." one year
    ''' for each hydrological state (AcqOptCalc 1). Guarda(state, month, value) stores a value.
    ''' </summary>
    Private Sub LeSerie(ByVal Meses As Integer, ByVal Guarda As Action(Of Integer, Integer, Single))
        Dim e, m As Integer
        If Linha() = ".TRUE." Then
            For m = 1 To Meses
                Guarda(1, m, Num())
            Next
        Else
            AcqTkG.AcqOptCalc = 1
            For e = 1 To AcqTkG.AcqNumEH
                For m = 1 To 12
                    Guarda(e, m, Num())
                Next
            Next
        End If
    End Sub

    ' The natural flows of a reservoir or demand: a ".FALSE." line, then the flag of the series.
    Private Sub LeVazNat(ByVal n As Integer, ByVal Meses As Integer)
        Linha()
        If Linha() = ".TRUE." Then
            For m = 1 To Meses
                AcqDadNPtoDur(n, m).AcqVazNat = Num()
            Next
        End If
    End Sub

    Private Sub LeDados(ByVal Arquivo As String)
        Dim i, j, e, m, n As Integer
        Linhas = File.ReadAllLines(Arquivo)
        Pos = 0

        ' Levels, day types, then the stages: 1, or the hydrological states with their boundaries.
        Linha() : Linha()
        Dim NumEH As Integer = Inteiro()
        Dim Fronteira(NumEH) As Single
        For e = 1 To NumEH
            Fronteira(e) = Num()
        Next
        Linha()
        TotPto = Inteiro() : TotLnk = Inteiro() : TotRes = Inteiro() : Linha()
        TotDem = Inteiro() : TotPas = Inteiro()
        ' Points with inflow, links with losses, irrigations, equivalent reservoirs, separator and
        ' the control stage count.
        For i = 1 To 6
            Linha()
        Next
        Dim Anos As Integer = Inteiro()
        Dim Meses As Integer = Anos * 12
        Linha() : Linha()

        AcqModelo = AcqMod.AcqModAloca
        AcqTkG = New AcqTkGerais With {.AcqDataHoraIni = New Date(1, 1, 1), .AcqTipoSimul = 0, .AcqOptCalc = 0,
                                       .AcqDuracao = Anos, .AcqHorizonte = Anos, .AcqNumEH = NumEH}
        ReDim AcqDadNEh(NumEH)
        For e = 1 To NumEH
            AcqDadNEh(e).AcqFrontEH = Fronteira(e)
        Next
        ReDim AcqDadNPto(TotPto), AcqDadNLnk(TotLnk), AcqDadNPtoNLanc(TotPto, 3), AcqDadNPtoNEh(TotPto, NumEH)
        ReDim AcqDadNPtoDur(TotPto, Meses), AcqDadNPtoDurHoriz(TotPto, Meses), AcqDadNPtoDur12(TotPto, 12), AcqDadNPtoNCAV(TotPto, 20)
        ReDim AcqDadNPtoNEhDurHoriz(TotPto, NumEH, Meses), AcqDadNLnkNEhDurHoriz(TotLnk, NumEH, Meses)
        ReDim AcqResNEh(1, Meses), AcqResNLnk(TotLnk, 1, Meses), AcqResNPto(TotPto, 1, Meses)

        For i = 1 To TotRes
            n = Inteiro() : Reservatorios.Add(n)
            AcqDadNPto(n).AcqTipo = AcqTipPto.AcqPtoReservotio
            AcqDadNPto(n).AcqNome = Linha()
            LeVazNat(n, Meses)
            AcqDadNPto(n).AcqSubsist = If(Linha() = ".TRUE.", 1, 0)
            For e = 1 To NumEH
                AcqDadNPtoNEh(n, e).AcqPriorVmeta = Num()
            Next
            Linha()
            AcqDadNPto(n).AcqVolMin = Num() : AcqDadNPto(n).AcqVolMax = Num() : AcqDadNPto(n).AcqVolIni = Num()
            ' The elevation-area-volume table, column by column; an empty one is a row of zeros.
            AcqDadNPto(n).AcqNRowCAV = Inteiro()
            For j = 1 To AcqDadNPto(n).AcqNRowCAV
                AcqDadNPtoNCAV(n, j).AcqCota = Num()
            Next
            For j = 1 To AcqDadNPto(n).AcqNRowCAV
                AcqDadNPtoNCAV(n, j).AcqArea = Num()
            Next
            For j = 1 To AcqDadNPto(n).AcqNRowCAV
                AcqDadNPtoNCAV(n, j).AcqVolume = Num()
            Next
            For m = 1 To 12
                AcqDadNPtoDur12(n, m).AcqEvap = Num()
            Next
            ' Target volumes are written as percentages.
            LeSerie(Meses, Sub(est, mes, v) AcqDadNPtoNEhDurHoriz(n, est, mes).AcqVmeta = v / 100)
            Linha()
        Next

        For i = 1 To TotDem
            n = Inteiro() : Demandas.Add(n)
            AcqDadNPto(n).AcqTipo = AcqTipPto.AcqPtoDemandaAbast
            AcqDadNPto(n).AcqNome = Linha()
            LeVazNat(n, Meses)
            For e = 1 To NumEH
                AcqDadNPtoNEh(n, e).AcqPriorDem = Num()
            Next
            LeSerie(Meses, Sub(est, mes, v) AcqDadNPtoNEhDurHoriz(n, est, mes).AcqDem = v)
            ' The points that receive return flows, then their fractions as percentages.
            Dim Nos As Integer = Inteiro()
            For j = 1 To Nos
                AcqDadNPtoNLanc(n, j).AcqNumNoLanc = Inteiro()
            Next
            For j = 1 To Nos
                AcqDadNPtoNLanc(n, j).AcqFracLanc = Num() / 100
            Next
            Linha()
        Next

        For i = 1 To TotPas
            n = Inteiro() : Passagens.Add(n)
            AcqDadNPto(n).AcqTipo = AcqTipPto.AcqPtoConsumoHid
            AcqDadNPto(n).AcqNome = Linha()
            ' Natural flow and releases come as one series.
            If Linha() = ".TRUE." Then
                For m = 1 To Meses
                    AcqDadNPtoDur(n, m).AcqVazNat = Num()
                Next
            End If
            Linha()
        Next

        ' The links that have a start point, up to the end of the file.
        Do While Pos < Linhas.Length AndAlso Linhas(Pos).Trim() <> ""
            n = Inteiro()
            AcqDadNLnk(n).AcqPtoIni = Inteiro()
            AcqDadNLnk(n).AcqPtoFim = Inteiro()
            AcqDadNLnk(n).AcqCoef = Num() / 100
            AcqDadNLnk(n).AcqCmin = Num()
            LeSerie(Meses, Sub(est, mes, v) AcqDadNLnkNEhDurHoriz(n, est, mes).AcqCmax = v)
            Linha()
            AcqDadNLnk(n).AcqCost = Num()
            Linha()
        Loop
    End Sub

    Private Function Resolve() As Boolean
        ' With hydrological states the solver computes one year a call.
        Dim Chamadas As Integer = If(AcqTkG.AcqNumEH > 1, AcqTkG.AcqDuracao, 1)
        For j = 1 To Chamadas
            If Not modFonteZecaOOK.NetFlowV5(j, 1, TotPto, TotLnk, Nothing, TotPto, TotLnk, TotRes, TotDem, TotPas, 0) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' For each year: a title, the 12 hydrological states in fields of 5 columns, then a title and
    ''' a group of lines for each link, reservoir, demand and passage point, each block only when
    ''' the file has such elements.
    ''' </summary>
    Private Sub GravaResultados(ByVal Arquivo As String)
        Using Saida As New StreamWriter(Arquivo)
            For a = 1 To AcqTkG.AcqDuracao
                Dim Ini As Integer = (a - 1) * 12
                Saida.WriteLine("ANO " & a & ": ESTADO HIDROLOGICO")
                Dim Estados As String = ""
                For m = 1 To 12
                    Estados &= AcqResNEh(1, Ini + m).ToString().PadLeft(5)
                Next
                Saida.WriteLine(Estados)
                If TotLnk > 0 Then
                    Saida.WriteLine("LINKS: VAZMIN VAZMAX VAZOTIMA VAZPERDA CUSTO")
                    For Each l In Enumerable.Range(1, TotLnk)
                        Grupo(Saida, l, Ano(Function(m) AcqResNLnk(l, 1, Ini + m)),
                              Function(r) r.AcqVazMin, Function(r) r.AcqVazMax, Function(r) r.AcqVazOtima, Function(r) r.AcqVazPerda, Function(r) r.AcqCusto)
                    Next
                End If
                If TotRes > 0 Then
                    Saida.WriteLine("RESERVATORIOS: VOLINI VOLFIM VOLMETA VOLVERT VAZNAT VAZAFLU TRANSFDE EVAP VAZEFLU CUSTO")
                    For Each p In Reservatorios
                        Grupo(Saida, p, Ano(Function(m) AcqResNPto(p, 1, Ini + m)),
                              Function(r) r.AcqVolIni, Function(r) r.AcqVolFim, Function(r) r.AcqVolMeta, Function(r) r.AcqVolVert, Function(r) r.AcqVazNat,
                              Function(r) r.AcqVazAflu, Function(r) r.AcqTransfDe, Function(r) r.AcqEvap, Function(r) r.AcqVazEflu, Function(r) r.AcqCusto)
                    Next
                End If
                If TotDem > 0 Then
                    Saida.WriteLine("DEMANDAS: DEMANDA DEFICIT VAZNAT VAZAFLU TRANSFDE TRANSFPARA VAZEFLU CUSTO")
                    For Each p In Demandas
                        Grupo(Saida, p, Ano(Function(m) AcqResNPto(p, 1, Ini + m)),
                              Function(r) r.AcqDemanda, Function(r) r.AcqDeficit, Function(r) r.AcqVazNat, Function(r) r.AcqVazAflu,
                              Function(r) r.AcqTransfDe, Function(r) r.AcqTransfPara, Function(r) r.AcqVazEflu, Function(r) r.AcqCusto)
                    Next
                End If
                If TotPas > 0 Then
                    Saida.WriteLine("PASSAGENS: VAZNAT VAZAFLU TRANSFDE VAZEFLU")
                    For Each p In Passagens
                        Grupo(Saida, p, Ano(Function(m) AcqResNPto(p, 1, Ini + m)),
                              Function(r) r.AcqVazNat, Function(r) r.AcqVazAflu, Function(r) r.AcqTransfDe, Function(r) r.AcqVazEflu)
                    Next
                End If
            Next
        End Using
    End Sub

    Private Function Ano(Of T)(ByVal Mes As Func(Of Integer, T)) As T()
        Return Enumerable.Range(1, 12).Select(Mes).ToArray()
    End Function

    ' One line per field: the element's number in the first 4 columns of the first line, then the
    ' field in the 12 months, 13 columns each.
    Private Sub Grupo(Of T)(ByVal Saida As StreamWriter, ByVal Numero As Integer, ByVal Meses() As T, ByVal ParamArray Campos() As Func(Of T, Single))
        For c = 0 To Campos.Length - 1
            Dim Texto As String = If(c = 0, Numero.ToString(), "").PadLeft(4)
            For Each Mes In Meses
                Texto &= Campo(Campos(c)(Mes))
            Next
            Saida.WriteLine(Texto)
        Next
    End Sub

    ' A value in 13 columns; the decimals give way to large values so that the fields stay apart.
    Private Function Campo(ByVal Valor As Single) As String
        Dim Casas As Integer = 6
        Dim Texto As String = CDbl(Valor).ToString("F" & Casas, CultureInfo.InvariantCulture)
        Do While Texto.Length > 12 And Casas > 0
            Casas -= 1
            Texto = CDbl(Valor).ToString("F" & Casas, CultureInfo.InvariantCulture)
        Loop
        Return Texto.PadLeft(13)
    End Function

End Module
