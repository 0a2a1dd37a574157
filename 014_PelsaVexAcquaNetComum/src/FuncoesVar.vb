' Sizes the per-point, per-link and MPS arrays and computes per-step conversion factors, both
' driven by the shared DT setting. DimensionVar first fixes N, the number of time steps. It then
' sizes every point and link series to N and sets their starting values. Finally it sizes the four
' MPS arrays from the entity counts, scaled by the optimization type. Because ReDim runs without
' Preserve, calling DimensionVar again discards any data already stored in these arrays. CalcCv
' returns one factor per month, or a single factor.
Option Strict On
Option Explicit On

Imports PelsaVex.AcquaNetComum.Variaveis
Public Class FuncoesVar
    Shared Sub DimensionVar(ByRef Ponto() As Ponto, ByRef Link() As Link, ByRef MPS As Mps, ByVal NANOS As Integer, ByVal NPONTOS As Integer, ByVal NLINKS As Integer, ByVal NLINKS_CS_NO As Integer, ByVal NLINKS_CS_RES As Integer, ByVal NLINKS_CS_DEM As Integer, ByVal NLINKS_CHEGAM_DEM As Integer, ByVal NLINKS_SAEM_DEM As Integer, ByVal NUMNO As Integer, ByVal NUMRES As Integer, ByVal NUMDEM As Integer, ByVal NUMDEMLANC As Integer, ByVal Tipo As TipoOtm)
        Dim i As Integer
        Dim j As Integer
        Dim N As Integer

        'Redimensiona matriz de pontos
        If DT = enmDT.Mensal Then
            N = NANOS * 12
        Else
            N = NANOS
        End If

        ReDim Ponto(NPONTOS - 1)
        ReDim Link(NLINKS - 1)

        For i = 0 To NPONTOS - 1
            ' QEflu gets N + 1 elements (indices 0 to N), one more than the other series.
            ReDim Ponto(i).Dem(N - 1), Ponto(i).VMeta(N - 1), Ponto(i).QNat(N - 1), Ponto(i).Evap(N - 1), Ponto(i).QAflu(N - 1), Ponto(i).QEflu(N), Ponto(i).TransfDe(N - 1), Ponto(i).TransfPara(N - 1), Ponto(i).IsInRows(N - 1), Ponto(i).IsInDemRows(N - 1), Ponto(i).VFimMes(N - 1), Ponto(i).VIniMes(N - 1), Ponto(i).PasLanc(N - 1)
        Next
        For i = 0 To NPONTOS - 1
            ' TabAVC starts with a single element and the straight-line coefficients at zero.
            ReDim Ponto(i).TabAVC(0)
            Ponto(i).TabAVCReta.CoefA = 0.0
            Ponto(i).TabAVCReta.CoefB = 0.0
            For j = 0 To N - 1
                Ponto(i).VMeta(j) = 1 'VARIÁVEL USADA NA LEITURA DO TABAVC
            Next
            Ponto(i).TemLanc = False
        Next

        'REDIMENSIONA MATRIZ DE LINKS
        For i = 0 To NLINKS - 1
            ' Each link starts with capacity 10000 and IsInFo False in every step.
            ReDim Link(i).IsInFo(N - 1)
            ReDim Link(i).CMax(N - 1)
            For j = 0 To N - 1
                Link(i).CMax(j) = 10000.0
                Link(i).IsInFo(j) = False
            Next
        Next

        'Redimensiona matriz MPS
        Dim TpLength_Bound As Integer
        Dim TpLength_Column As Integer
        Dim TpLength_Rhs As Integer
        Dim TpLength_Row As Integer
        ' If Tipo matches none of these cases, all four lengths stay 0, and the ReDim calls below
        ' create empty arrays.
        Select Case Tipo
            ' Example: NUMNO = 3, NUMDEM = 2, NUMRES = 1 and N = 12 give Rhs (3+2+1+1)*12 = 84 and
            ' Row 85; every case adds one extra row slot.
            Case TipoOtm.PL
                'Bound
                TpLength_Bound = (2 * NLINKS + 2 * NUMRES + NUMDEMLANC) * N + NUMRES
                'Column
                TpLength_Column = (NLINKS + NUMRES + NUMRES + NLINKS_CS_NO + NLINKS_CS_RES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NLINKS_CHEGAM_DEM + NLINKS_CS_DEM + NUMDEM + NUMDEM + NUMDEMLANC + NUMDEMLANC) * N
                'Rhs
                TpLength_Rhs = (NUMNO + NUMDEM + NUMRES + NUMRES) * N
                'Row
                TpLength_Row = (NUMNO + NUMDEM + NUMRES + NUMRES) * N + 1
            ' PLAM reserves 200 times the per-step space and PNLSP 20 times, but the lone NUMRES
            ' terms are added once; only PL counts NUMDEMLANC among bounds.
            Case TipoOtm.PLAM
                'Bound
                TpLength_Bound = 200 * (2 * NLINKS + 2 * NUMRES) * N + NUMRES
                'Column
                TpLength_Column = NUMRES + 200 * (NLINKS_CS_NO + NLINKS_CS_RES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NLINKS_CHEGAM_DEM + NLINKS_CS_DEM + NUMDEM + NUMDEM + NUMDEMLANC) * N
                'Rhs
                TpLength_Rhs = 200 * (NUMNO + NUMDEM + NUMRES + NUMRES) * N
                'Row
                TpLength_Row = 200 * (NUMNO + NUMDEM + NUMRES + NUMRES) * N + 1
            Case TipoOtm.PNLSP
                'Bound
                TpLength_Bound = 20 * (2 * NLINKS + 2 * NUMRES) * N + NUMRES
                'Column
                TpLength_Column = NUMRES + 20 * (NLINKS_CS_NO + NLINKS_CS_RES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NUMRES + NLINKS_CHEGAM_DEM + NLINKS_CS_DEM + NUMDEM + NUMDEM + NUMDEMLANC) * N
                'Rhs
                TpLength_Rhs = 20 * (NUMNO + NUMDEM + NUMRES + NUMRES) * N
                'Row
                TpLength_Row = 20 * (NUMNO + NUMDEM + NUMRES + NUMRES) * N + 1
        End Select
        ' The lengths are element counts, so the upper bound is length minus one.
        ReDim MPS.Rhs(TpLength_Rhs - 1)
        ReDim MPS.Bound(TpLength_Bound - 1)
        ReDim MPS.Column(TpLength_Column - 1)
        ReDim MPS.Row(TpLength_Row - 1)
    End Sub
    ''' <summary>
    ''' Monthly DT gives twelve factors, DiasMes(j) * CInt(DT) / 30 / 1000000. A 30-day month yields
    ''' CInt(DT) / 1000000 and a 31-day month 31/30 of that. Any other DT yields one factor,
    ''' CInt(DT) / 1000000.
    ''' </summary>
    Shared Function CalcCv() As Double()
        Dim Cv() As Double
        If Variaveis.DT = enmDT.Mensal Then
            ReDim Cv(11)
            For j As Integer = 0 To 11
                Cv(j) = ((Variaveis.DiasMes(j) * CInt(DT)) / 30) / 1000000
            Next
        Else
            ReDim Cv(0)
            Cv(0) = CInt(DT) / 1000000
        End If
        Return Cv
    End Function
End Class
