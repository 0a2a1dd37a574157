Option Strict Off
Option Explicit On

''' <summary>
''' In-process network-flow solver of the allocation (the same network that AcqGravaArqDadosOOK
''' writes for NetFlowV5.exe). Each month is one minimum-cost circulation solved by the
''' out-of-kilter method; storage carries over from month to month. The network is read from the
''' AcqDad* arrays that AcqMontaVarArqDadosOOK fills, and the flows go to AcqResNPto, AcqResNLnk
''' and AcqResNEh in the fields that AcqLeArqOutOOK reads from the executable's output.
''' Units: flows in m³/s, volumes in hm³, CAV areas in km², evaporation in mm per month. Inside a
''' month every volume is turned into the flow that would carry it over that month.
''' </summary>
Public Module modFonteZecaOOK

    ' Flows are solved in integer units of 0.000001 m³/s and costs in hundredths, so the
    ' out-of-kilter method ends after a finite number of steps.
    Private Const EscalaVaz As Double = 1000000
    Private Const EscalaCusto As Double = 100
    Private Const CapInfinita As Long = 1000000000000000L

    ' Costs (before scaling). A point's priority P (1 = served first) costs 10 P - 1000 per unit
    ' delivered or stored up to the target, as the point Custo of the results gives it.
    ' Link losses must happen before any delivery, so their arcs pull harder than any priority.
    ' Water leaves the network at a point with outgoing links only when the links cannot carry it.
    Private Const CustoPerda As Double = -2000
    Private Const CustoVertNo As Double = 2000
    Private Const CustoVertRes As Double = 1

    ' Losses, return flows and evaporation depend on the flows; they are fixed from the previous
    ' pass and the month is solved again until they settle.
    Private Const MaxPassos As Integer = 30
    Private Const TolerPasso As Double = 0.001

    Private NumArcos As Integer
    Private ArcIni(), ArcFim() As Integer
    Private ArcInf(), ArcSup(), ArcCusto(), ArcFluxo() As Long

    ''' <summary>
    ''' Solves scenario QualRodada (year QualAno of it when the run goes year by year) and stores
    ''' its months. Returns False when a month's network has no feasible flow (for example a link
    ''' minimum that no water can reach) or on an error.
    ''' </summary>
    Public Function NetFlowV5(ByVal QualRodada As Integer, ByVal QualAno As Integer, ByVal NumMaxPto As Integer, ByVal NumMaxLnk As Integer, ByVal Fr As frmCalculo, ByVal TotPto As Integer, ByVal TotLnk As Integer, ByVal TotRes As Integer, ByVal TotDem As Integer, ByVal TotPas As Integer, ByVal TotRsl As Integer) As Boolean

        Dim Slot, MesIni, MesFim, DesvNat As Integer
        Dim p, l, i, h, EH, IdxDad, IdxEH, Passo, NoFonte, NoSumidouro, Mes As Integer

        Try
            ' Which months this call computes, where the natural flows of its first month are,
            ' and the scenario slot of the result arrays (see AcqCalculaOOKAlgVbNET and CAR).
            If AcqModelo = AcqMod.AcqModCAR Then
                Slot = 1 : DesvNat = 0 : MesIni = 1 : MesFim = AcqTkG.AcqCAR_Horizonte * 12
            ElseIf AcqTkG.AcqTipoSimul = 0 Then
                Slot = 1 : DesvNat = 0
                If AcqTkG.AcqNumEH > 1 Then
                    ' One call per year; the state of each year follows the storage.
                    MesIni = (QualRodada - 1) * 12 + 1 : MesFim = QualRodada * 12
                Else
                    MesIni = 1 : MesFim = AcqTkG.AcqDuracao * 12
                End If
            Else
                ' Scenario j starts in year j of the natural flows, as the data file's DurIni.
                Slot = QualRodada : DesvNat = (QualRodada - 1) * 12
                If AcqTkG.AcqOptCalc = 1 Then
                    MesIni = (QualAno - 1) * 12 + 1 : MesFim = QualAno * 12
                Else
                    MesIni = 1 : MesFim = AcqTkG.AcqHorizonte * 12
                End If
            End If

            NoFonte = NumMaxPto + 1
            NoSumidouro = NumMaxPto + 2

            ' Storage at the start of the first month.
            Dim Vol(NumMaxPto) As Double
            For p = 1 To NumMaxPto
                If AcqDadNPto(p).AcqTipo = 2 Then
                    If MesIni = 1 Then
                        Vol(p) = AcqDadNPto(p).AcqVolIni
                    Else
                        Vol(p) = AcqResNPto(p, Slot, MesIni - 1).AcqVolFim
                    End If
                End If
            Next

            ' A point with an outgoing link is not an outlet of the network.
            Dim TemSaida(NumMaxPto) As Boolean
            For l = 1 To NumMaxLnk
                If AcqDadNLnk(l).AcqPtoIni > 0 Then TemSaida(AcqDadNLnk(l).AcqPtoIni) = True
            Next

            Dim Perda(NumMaxLnk), Forn(NumMaxPto), Evap(NumMaxPto), VolFim(NumMaxPto) As Double
            Dim ArcLnk(NumMaxLnk), ArcPerda(NumMaxLnk), ArcDem(NumMaxPto), ArcVert(NumMaxPto) As Integer
            Dim ArcVol(NumMaxPto, 3) As Integer
            Dim Retorno(NumMaxPto), FornUsado(NumMaxPto) As Double
            Dim VazNat(NumMaxPto) As Double

            For h = MesIni To MesFim
                ' The state is set at the start of each year from the storage of the subsystem.
                If h = MesIni Or (h - 1) Mod 12 = 0 Then EH = AcqEstadoHidrologico(NumMaxPto, Vol)
                If AcqTkG.AcqOptCalc = 1 Then
                    ' The data hold one year per state, as the data file writes them.
                    IdxDad = ((h - 1) Mod 12) + 1 : IdxEH = EH
                Else
                    IdxDad = h : IdxEH = 1
                End If
                Mes = ((h - 1) Mod 12) + 1
                ' hm³ carried by 1 m³/s over this calendar month.
                Dim DataMes As Date = AcqTkG.AcqDataHoraIni.AddMonths(DesvNat + h - 1)
                Dim CV As Double = Date.DaysInMonth(DataMes.Year, DataMes.Month) * 86400.0 / 1000000.0

                For p = 1 To NumMaxPto
                    VazNat(p) = AcqDadNPtoDur(p, DesvNat + h).AcqVazNat
                    ' A passage point's releases enter with its natural flow.
                    If AcqDadNPto(p).AcqTipo = 1 Then VazNat(p) += AcqDadNPtoDurHoriz(p, h).AcqPasLanc
                    Forn(p) = 0
                    Evap(p) = AcqVolEvaporado(p, Vol(p), Mes)
                Next
                For l = 1 To NumMaxLnk
                    Perda(l) = 0
                Next

                For Passo = 1 To MaxPassos
                    NumArcos = 0
                    ReDim ArcIni(16), ArcFim(16), ArcInf(16), ArcSup(16), ArcCusto(16), ArcFluxo(16)

                    ' Return flows: a fraction of what a demand received enters other points.
                    For p = 1 To NumMaxPto
                        Retorno(p) = 0 : FornUsado(p) = Forn(p)
                    Next
                    For p = 1 To NumMaxPto
                        If AcqDadNPto(p).AcqTipo = 3 Then
                            For i = 1 To 3
                                If AcqDadNPtoNLanc(p, i).AcqNumNoLanc > 0 Then
                                    Retorno(AcqDadNPtoNLanc(p, i).AcqNumNoLanc) += Forn(p) * AcqDadNPtoNLanc(p, i).AcqFracLanc
                                End If
                            Next
                        End If
                    Next

                    For p = 1 To NumMaxPto
                        ArcDem(p) = 0 : ArcVert(p) = 0
                        If AcqDadNPto(p).AcqTipo < 1 Or AcqDadNPto(p).AcqTipo > 3 Then Continue For
                        If VazNat(p) > 0 Then
                            AddArco(NoFonte, p, VazNat(p), VazNat(p), 0)
                        ElseIf VazNat(p) < 0 Then
                            AddArco(p, NoSumidouro, -VazNat(p), -VazNat(p), 0)
                        End If
                        If Retorno(p) > 0 Then AddArco(NoFonte, p, Retorno(p), Retorno(p), 0)

                        If AcqDadNPto(p).AcqTipo = 2 Then
                            Dim VMin, VMax, VMeta, Piso As Double
                            VMin = AcqDadNPto(p).AcqVolMin
                            VMax = AcqDadNPto(p).AcqVolMax
                            ' Evaporation takes at most the starting storage. It, and a negative
                            ' natural flow, may take the storage below the minimum, never below zero.
                            Evap(p) = Math.Min(Evap(p), Vol(p))
                            Piso = Math.Min(VMin, Math.Max(0, Vol(p) - Evap(p) + Math.Min(0, VazNat(p)) * CV))
                            VMeta = Math.Max(Piso, Math.Min(VMax, AcqDadNPtoNEhDurHoriz(p, IdxEH, IdxDad).AcqVmeta * VMax))
                            AddArco(NoFonte, p, Vol(p) / CV, Vol(p) / CV, 0)
                            If Evap(p) > 0 Then AddArco(p, NoSumidouro, Evap(p) / CV, Evap(p) / CV, 0)
                            ArcVol(p, 1) = AddArco(p, NoSumidouro, Piso / CV, Piso / CV, 0)
                            ArcVol(p, 2) = AddArco(p, NoSumidouro, 0, (VMeta - Piso) / CV, 10 * AcqDadNPtoNEh(p, IdxEH).AcqPriorVmeta - 1000)
                            ArcVol(p, 3) = AddArco(p, NoSumidouro, 0, Math.Max(0, VMax - VMeta) / CV, 0)
                            ArcVert(p) = AddArco(p, NoSumidouro, 0, -1, CustoVertRes)
                        Else
                            If AcqDadNPto(p).AcqTipo = 3 Then
                                ArcDem(p) = AddArco(p, NoSumidouro, 0, AcqDadNPtoNEhDurHoriz(p, IdxEH, IdxDad).AcqDem, 10 * AcqDadNPtoNEh(p, IdxEH).AcqPriorDem - 1000)
                            End If
                            ArcVert(p) = AddArco(p, NoSumidouro, 0, -1, If(TemSaida(p), CustoVertNo, 0))
                        End If
                    Next

                    For l = 1 To NumMaxLnk
                        ArcLnk(l) = 0 : ArcPerda(l) = 0
                        With AcqDadNLnk(l)
                            If .AcqPtoIni > 0 And .AcqPtoFim > 0 Then
                                ArcLnk(l) = AddArco(.AcqPtoIni, .AcqPtoFim, .AcqCmin, AcqDadNLnkNEhDurHoriz(l, IdxEH, IdxDad).AcqCmax, .AcqCost)
                                If Perda(l) > 0 Then ArcPerda(l) = AddArco(.AcqPtoFim, NoSumidouro, 0, Perda(l), CustoPerda)
                            End If
                        End With
                    Next
                    AddArco(NoSumidouro, NoFonte, 0, -1, 0)

                    If Not AcqResolveOOK(NoSumidouro) Then Return False

                    ' Fix losses, deliveries and evaporation from this pass; stop once they settle.
                    Dim Mudou As Double = 0
                    For l = 1 To NumMaxLnk
                        If ArcLnk(l) > 0 Then
                            Dim Nova As Double = AcqDadNLnk(l).AcqCoef * Fluxo(ArcLnk(l))
                            Mudou = Math.Max(Mudou, Math.Abs(Nova - Fluxo(ArcPerda(l))))
                            Perda(l) = Nova
                        End If
                    Next
                    For p = 1 To NumMaxPto
                        If ArcDem(p) > 0 Then
                            Mudou = Math.Max(Mudou, Math.Abs(Fluxo(ArcDem(p)) - Forn(p)))
                            Forn(p) = Fluxo(ArcDem(p))
                        End If
                        If AcqDadNPto(p).AcqTipo = 2 Then
                            VolFim(p) = (Fluxo(ArcVol(p, 1)) + Fluxo(ArcVol(p, 2)) + Fluxo(ArcVol(p, 3))) * CV
                            ' Evaporation is taken on the mean storage of the month.
                            Dim NovaEvap As Double = Math.Min(AcqVolEvaporado(p, (Vol(p) + VolFim(p)) / 2, Mes), Vol(p))
                            Mudou = Math.Max(Mudou, Math.Abs(NovaEvap - Evap(p)) / CV)
                            If Mudou >= TolerPasso And Passo < MaxPassos Then Evap(p) = NovaEvap
                        End If
                    Next
                    If Mudou < TolerPasso Then Exit For
                Next Passo

                ' Results of the month: the flows of the last solved pass.
                AcqResNEh(Slot, h) = EH
                For l = 1 To NumMaxLnk
                    If ArcLnk(l) > 0 Then
                        With AcqResNLnk(l, Slot, h)
                            .AcqVazMin = AcqDadNLnk(l).AcqCmin
                            .AcqVazMax = AcqDadNLnkNEhDurHoriz(l, IdxEH, IdxDad).AcqCmax
                            .AcqVazOtima = Fluxo(ArcLnk(l))
                            .AcqVazPerda = Fluxo(ArcPerda(l))
                            .AcqCusto = AcqDadNLnk(l).AcqCost
                        End With
                    End If
                Next
                For p = 1 To NumMaxPto
                    If AcqDadNPto(p).AcqTipo < 1 Or AcqDadNPto(p).AcqTipo > 3 Then Continue For
                    Dim Aflu As Double = 0, Eflu As Double = 0
                    For l = 1 To NumMaxLnk
                        If ArcLnk(l) > 0 Then
                            If AcqDadNLnk(l).AcqPtoFim = p Then Aflu += Fluxo(ArcLnk(l)) - Fluxo(ArcPerda(l))
                            If AcqDadNLnk(l).AcqPtoIni = p Then Eflu += Fluxo(ArcLnk(l))
                        End If
                    Next
                    With AcqResNPto(p, Slot, h)
                        .AcqVazNat = VazNat(p)
                        .AcqVazAflu = Aflu
                        .AcqTransfDe = Retorno(p)
                        Select Case AcqDadNPto(p).AcqTipo
                            Case 2
                                ' Spill and evaporation are given as flows over the month, so
                                ' VolFim = VolIni + CV (VazNat + VazAflu + TransfDe - VazEflu - Evap - VolVert).
                                .AcqVolIni = Vol(p)
                                .AcqVolFim = VolFim(p)
                                .AcqVolMeta = AcqDadNPtoNEhDurHoriz(p, IdxEH, IdxDad).AcqVmeta * AcqDadNPto(p).AcqVolMax
                                .AcqVolVert = Fluxo(ArcVert(p))
                                .AcqEvap = Evap(p) / CV
                                .AcqVazEflu = Eflu
                                .AcqCusto = 10 * AcqDadNPtoNEh(p, IdxEH).AcqPriorVmeta - 1000
                            Case 3
                                .AcqDemanda = AcqDadNPtoNEhDurHoriz(p, IdxEH, IdxDad).AcqDem
                                .AcqDeficit = Math.Max(0, .AcqDemanda - Fluxo(ArcDem(p)))
                                Dim Para As Double = 0
                                For i = 1 To 3
                                    If AcqDadNPtoNLanc(p, i).AcqNumNoLanc > 0 Then Para += FornUsado(p) * AcqDadNPtoNLanc(p, i).AcqFracLanc
                                Next
                                .AcqTransfPara = Para
                                .AcqVazEflu = Eflu + Fluxo(ArcVert(p))
                                .AcqCusto = 10 * AcqDadNPtoNEh(p, IdxEH).AcqPriorDem - 1000
                            Case Else
                                .AcqPasLanc = AcqDadNPtoDurHoriz(p, h).AcqPasLanc
                                .AcqVazEflu = Eflu + Fluxo(ArcVert(p))
                        End Select
                    End With
                Next
                For p = 1 To NumMaxPto
                    If AcqDadNPto(p).AcqTipo = 2 Then Vol(p) = VolFim(p)
                Next
            Next h

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Hydrological state of a year: the first state whose boundary (AcqFrontEH, in %) is not below
    ''' the useful storage of the subsystem's reservoirs (all reservoirs if none is marked). State 1
    ''' without states.
    ''' </summary>
    Private Function AcqEstadoHidrologico(ByVal NumMaxPto As Integer, ByVal Vol() As Double) As Integer
        If AcqTkG.AcqOptCalc <> 1 Or AcqTkG.AcqNumEH <= 1 Then Return 1
        Dim p, i As Integer
        Dim Soma, SomaMin, SomaMax As Double
        Dim Marcado As Boolean = False
        For p = 1 To NumMaxPto
            If AcqDadNPto(p).AcqTipo = 2 And AcqDadNPto(p).AcqSubsist <> 0 Then Marcado = True
        Next
        For p = 1 To NumMaxPto
            If AcqDadNPto(p).AcqTipo = 2 And (AcqDadNPto(p).AcqSubsist <> 0 Or Not Marcado) Then
                Soma += Vol(p) : SomaMin += AcqDadNPto(p).AcqVolMin : SomaMax += AcqDadNPto(p).AcqVolMax
            End If
        Next
        If SomaMax <= SomaMin Then Return AcqTkG.AcqNumEH
        Dim Pct As Double = (Soma - SomaMin) / (SomaMax - SomaMin) * 100
        For i = 1 To AcqTkG.AcqNumEH
            If Pct <= AcqDadNEh(i).AcqFrontEH Then Return i
        Next
        Return AcqTkG.AcqNumEH
    End Function

    ''' <summary>
    ''' Volume (hm³) evaporated in a month from a reservoir holding Volume: the month's evaporation
    ''' (mm) times the area (km²) read off its CAV table by linear interpolation.
    ''' </summary>
    Private Function AcqVolEvaporado(ByVal p As Integer, ByVal Volume As Double, ByVal Mes As Integer) As Double
        If AcqDadNPto(p).AcqTipo <> 2 Or AcqDadNPto(p).AcqNRowCAV = 0 Then Return 0
        Dim n As Integer = AcqDadNPto(p).AcqNRowCAV
        Dim Area As Double = AcqDadNPtoNCAV(p, n).AcqArea
        Dim i As Integer
        If Volume <= AcqDadNPtoNCAV(p, 1).AcqVolume Then
            Area = AcqDadNPtoNCAV(p, 1).AcqArea
        Else
            For i = 2 To n
                If Volume <= AcqDadNPtoNCAV(p, i).AcqVolume Then
                    Dim V0 As Double = AcqDadNPtoNCAV(p, i - 1).AcqVolume, V1 As Double = AcqDadNPtoNCAV(p, i).AcqVolume
                    Dim A0 As Double = AcqDadNPtoNCAV(p, i - 1).AcqArea, A1 As Double = AcqDadNPtoNCAV(p, i).AcqArea
                    Area = If(V1 > V0, A0 + (A1 - A0) * (Volume - V0) / (V1 - V0), A1)
                    Exit For
                End If
            Next
        End If
        Return Math.Max(0, AcqDadNPtoDur12(p, Mes).AcqEvap / 1000.0 * Area)
    End Function

    ''' <summary>
    ''' Adds an arc with bounds and unit cost in m³/s and cost units; Sup -1 is unbounded.
    ''' Returns the arc's number (from 1).
    ''' </summary>
    Private Function AddArco(ByVal NoIni As Integer, ByVal NoFim As Integer, ByVal Inf As Double, ByVal Sup As Double, ByVal Custo As Double) As Integer
        NumArcos += 1
        If NumArcos > UBound(ArcIni) Then
            ReDim Preserve ArcIni(NumArcos * 2), ArcFim(NumArcos * 2), ArcInf(NumArcos * 2), ArcSup(NumArcos * 2), ArcCusto(NumArcos * 2), ArcFluxo(NumArcos * 2)
        End If
        ArcIni(NumArcos) = NoIni
        ArcFim(NumArcos) = NoFim
        ArcInf(NumArcos) = CLng(Math.Round(Inf * EscalaVaz))
        ArcSup(NumArcos) = If(Sup < 0, CapInfinita, CLng(Math.Round(Sup * EscalaVaz)))
        ArcCusto(NumArcos) = CLng(Math.Round(Custo * EscalaCusto))
        ArcFluxo(NumArcos) = 0
        Return NumArcos
    End Function

    Private Function Fluxo(ByVal Arco As Integer) As Double
        If Arco = 0 Then Return 0
        Return ArcFluxo(Arco) / EscalaVaz
    End Function

    ''' <summary>
    ''' Out-of-kilter method (Fulkerson) for the minimum-cost circulation of the arcs built by
    ''' AddArco over nodes 1 to NumNos. An arc is in kilter when its reduced cost
    ''' c + pi(ini) - pi(fim) is positive and the flow is at the lower bound, negative and the flow
    ''' is at the upper bound, or zero and the flow within the bounds. Each arc out of kilter is
    ''' brought in by augmenting along a cycle of admissible arcs, or, when none closes, by raising
    ''' the potentials of the nodes not reached. Returns False when the bounds admit no circulation.
    ''' </summary>
    Private Function AcqResolveOOK(ByVal NumNos As Integer) As Boolean
        Dim Pi(NumNos) As Long
        Dim Ant(NumNos), Fila(NumNos) As Integer
        Dim Rotulo(NumNos) As Boolean
        Dim a, b, u, v, Ini, Fim, Raiz, Alvo As Integer
        Dim Red, Falta, Delta As Long
        Dim Aumenta As Boolean

        For a = 1 To NumArcos
            If ArcInf(a) > ArcSup(a) Then Return False
        Next

        ' Arcs leaving and entering each node, as index lists.
        Dim PrimSai(NumNos + 1), PrimEnt(NumNos + 1), ListaSai(NumArcos), ListaEnt(NumArcos) As Integer
        For a = 1 To NumArcos
            PrimSai(ArcIni(a)) += 1 : PrimEnt(ArcFim(a)) += 1
        Next
        Dim SomaS As Integer = 0, SomaE As Integer = 0, Tmp As Integer
        For u = 1 To NumNos + 1
            Tmp = PrimSai(u) : PrimSai(u) = SomaS : SomaS += Tmp
            Tmp = PrimEnt(u) : PrimEnt(u) = SomaE : SomaE += Tmp
        Next
        Dim PosS(NumNos), PosE(NumNos) As Integer
        For a = 1 To NumArcos
            ListaSai(PrimSai(ArcIni(a)) + PosS(ArcIni(a))) = a : PosS(ArcIni(a)) += 1
            ListaEnt(PrimEnt(ArcFim(a)) + PosE(ArcFim(a))) = a : PosE(ArcFim(a)) += 1
        Next

        For a = 1 To NumArcos
            Do
                Red = ArcCusto(a) + Pi(ArcIni(a)) - Pi(ArcFim(a))
                If ArcFluxo(a) < ArcInf(a) Or (Red < 0 And ArcFluxo(a) < ArcSup(a)) Then
                    Aumenta = True
                    Falta = AcqResidualMais(a, Red)
                    Raiz = ArcFim(a) : Alvo = ArcIni(a)
                ElseIf ArcFluxo(a) > ArcSup(a) Or (Red > 0 And ArcFluxo(a) > ArcInf(a)) Then
                    Aumenta = False
                    Falta = AcqResidualMenos(a, Red)
                    Raiz = ArcIni(a) : Alvo = ArcFim(a)
                Else
                    Exit Do
                End If

                ' Search the admissible arcs from Raiz; Ant(v) is the arc that reached v
                ' (negative when it is crossed backwards).
                For u = 1 To NumNos
                    Rotulo(u) = False : Ant(u) = 0
                Next
                Dim Cab As Integer = 0, Cauda As Integer = 0
                Rotulo(Raiz) = True : Fila(Cauda) = Raiz : Cauda += 1
                Do While Cab < Cauda And Not Rotulo(Alvo)
                    u = Fila(Cab) : Cab += 1
                    For Tmp = PrimSai(u) To PrimSai(u + 1) - 1
                        b = ListaSai(Tmp) : v = ArcFim(b)
                        If Not Rotulo(v) AndAlso AcqResidualMais(b, ArcCusto(b) + Pi(u) - Pi(v)) > 0 Then
                            Rotulo(v) = True : Ant(v) = b : Fila(Cauda) = v : Cauda += 1
                        End If
                    Next
                    For Tmp = PrimEnt(u) To PrimEnt(u + 1) - 1
                        b = ListaEnt(Tmp) : v = ArcIni(b)
                        If Not Rotulo(v) AndAlso AcqResidualMenos(b, ArcCusto(b) + Pi(v) - Pi(u)) > 0 Then
                            Rotulo(v) = True : Ant(v) = -b : Fila(Cauda) = v : Cauda += 1
                        End If
                    Next
                Loop

                If Rotulo(Alvo) Then
                    ' Augment around the cycle: the path Raiz -> Alvo, closed by arc a.
                    Delta = Falta
                    v = Alvo
                    Do While v <> Raiz
                        b = Ant(v)
                        If b > 0 Then
                            Delta = Math.Min(Delta, AcqResidualMais(b, ArcCusto(b) + Pi(ArcIni(b)) - Pi(ArcFim(b))))
                            v = ArcIni(b)
                        Else
                            Delta = Math.Min(Delta, AcqResidualMenos(-b, ArcCusto(-b) + Pi(ArcIni(-b)) - Pi(ArcFim(-b))))
                            v = ArcFim(-b)
                        End If
                    Loop
                    v = Alvo
                    Do While v <> Raiz
                        b = Ant(v)
                        If b > 0 Then
                            ArcFluxo(b) += Delta : v = ArcIni(b)
                        Else
                            ArcFluxo(-b) -= Delta : v = ArcFim(-b)
                        End If
                    Loop
                    ArcFluxo(a) += If(Aumenta, Delta, -Delta)
                Else
                    ' No cycle: raise the potentials of the nodes not reached by the least amount
                    ' that makes a new arc admissible or brings arc a to zero reduced cost.
                    Delta = Long.MaxValue
                    For b = 1 To NumArcos
                        Ini = ArcIni(b) : Fim = ArcFim(b)
                        If Rotulo(Ini) <> Rotulo(Fim) Then
                            Red = ArcCusto(b) + Pi(Ini) - Pi(Fim)
                            If Rotulo(Ini) And Red > 0 And ArcFluxo(b) < ArcSup(b) Then Delta = Math.Min(Delta, Red)
                            If Rotulo(Fim) And Red < 0 And ArcFluxo(b) > ArcInf(b) Then Delta = Math.Min(Delta, -Red)
                        End If
                    Next
                    Red = ArcCusto(a) + Pi(ArcIni(a)) - Pi(ArcFim(a))
                    If ArcFluxo(a) >= ArcInf(a) And ArcFluxo(a) <= ArcSup(a) And Red <> 0 Then Delta = Math.Min(Delta, Math.Abs(Red))
                    If Delta = Long.MaxValue Then Return False
                    For u = 1 To NumNos
                        If Not Rotulo(u) Then Pi(u) += Delta
                    Next
                End If
            Loop
        Next
        Return True
    End Function

    ' How much an arc's flow may rise, or fall, without moving it away from its kilter state.
    Private Function AcqResidualMais(ByVal a As Integer, ByVal Red As Long) As Long
        If Red > 0 Then Return Math.Max(0, ArcInf(a) - ArcFluxo(a))
        Return Math.Max(0, ArcSup(a) - ArcFluxo(a))
    End Function

    Private Function AcqResidualMenos(ByVal a As Integer, ByVal Red As Long) As Long
        If Red < 0 Then Return Math.Max(0, ArcFluxo(a) - ArcSup(a))
        Return Math.Max(0, ArcFluxo(a) - ArcInf(a))
    End Function

End Module
