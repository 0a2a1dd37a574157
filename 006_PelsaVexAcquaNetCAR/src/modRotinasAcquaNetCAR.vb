' Computes risk-aversion curves for a group of reservoirs and shows them in a spreadsheet and a
' chart. AcqCalculaCAR reads the network from the working Jet database. For each withdrawal flow
' in the configured range it repeatedly sets the starting storage of the selected reservoirs,
' builds and solves the network-flow model, and adjusts the starting percentage until the final
' and minimum normalized storage meet the configured targets. The monthly starting volumes from
' the accepted attempt are written to AcqResulCAR. AcqMontaPlanResulCAR loads those rows into a
' sheet with one column per flow, and AcqMontaGrafResulCAR draws one line per column from that
' sheet, so it must run after the sheet is filled.
Option Strict On
Option Explicit On

Imports OleDb
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modFonteZecaOOK
Imports LorlaRel.NDK
Imports FarPoint.Win.Spread
Imports Steema.TeeChart

Public Module modRotinasAcquaNetCAR
    ''' <summary>
    ''' Holds indices 0 to 21 once AcqMontaIdioma has run: 0-3 label the flow sheet, 4-19 feed the
    ''' progress form and message boxes, and 20-21 title the chart axes. Each routine that reads it
    ''' calls AcqMontaIdioma first, because the array is empty until then.
    ''' </summary>
    Private TxtIdioma() As String   'Idioma das mensagens da UI

    ''' <summary>
    ''' Calcula as Curvas de Aversão a Risco (CAR) para o Sistema
    ''' </summary> 
    ''' <param name="GisViewer">Visualizador de mapas principal</param> 
    ''' <param name="GisMiniViewer">MiniVisualizador de mapas</param> 
    ''' <param name="AcqIsol">Indica se o programa está ou não isolado (single)</param> 
    ''' <returns>True se OK, False se não</returns> 
    Public Function AcqCalculaCAR(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, AcqIsol As Boolean) As Boolean

        ' Progress window for the whole run. Each early Exit Function below leaves the Boolean
        ' result at its default False, so the caller receives True only after every flow has been
        ' saved and the database compacted.
        Dim frmCalcCAR = New frmCalculo             'Form de execução do cálculo

        Dim K, Z As Integer

        Dim AcqTemConv As Boolean

        Dim AcqCARNumAnos As Integer
        ' Target final storage, in percent of useful volume, which the last month of each attempt
        ' is compared against.
        Dim AcqCARReservaiP1 As Single
        Dim AcqDVr As Single
        Dim AcqDepVaz As Single
        ' Totals of maximum and minimum volume over the selected reservoirs, used as the bounds
        ' when storage is normalized to 0-100 %.
        Dim AcqSmaxResSE, AcqSminResSE As Single
        ' Despite its name, this holds the configured starting percentage. It seeds the first
        ' attempt, is the reference for the minimum-storage test, and is the value the trial
        ' percentage is reset to when a step would push it to zero or below.
        Dim AcqCARVmaxAtual As Single
        ' Trial starting storage, in percent of useful volume, for the current attempt. It is not
        ' reset between flows, so each new flow starts from the value reached for the previous
        ' one.
        Dim AcqCARDerivadaVaz As Single
        ' Final-month normalized storage per attempt, at indices 1 to 100. The previous entry is
        ' used to detect stagnation.
        Dim AcqCARGarantia() As Single
        ' Step applied to the trial percentage after each attempt. It stays 0 when the attempt
        ' converges without choosing a step.
        Dim AcqDerivGarantVazao() As Single
        ' Monthly sum of starting volumes over the selected reservoirs for the accepted attempt,
        ' before normalization.
        Dim AcqCarSalv() As Single
        Dim AcqSeqFNor() As Single
        Dim AcqDgar As Single

        ' Messages must be loaded before the validation below can show any of them.
        AcqMontaIdioma()

        Dim cn As OleDbConnection = Nothing

        Try

            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                          "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            cn.Open()

            'Verifica se existem objetos
            Dim cmd As OleDbCommand
            Dim MyDataReader As OleDbDataReader
            Dim AcqNumFEA(3), AcqNumEAP, AcqNumLnk As Integer

            ' Counts rows in five feature tables: 1 holds the count used as AcqNumEAP, 2-4 fill
            ' AcqNumFEA(1..3), and 5 holds the link count.
            For J = 1 To 5
                cmd = New OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(J) & "_FEA", cn)
                MyDataReader = cmd.ExecuteReader()
                If MyDataReader.Read() Then
                    Select Case J
                        Case 1
                            AcqNumEAP = CInt(MyDataReader(0))
                        Case 2
                            AcqNumFEA(1) = CInt(MyDataReader(0))
                        Case 3
                            AcqNumFEA(2) = CInt(MyDataReader(0))
                        Case 4
                            AcqNumFEA(3) = CInt(MyDataReader(0))
                        Case 5
                            AcqNumLnk = CInt(MyDataReader(0))
                    End Select
                End If
                MyDataReader.Close()
                MyDataReader = Nothing
                cmd.Dispose()
                ' Only tables 2 and 3 and the links must be non-empty. Tables 1 and 4 may
                ' legitimately have zero rows.
                If J = 2 And AcqNumFEA(1) = 0 Then
                    MessageBox.Show(TxtIdioma(9), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
                If J = 3 And AcqNumFEA(2) = 0 Then
                    MessageBox.Show(TxtIdioma(10), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
                If J = 5 And AcqNumLnk = 0 Then
                    MessageBox.Show(TxtIdioma(11), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
            Next J

            Dim AcqNumPtos As Integer
            ' Total number of points across the four node tables. It sizes the
            ' position-to-NumPonto map built below, and links are kept separate.
            AcqNumPtos = AcqNumEAP + AcqNumFEA(1) + AcqNumFEA(2) + AcqNumFEA(3)

            'Verifica se rede foi modificada (precisa ser salva)
            If AcqMudouRede Then
                ' The calculation requires a saved network. If the user declines, or the save
                ' leaves AcqMudouRede still set (for example because the dialog was cancelled),
                ' the routine stops without calculating.
                If MessageBox.Show(TxtIdioma(12), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    AcqRedeAcquaNetSalvaComo()
                    If AcqMudouRede Then
                        cn.Close()
                        Exit Function
                    End If
                Else
                    cn.Close()
                    Exit Function
                End If
            End If

            frmCalcCAR.Show()
            frmCalcCAR.Cursor = Cursors.WaitCursor
            frmCalcCAR.lblVazao.Text = TxtIdioma(4)
            frmCalcCAR.lblTentativa.Text = TxtIdioma(5)
            frmCalcCAR.lblCalculo.Text = TxtIdioma(6)
            frmCalcCAR.Text = TxtIdioma(8)
            frmCalcCAR.Refresh()

            'Verifica o número do último reservatório
            Dim AcqNumUltRes As Integer
            AcqNumUltRes = 0
            ' Finds the largest NumPonto across the four node tables. AcqDadCAR and the result
            ' matrices are indexed directly by NumPonto rather than by position, so they must
            ' reach this value.
            For K = 1 To 4
                cmd = New OleDbCommand("SELECT MAX(NumPonto) FROM " & AcqNomeTabela(K) & "_FEA", cn)
                MyDataReader = cmd.ExecuteReader()
                If MyDataReader.Read() Then
                    If Not MyDataReader.IsDBNull(0) Then
                        If CInt(MyDataReader(0)) > AcqNumUltRes Then AcqNumUltRes = CInt(MyDataReader(0))
                    End If
                End If
                MyDataReader.Close()
                MyDataReader = Nothing
                cmd.Dispose()
            Next K

            'Verifica o número do último link
            Dim AcqNumUltLnk As Integer
            AcqNumUltLnk = 0
            cmd = New OleDbCommand("SELECT MAX(UID) FROM Tk_Lnk_FEA", cn)
            MyDataReader = cmd.ExecuteReader()
            If MyDataReader.Read() Then
                ' The link-count check above guarantees the table has rows, so MAX(UID) is not
                ' null here.
                AcqNumUltLnk = CInt(MyDataReader(0))
            End If
            MyDataReader.Close()
            MyDataReader = Nothing
            cmd.Dispose()

            'Redimensiona os vetores de ponteiros
            ReDim AcqNumPtoArqDados(AcqNumPtos)
            ' K is a 1-based running position, and element 0 is unused. Points are stored grouped
            ' by table order and, within each table, by ascending NumPonto.
            K = 0
            For J = 1 To 4
                cmd = New OleDbCommand("SELECT NumPonto FROM " & AcqNomeTabela(J) & "_FEA ORDER BY NumPonto", cn)
                MyDataReader = cmd.ExecuteReader()
                While MyDataReader.Read()
                    K = K + 1
                    AcqNumPtoArqDados(K) = CInt(MyDataReader(0))
                End While
                MyDataReader.Close()
                MyDataReader = Nothing
                cmd.Dispose()
            Next J

            ' Same 1-based position map, here for link UIDs in ascending order.
            ReDim AcqNumLnkArqDados(AcqNumLnk)
            K = 0
            cmd = New OleDbCommand("SELECT UID FROM Tk_Lnk_FEA ORDER BY UID", cn)
            MyDataReader = cmd.ExecuteReader()
            While MyDataReader.Read()
                K = K + 1
                AcqNumLnkArqDados(K) = CInt(MyDataReader(0))
            End While
            MyDataReader.Close()
            MyDataReader = Nothing
            cmd.Dispose()

            'Atenção: utilizamos, nas rotinas de montagem e leitura dos arquivos de dados do
            '         Out-of-Kilter, a seguinte convenção:
            '         - arcos constituintes de sistemas de adução: custos proporcionais ao comprimento
            '         - arcos estritamente hidráulicos: custos proporcionais ao quadrado do comprimento
            '         - arcos de demanda e reservatórios de equilíbrio: custo zero

            ReDim AcqDadCAR(AcqNumUltRes)
            'Seleciona apenas os reservatórios que fazem parte do sistema que se está analisando
            cmd = New OleDbCommand("SELECT NumPonto, VolMax, VolMin " &
                                   "FROM Tk_Res_FEA " &
                                   "WHERE CAR_Subsist = 1 " &
                                   "ORDER BY NumPonto", cn)
            ' Only reservoirs flagged CAR_Subsist = 1 form the equivalent reservoir. Their bounds
            ' are summed; for example, volumes 100/20 and 60/10 give AcqSmaxResSE 160 and
            ' AcqSminResSE 30.
            MyDataReader = cmd.ExecuteReader()
            While MyDataReader.Read()
                AcqDadCAR(CInt(MyDataReader(0))).AcqResSE = True
                AcqDadCAR(CInt(MyDataReader(0))).AcqResVmax = CSng(MyDataReader(1))
                AcqSmaxResSE = AcqSmaxResSE + AcqDadCAR(CInt(MyDataReader(0))).AcqResVmax
                AcqDadCAR(CInt(MyDataReader(0))).AcqResVmin = CSng(MyDataReader(2))
                AcqSminResSE = AcqSminResSE + AcqDadCAR(CInt(MyDataReader(0))).AcqResVmin
            End While
            MyDataReader.Close()
            MyDataReader = Nothing
            cmd.Dispose()

            ' The connection is closed before the long iteration. Each save step opens its own
            ' connection later.
            cn.Close()

            ' Run settings: horizon in years, target final storage, the flow range and step, the
            ' demand node whose withdrawal is varied, and the starting percentage.
            With AcqTkG
                AcqCARNumAnos = .AcqCAR_Horizonte
                AcqCARReservaiP1 = .AcqCAR_Reserva
                AcqDepVaz = .AcqCAR_Qmin
                AcqDgar = .AcqCAR_Qmax
                AcqDVr = .AcqCAR_Qpasso
                AcqCAR_DemNoRet = .AcqCAR_NoDem
                AcqCARVmaxAtual = .AcqCAR_VminHoriz
            End With

            'Define o número de pontos de vazão de retirada a calcular
            Dim NumPontosVazRet As Integer
            ' The number of flows covers the range inclusively; for example, Qmin 1, Qmax 3 and
            ' step 0.5 give (3-1)/0.5+1 = 5 flows. A zero or negative step computes only Qmin.
            If AcqDVr > 0 Then
                NumPontosVazRet = CInt((AcqDgar - AcqDepVaz) / AcqDVr + 1)
            Else
                NumPontosVazRet = 1
            End If

            ' The flow bar counts flows, and the attempt bar counts up to the 100-attempt limit
            ' used below.
            With frmCalcCAR.pbarVazao
                .Minimum = 0
                .Maximum = NumPontosVazRet
            End With
            With frmCalcCAR.pbarTentativa
                .Minimum = 0
                .Maximum = 100
            End With
            frmCalcCAR.Refresh()

            'Inicia o cálculo da CAR
            For K = 1 To NumPontosVazRet
                frmCalcCAR.lblVazao.Text = TxtIdioma(4) & " " & (AcqDepVaz + (K - 1) * AcqDVr).ToString("0.000") & " m³/s"
                frmCalcCAR.pbarVazao.Value = K
                frmCalcCAR.Refresh()

                ' This is the withdrawal for the current pass, and it is also the Qret key stored
                ' with the saved results.
                AcqCAR_DemNoRetVaz = AcqDepVaz + (K - 1) * AcqDVr
                AcqTemConv = False

                ' Reset per flow, so the stagnation test and the step history never mix values
                ' from different flows.
                ReDim AcqCARGarantia(100)
                ReDim AcqDerivGarantVazao(100)

                'Inicia o cálculo
                Dim N As Integer
                ' At most 100 attempts per flow. Each attempt re-solves the whole horizon with a
                ' new starting storage.
                For N = 1 To 100
                    'Apaga matrizes de resultados se já possuir dados
                    ReDim AcqResNEh(1, AcqCARNumAnos * 12)
                    ' Result matrices are cleared for each attempt and sized by the last link or
                    ' point number and by the number of months in the horizon.
                    ReDim AcqResNLnk(AcqNumUltLnk, 1, AcqCARNumAnos * 12)
                    ReDim AcqResNPto(AcqNumUltRes, 1, AcqCARNumAnos * 12)

                    frmCalcCAR.lblCalculo.Text = TxtIdioma(14)
                    frmCalcCAR.Refresh()

                    ' Only the very first attempt of the first flow is seeded from the settings.
                    If K = 1 And N = 1 Then AcqCARDerivadaVaz = AcqCARVmaxAtual
                    frmCalcCAR.lblTentativa.Text = TxtIdioma(5) & " " & CStr(N) & ": " & TxtIdioma(15) & " " & AcqCARDerivadaVaz.ToString("0.00") & " %"
                    frmCalcCAR.pbarTentativa.Value = N
                    frmCalcCAR.Refresh()

                    For J = 1 To AcqNumUltRes
                        With AcqDadCAR(J)
                            ' Starting volume is the trial percentage of each reservoir's useful
                            ' range above its minimum; for example, 50 % with Vmax 100 and Vmin 20
                            ' gives 0.5*80+20 = 60.
                            If .AcqResSE Then .AcqResSEVini = (AcqCARDerivadaVaz / 100) * (.AcqResVmax - .AcqResVmin) + .AcqResVmin
                        End With
                    Next J

                    ' If building the data file fails, the routine ends with result False and
                    ' shows no message of its own.
                    If Not AcqMontaVarArqDadosOOK(AcqNumUltRes, AcqNumUltLnk) Then
                        frmCalcCAR.Cursor = Cursors.Default
                        frmCalcCAR.Close()
                        Exit Function
                    End If

                    frmCalcCAR.lblCalculo.Text = TxtIdioma(16)
                    frmCalcCAR.Refresh()

                    ' Solves the monthly network flow for the horizon. If it finds no solution,
                    ' the routine stops for all flows.
                    If Not NetFlowV5(1, 1, AcqNumUltRes, AcqNumUltLnk, Nothing, AcqNumPtos, AcqNumLnk,
                                     AcqNumFEA(1), AcqNumFEA(2), AcqNumEAP, AcqNumFEA(3)) Then
                        frmCalcCAR.Cursor = Cursors.Default
                        MessageBox.Show(TxtIdioma(17), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frmCalcCAR.Close()
                        Return False
                    End If

                    'os reservatórios deverão ter volume inicial = volume final da matriz de resultados e = volume inicial da matriz de dados

                    'começa Encontra os reservatórios equivalente ao sistema

                    'Tenho que ler o volume final em cada mês dos reservatórios mais nada
                    Dim AcqRes() As Single
                    ReDim AcqRes(AcqCARNumAnos * 12)

                    ' Builds the equivalent-reservoir series by summing end-of-month volume over
                    ' the selected reservoirs. The month index is (year-1)*12+month, so year 2,
                    ' month 3 is index 15.
                    For J = 1 To AcqNumUltRes
                        If AcqDadCAR(J).AcqResSE Then
                            For I1 = 1 To AcqCARNumAnos
                                For T1 = 1 To 12
                                    AcqRes((I1 - 1) * 12 + T1) += AcqResNPto(J, 1, ((I1 - 1) * 12 + T1)).AcqVolFim
                                Next T1
                            Next I1
                        End If
                    Next J

                    'Fim Encontra os reservatórios equivalente ao sistema

                    ReDim AcqSeqFNor(AcqCARNumAnos * 12)

                    For I1 = 1 To AcqCARNumAnos
                        For T1 = 1 To 12
                            ' Normalizes to percent of total useful volume; for example, a sum of
                            ' 120 with bounds 30 and 160 gives (120-30)/130*100 ≈ 69.2 %.
                            AcqSeqFNor((I1 - 1) * 12 + T1) = (AcqRes((I1 - 1) * 12 + T1) - AcqSminResSE) / (AcqSmaxResSE - AcqSminResSE) * 100
                        Next T1
                    Next I1

                    'Encontra o volume nomalizado final do mês de dezembro
                    AcqCARGarantia(N) = AcqSeqFNor(AcqCARNumAnos * 12)
                    'Fim Encontra o volume normalizado final do mês de dezembro

                    'Encontra o volume útil normalizado mínimo
                    'os reservatórios equivalentes tem seus volumes normalizados
                    Dim AcqVNormMin As Single

                    ' Starts at 100, the top of the normalized scale, so any month below full
                    ' lowers the minimum.
                    AcqVNormMin = 100
                    For I1 = 1 To AcqCARNumAnos
                        For T1 = 1 To 12
                            If AcqSeqFNor((I1 - 1) * 12 + T1) < AcqVNormMin Then AcqVNormMin = AcqSeqFNor((I1 - 1) * 12 + T1)
                        Next T1
                    Next I1

                    'Fim Encontra o volume útil normalizado mínimo

                    Dim AcqDif, AcqDVnormMin As Single
                    ' AcqDif is target minus final storage, and is positive when the series ends
                    ' too low. AcqDVnormMin is the starting percentage minus the lowest monthly
                    ' storage, and is positive when storage dips below where it started.
                    AcqDif = AcqCARReservaiP1 - AcqCARGarantia(N)
                    AcqDVnormMin = AcqCARVmaxAtual - AcqVNormMin

                    'começa Se atingiu convergência
                    'entro com a diferença entre o Vmaxatual e a derivada nessa vazão atual em vref e a diferença de volumes mínimos 
                    'em vvref, 
                    'se vref <=0.1% e vre <=0.1% entao não há aumento de volume para o novo ciclo e fim
                    'caso contrário se vref <=0.1% mas vvref <0 então akm é menos e senão
                    'amk deve ser maior que akm p.astase ver se será aumento de volume para próximo ciclo.

                    If System.Math.Abs(AcqDif) <= 0.1 Then
                        ' On the final-storage target within 0.1 point: the attempt converges
                        ' unless the minimum dips more than 0.1 below the starting percentage, in
                        ' which case the start is raised by that dip.
                        If System.Math.Abs(AcqDVnormMin) <= 0.1 Then
                            AcqTemConv = True
                        ElseIf AcqDVnormMin < 0 Then
                            AcqTemConv = True
                        ElseIf AcqDVnormMin > 0 Then
                            AcqDerivGarantVazao(N) = AcqDVnormMin
                        End If
                    ElseIf AcqDif < 0 Then
                        ' The series ends above target. The attempt converges if the minimum
                        ' matches the start; otherwise it steps down or up according to
                        ' AcqDVnormMin.
                        If System.Math.Abs(AcqDVnormMin) <= 0.1 Then
                            AcqTemConv = True
                        ElseIf AcqDVnormMin < 0 Then
                            ' When both differences are negative, the step closer to zero is
                            ' taken; for example, Dif -3 and DVnormMin -5 give a step of -3.
                            If AcqDif >= AcqDVnormMin Then
                                AcqDerivGarantVazao(N) = AcqDif
                            Else
                                AcqDerivGarantVazao(N) = AcqDVnormMin
                            End If
                        ElseIf AcqDVnormMin > 0 Then
                            AcqDerivGarantVazao(N) = AcqDVnormMin
                        End If
                    ElseIf AcqDif > 0 Then
                        ' The series ends below target, so the start is raised by at least the
                        ' shortfall.
                        If System.Math.Abs(AcqDVnormMin) <= 0.1 Then
                            AcqDerivGarantVazao(N) = AcqDif
                        ElseIf AcqDVnormMin < 0 Then
                            AcqDerivGarantVazao(N) = AcqDif
                        ElseIf AcqDVnormMin > 0 Then
                            ' When both differences are positive, the larger one is taken; for
                            ' example, 2 and 4 give a step of 4.
                            If AcqDif >= AcqDVnormMin Then
                                AcqDerivGarantVazao(N) = AcqDif
                            Else
                                AcqDerivGarantVazao(N) = AcqDVnormMin
                            End If
                        End If
                    End If
                    If AcqTemConv = False Then
                        ' VB evaluates And before Or here. The attempt is also accepted when the
                        ' trial sits at the starting percentage and would go lower, or sits at 100
                        ' % and would go higher, since the trial cannot move past either bound.
                        If AcqCARDerivadaVaz = AcqCARVmaxAtual And AcqDerivGarantVazao(N) < 0 Or AcqCARDerivadaVaz = 100 And AcqDerivGarantVazao(N) > 0 Then AcqTemConv = True
                    End If
                    'Fim Se atingiu convergência

                    If AcqTemConv = False Then
                        If N < 100 Then
                            'começa Reinicia e executa mais uma vez 
                            If N > 1 Then
                                ' When the final storage barely moved from the previous attempt
                                ' (within 0.1 point), the previous step is doubled; for example, a
                                ' previous step of 2 becomes 4.
                                If System.Math.Abs(AcqCARGarantia(N) - AcqCARGarantia(N - 1)) <= 0.1 Then AcqDerivGarantVazao(N) = 2 * AcqDerivGarantVazao(N - 1)
                            End If
                            ' The new trial is capped at 100 and reset to the starting percentage
                            ' if it would reach zero or below; for example, 40 + 70 gives 100, and
                            ' 40 - 50 gives the starting percentage.
                            If AcqCARDerivadaVaz + AcqDerivGarantVazao(N) > 0 Then
                                If AcqCARDerivadaVaz + AcqDerivGarantVazao(N) < 100 Then
                                    AcqCARDerivadaVaz += AcqDerivGarantVazao(N)
                                Else
                                    AcqCARDerivadaVaz = 100
                                End If
                            Else
                                AcqCARDerivadaVaz = AcqCARVmaxAtual
                            End If
                            'Fim Reinicia e executa mais uma vez 
                        Else
                            ' After 100 attempts the last results are accepted, so a curve is
                            ' still saved for this flow.
                            MessageBox.Show(TxtIdioma(18), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            AcqTemConv = True
                        End If
                    End If

                    If AcqTemConv Then
                        ' Sums the starting volumes (not the final ones) of the accepted attempt.
                        ' This is the curve that gets stored.
                        ReDim AcqCarSalv(AcqCARNumAnos * 12)
                        For J = 1 To AcqNumUltRes
                            If AcqDadCAR(J).AcqResSE Then
                                For I1 = 1 To AcqCARNumAnos
                                    For T1 = 1 To 12
                                        AcqCarSalv((I1 - 1) * 12 + T1) += AcqResNPto(J, 1, ((I1 - 1) * 12 + T1)).AcqVolIni
                                    Next T1
                                Next I1
                            End If
                        Next J

                        frmCalcCAR.lblCalculo.Text = TxtIdioma(19)
                        frmCalcCAR.Refresh()

                        ' Old results are erased only before the first flow, so later flows append
                        ' to the same table.
                        If K = 1 Then AcqApagaResultadosBco()

                        'Salvando os volumes normalizados iniciais
                        cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                                 "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
                        ' A fresh connection is needed because the first one was closed before the
                        ' iteration.
                        cn.Open()

                        cmd = New OleDbCommand
                        cmd.Connection = cn

                        Dim trans As OleDbTransaction
                        ' All months of one flow are inserted in a single transaction and
                        ' committed together.
                        trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                        cmd.Transaction = trans

                        cmd.CommandText = ("INSERT INTO AcqResulCAR " &
                                           "(Qret, NumValor, VolIni) VALUES (@A, @B, @C)")

                        ' One row per month, storing normalized starting storage; for example, a
                        ' sum of 95 with bounds 30 and 160 stores 50. NumValor is the month index
                        ' that AcqMontaPlanResulCAR orders by.
                        For Z = 1 To AcqCARNumAnos * 12
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@A", AcqCAR_DemNoRetVaz)
                            cmd.Parameters.AddWithValue("@B", Z)
                            cmd.Parameters.AddWithValue("@C", (AcqCarSalv(Z) - AcqSminResSE) / (AcqSmaxResSE - AcqSminResSE) * 100)
                            cmd.ExecuteNonQuery()
                        Next Z

                        trans.Commit()

                        cmd.Dispose()
                        cn.Close()

                        ' Leaves the attempt loop so the next flow starts.
                        Exit For
                    End If
                Next N

            Next K
            'Término Calcula a curva Xi

            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                 "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            cn.Open()

            cmd = New OleDbCommand
            cmd.Connection = cn

            Dim trans2 As OleDbTransaction
            trans2 = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd.Transaction = trans2

            ' Marks in the general settings that curve results now exist.
            cmd.CommandText = ("UPDATE Tk_Gerais SET CAR_TemResul = 1")
            cmd.ExecuteNonQuery()

            trans2.Commit()

            cmd.Dispose()
            cn.Close()

            frmCalcCAR.lblCalculo.Text = TxtIdioma(13)
            frmCalcCAR.Refresh()

            ' Compaction runs only after every flow has been saved.
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)

            frmCalcCAR.Cursor = Cursors.Default
            frmCalcCAR.Close()

            AcqCalculaCAR = True

        Catch ex As Exception
            ' Closing an OleDbConnection that is already closed has no effect, so this works
            ' wherever the failure occurred.
            If cn IsNot Nothing Then cn.Close()
            frmCalcCAR.Cursor = Cursors.Default
            frmCalcCAR.Close()
            MessageBox.Show(TxtIdioma(7) & " AcqCalculaCAR." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            AcqCalculaCAR = False
        End Try

    End Function

    ''' <summary>
    ''' Plots one line series per column of a sheet filled by AcqMontaPlanResulCAR. The series title
    ''' comes from the column header (the flow), and each point comes from a row, labelled with the
    ''' row header (month/year). The left axis is fixed at 0-100 % in steps of 10.
    ''' </summary>
    Public Sub AcqMontaGrafResulCAR(QualTChart As TChart, QualPlanSheet As SheetView)

        Dim K As Integer
        Dim I As Integer

        AcqMontaIdioma()

        With QualTChart
            .Series.Clear()
            .Aspect.View3D = False
            .Legend.Visible = True
            .Legend.LegendStyle = LegendStyles.Series
            .Header.Visible = False
            With .Axes.Bottom
                .Title.Angle = 0
                .Title.Caption = TxtIdioma(20)
            End With
            With .Axes.Left
                .AutomaticMinimum = False
                .Minimum = 0
                .AutomaticMaximum = False
                .Maximum = 100
                .Increment = 10
                .Title.Angle = 90
                .Title.Caption = TxtIdioma(21)
            End With
            ' One series per flow column. Series are cleared first, so repeated calls do not
            ' accumulate lines.
            For K = 0 To QualPlanSheet.ColumnCount - 1
                Dim line1 As New Steema.TeeChart.Styles.Line
                .Series.Add(line1)
                With line1
                    .Marks.Visible = False
                    With .Pointer
                        .HorizSize = 3
                        .VertSize = 3
                        .Style = Steema.TeeChart.Styles.PointerStyles.Circle
                        ' Pointer outline and line pen reuse the series colour, so markers and
                        ' line match.
                        .Pen.Color = .Color
                        .Visible = True
                    End With
                    With .LinePen
                        .Width = 1
                        .Color = .Color
                    End With
                    .VertAxis = Steema.TeeChart.Styles.VerticalAxis.Left
                    .Title = QualPlanSheet.ColumnHeader.Cells(0, K).Text
                    .ShowInLegend = True
                    For I = 0 To QualPlanSheet.RowCount - 1
                        ' Values are read through CDbl of the cell text, so every cell must hold
                        ' text convertible to a number.
                        .Add(CDbl(QualPlanSheet.Cells(I, K).Text), QualPlanSheet.RowHeader.Cells(I, 0).Text, .Color)
                    Next I

                End With
            Next K
        End With

    End Sub

    ''' <summary>
    ''' Fills TxtIdioma for the language in AcqQualIdioma. The array is re-created on each call.
    ''' </summary>
    Private Sub AcqMontaIdioma()

        'Carrega o array de mensagens, conforme o idioma
        ReDim TxtIdioma(21)
        ' If AcqQualIdioma is none of the three languages, every entry stays Nothing.
        Select Case AcqQualIdioma
            Case AcqIdioma.Português
                TxtIdioma(0) = "Ano inicial"
                TxtIdioma(1) = "Ano final"
                TxtIdioma(2) = "Qmed (m³/s)"
                TxtIdioma(3) = "Garantia (%)"
                TxtIdioma(4) = "Vazão de Retirada atual:"
                TxtIdioma(5) = "Tentativa"
                TxtIdioma(6) = "Iniciando ..."
                TxtIdioma(7) = "Erro na rotina"
                TxtIdioma(8) = "Andamento do cálculo..."
                TxtIdioma(9) = "Para efetuar os cálculos é necessário que exista pelo menos um reservatório."
                TxtIdioma(10) = "Para efetuar os cálculos é necessário que exista pelo menos uma demanda."
                TxtIdioma(11) = "Para efetuar os cálculos é necessário que exista pelo menos um link."
                TxtIdioma(12) = "Para efetuar os cálculos é obrigatório salvar a rede do AcquaNet. Deseja salvar a rede agora?"
                TxtIdioma(13) = "Salvando e compactando rede AcquaNet..."
                TxtIdioma(14) = "Montando o arquivo de dados:"
                TxtIdioma(15) = "Volume inicial ="
                TxtIdioma(16) = "Calculando..."
                TxtIdioma(17) = "Não existe solução possível utilizando o algoritmo Out-of-Kilter."
                ' The 100 in this message matches the attempt limit in AcqCalculaCAR.
                TxtIdioma(18) = "O processo de cálculo das Curvas de Aversão a Risco não convergiu em " & 100 & " tentativas. A Curva de " &
                "Aversão a Risco, para a Vazão de Retirada atual, será apresentada com os últimos valores obtidos."
                TxtIdioma(19) = "Salvando resultados ..."
                TxtIdioma(20) = "Mês / Ano"
                TxtIdioma(21) = "% do Volume Útil"
            Case AcqIdioma.Inglês
                TxtIdioma(0) = "Beginning Year"
                TxtIdioma(1) = "Final Year"
                TxtIdioma(2) = "Qavg (m³/s)"
                TxtIdioma(3) = "Reliability (%)"
                TxtIdioma(4) = "Current withdrawal flow:"
                TxtIdioma(5) = "Attempt"
                TxtIdioma(6) = "Starting ..."
                TxtIdioma(7) = "Error in the routine"
                TxtIdioma(8) = "Calculation progress..."
                TxtIdioma(9) = "To effect the calculations it´s necessary that at least one reservoir exists."
                TxtIdioma(10) = "To effect the calculations it´s necessary that at least one demand exists."
                TxtIdioma(11) = "To effect the calculations it´s necessary that at least one link exists."
                TxtIdioma(12) = "To effect the calculations it´s mandatory to save the AcquaNet network. Do you want to save the network now?"
                TxtIdioma(13) = "Saving and compacting AcquaNet network..."
                TxtIdioma(14) = "Building the data file:"
                TxtIdioma(15) = "Initial volume ="
                TxtIdioma(16) = "Calculating..."
                TxtIdioma(17) = "There is no possible solution using the Out-of-Kilter algorithm."
                TxtIdioma(18) = "The Risk Aversion Curves calculation process did not converge in " & 100 & " attempts. The Risk " &
                "Aversion Curve, for the current withdrawal flow, will be shown with the last values obtained."
                TxtIdioma(19) = "Saving results ..."
                TxtIdioma(20) = "Month / Year"
                TxtIdioma(21) = "% of Useful Volume"
            Case AcqIdioma.Espanhol
                TxtIdioma(0) = "Año inicial"
                TxtIdioma(1) = "Año final"
                TxtIdioma(2) = "Qmed (m³/s)"
                TxtIdioma(3) = "Garantía (%)"
                TxtIdioma(4) = "Caudal de extracción actual:"
                TxtIdioma(5) = "Intento"
                TxtIdioma(6) = "Iniciando ..."
                TxtIdioma(7) = "Error en la rutina"
                TxtIdioma(8) = "Procesando el cálculo..."
                TxtIdioma(9) = "Para realizar los cálculos es necesario que exista por lo menos un almacenamiento de agua."
                TxtIdioma(10) = "Para realizar los cálculos es necesario que exista por lo menos una demanda."
                TxtIdioma(11) = "Para realizar los cálculos es necesario que exista por lo menos un vínculo."
                TxtIdioma(12) = "Para realizar los cálculos es obligatorio guardar la red de AcquaNet. ¿Desea guardar la red ahora?"
                TxtIdioma(13) = "Guardando y compactando la red AcquaNet..."
                TxtIdioma(14) = "Montando el archivo de datos:"
                TxtIdioma(15) = "Volumen inicial ="
                TxtIdioma(16) = "Calculando..."
                TxtIdioma(17) = "No existe solución posible utilizando el algoritmo Out-of-Kilter."
                TxtIdioma(18) = "El proceso de cálculo de las Curvas de Aversión al Riesgo no convergió en " & 100 & " intentos. La Curva de " &
                "Aversión al Riesgo, para el caudal de extracción actual, se presentará con los últimos valores obtenidos."
                TxtIdioma(19) = "Guardando resultados ..."
                TxtIdioma(20) = "Mes / Año"
                TxtIdioma(21) = "% del Volumen Útil"
        End Select

    End Sub

    ''' <summary>
    ''' Lays out the result sheet (one column per flow, one row per month of the horizon) and fills
    ''' it from AcqResulCAR in column-major order.
    ''' </summary>
    Public Sub AcqMontaPlanResulCAR(QualPlanSheet As SheetView)

        Dim J, I, K As Integer
        Dim AcqMesAno As String
        Dim cmd As OleDbCommand = Nothing
        Dim cn As OleDbConnection
        Dim MyDataReader As OleDbDataReader
        Dim AcqNomeDosMeses As String

        'Insere a data do início da A.H. na lista de meses/anos
        AcqNomeDosMeses = AcqNomeMeses
        ' Rotates the month-name string so the simulation's start month comes first. It treats
        ' each name as three characters, matching the Substring(I*3-3, 3) reads below. For a start
        ' in month 3, the text from index 6 is followed by the first 6 characters.
        AcqMesAno = AcqNomeDosMeses.Substring((AcqTkG.AcqDataHoraIni.Month - 1) * 3, AcqNomeDosMeses.Length - ((AcqTkG.AcqDataHoraIni.Month - 1) * 3)) & AcqNomeDosMeses.Substring(0, (AcqTkG.AcqDataHoraIni.Month - 1) * 3)
        AcqNomeDosMeses = Nothing

        With QualPlanSheet
            'Redimensiona o número de colunas e de linhas
            If AcqTkG.AcqCAR_Qpasso > 0 Then
                ' Uses the same flow count formula as AcqCalculaCAR, so columns line up with the
                ' flows that were saved.
                .ColumnCount = CInt((AcqTkG.AcqCAR_Qmax - AcqTkG.AcqCAR_Qmin) / AcqTkG.AcqCAR_Qpasso + 1)
            Else
                .ColumnCount = 1
            End If

            .RowCount = AcqTkG.AcqCAR_Horizonte * 12

            If .RowCount > 0 Then
                ' Skipped when the horizon is zero, since the formatting range below needs at
                ' least one row.
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                For K = 0 To .ColumnCount - 1
                    Dim AcqVr As Single
                    AcqVr = AcqTkG.AcqCAR_Qmin + AcqTkG.AcqCAR_Qpasso * K
                    .ColumnHeader.Cells(0, K).Text = AcqVr.ToString("0.000") & " m³/s"
                Next K

                'Inicia o preenchimento da planilha        
                For J = 1 To AcqTkG.AcqCAR_Horizonte
                    For I = 1 To 12
                        ' Row labels combine the rotated month name with the horizon year counted
                        ' from 1. For example, with a March start, row 0 shows the third name
                        ' followed by /1.
                        .RowHeader.Cells((J - 1) * 12 + I - 1, 0).Text = AcqMesAno.Substring(I * 3 - 3, 3) & "/" & J.ToString()
                    Next I
                Next J

                .ColumnHeader.Rows(0).Height = 27
                .RowHeader.Columns(0).Width = 56

                For K = 0 To .ColumnCount - 1
                    .Columns(K).Width = 120
                Next K

                Dim cll As Cell
                ' Whole data area is centred, uses the AcqCellNum01 format, starts at 0 and is
                ' locked against editing.
                cll = .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                cll.HorizontalAlignment = CellHorizontalAlignment.Center
                cll.VerticalAlignment = CellVerticalAlignment.Center
                cll.CellType = AcqCellNum01
                cll.Value = 0
                cll.Locked = True

            End If
        End With

        'Prepara para ler os dados de volumes normalizados
        cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                 "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        cn.Open()

        ' Ordering by Qret and then NumValor returns each flow's months in sequence, with flows
        ' ascending, which matches column order from Qmin upward.
        cmd = New OleDbCommand("SELECT VolIni FROM AcqResulCAR " & "ORDER BY Qret, NumValor;", cn)
        MyDataReader = cmd.ExecuteReader()

        K = 0 'Coluna
        J = 0 'Linha

        With MyDataReader
            While .Read()
                QualPlanSheet.Cells(J, K).Value = .GetValue(.GetOrdinal("VolIni"))
                J = J + 1
                ' Wraps to the next column after RowCount values. This relies on each flow having
                ' exactly Horizonte*12 rows, which is what the save loop writes.
                If J = QualPlanSheet.RowCount Then
                    J = 0
                    K = K + 1
                End If
            End While
            .Close()
        End With
        cmd.Dispose()
        cn.Close()

    End Sub

    ''' <summary>
    ''' Lays out an empty sheet with four leading columns (start year, end year, mean flow,
    ''' reliability) followed by one column per month of the horizon. No data is written here.
    ''' </summary>
    Public Sub AcqMontaPlanVazAfluCAR(QualPlanSheet As SheetView, AcqHorizonteCAR As Integer)

        Dim J, I As Integer
        Dim AcqMesAno As String
        Dim AcqNomeDosMeses As String

        AcqMontaIdioma()

        'Insere a data do início da A.H. na lista de meses/anos
        AcqNomeDosMeses = AcqNomeMeses
        AcqMesAno = AcqNomeDosMeses.Substring((AcqTkG.AcqDataHoraIni.Month - 1) * 3, AcqNomeDosMeses.Length - ((AcqTkG.AcqDataHoraIni.Month - 1) * 3)) & AcqNomeDosMeses.Substring(0, (AcqTkG.AcqDataHoraIni.Month - 1) * 3)
        AcqNomeDosMeses = Nothing

        With QualPlanSheet
            'Redimensiona o número de colunas e de linhas
            .ColumnCount = 4 + (AcqHorizonteCAR * 12)
            ' One row per horizon-long window inside AcqDuracao; for example, 30 and 5 give 26
            ' rows.
            .RowCount = AcqTkG.AcqDuracao - AcqHorizonteCAR + 1

            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(0)
                .ColumnHeader.Cells(0, 1).Text = TxtIdioma(1)
                .ColumnHeader.Cells(0, 2).Text = TxtIdioma(2)
                .ColumnHeader.Cells(0, 3).Text = TxtIdioma(3)

                For J = 1 To AcqHorizonteCAR
                    For I = 1 To 12
                        ' Month headers start after the four fixed columns, at index 4, and repeat
                        ' the rotated month names for each horizon year.
                        .ColumnHeader.Cells(0, (J - 1) * 12 + I + 3).Text = AcqMesAno.Substring(I * 3 - 3, 3)
                    Next I
                Next J

                .RowHeader.Visible = False
                ' Freezes the four descriptive columns so they stay visible while the month
                ' columns scroll.
                .FrozenColumnCount = 4

                For I = 0 To .ColumnCount - 1
                    .Columns(I).Width = 80
                Next I

                Dim cll As Cell
                cll = .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                cll.HorizontalAlignment = CellHorizontalAlignment.Center
                cll.VerticalAlignment = CellVerticalAlignment.Center
                cll.BackColor = Color.White
                cll.Locked = True
                cll.Value = 0

                ' Year columns, the mean flow column, the reliability column and the month columns
                ' each get their own numeric cell type.
                .Cells(0, 0, .RowCount - 1, 1).CellType = AcqCellNum05

                .Cells(0, 2, .RowCount - 1, 2).CellType = AcqCellNum01

                .Cells(0, 3, .RowCount - 1, 3).CellType = AcqCellNum07

                .Cells(0, 4, .RowCount - 1, .ColumnCount - 1).CellType = AcqCellNum01

            End If

        End With

    End Sub

End Module
