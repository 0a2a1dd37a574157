' Turns stored simulation results into per-month percentages or values on a spreadsheet, then
' hands that sheet to the charting routine. AcqCalcResulPTfal reads each selected result's demand
' and deficit series from a Jet database. For every month it counts the runs that fail against a
' tolerance read from Tk_Gerais, and writes the failure percentage into that result's column.
' AcqCalcResulPTprob reads a prepared probability sheet whose first column holds probability
' levels and whose other columns hold one block per result. It either interpolates values at a
' requested probability or, for AcqResProbVfim, interpolates the probability at which a requested
' value is reached. Both routines read module-level state (AcqVarResul, the result counts, AcqTkG
' horizon and duration, AcqResulSist, AcqEstaComparando and AcqResultadoPT) and end by calling
' AcqMontaGrafResulPt with the filled sheet and the graph bounds.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports OleDb
Imports System.Drawing

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Sheet rows are months, with row j-1 holding month j. Columns are results, or in system mode
    ''' the AcqOrdemResul of each summed group.
    ''' </summary>
    Public Sub AcqCalcResulPTfal(ByVal QualPlanSheet As SheetView, ByVal QualTChart As Steema.TeeChart.TChart,
                                 ByVal ValMaxGraf As Single, ByVal ValMinGraf As Single)

        Dim QtdFal As Integer

        ' Holds the tolerance as a whole-number percentage from TolerVaz. If Tk_Gerais returns no
        ' row, the previous result's value is kept, which is zero on the first result.
        Dim ValorCriFal As Integer
        Dim i, j, k, ContResul, ContComp As Integer
        Dim CmdLocal As OleDbCommand = Nothing
        Dim CnnLocal As OleDbConnection
        Dim DtrLocal As OleDbDataReader = Nothing

        ' Indexed as (month, run). The first index comes from NumValor and runs up to
        ' AcqHorizonte*12; the second comes from Rodada and runs up to AcqDuracao-AcqHorizonte+1.
        ' Index 0 is allocated but never read by the counting loops.
        Dim DemSolMes(,) As Single = Nothing
        Dim DefMes(,) As Single = Nothing
        ' QtdFalNo(i) counts the runs in which month i is judged a failure.
        Dim QtdFalNo() As Single
        ' Set only in comparison plus system mode, when the current result closes a group before
        ' the last result.
        Dim VerifContCis As Boolean

        CnnLocal = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb" &
                                       ";" & "Jet OLEDB:Database Password=<DATABASE_PASSWORD>")

        ' This connection stays open for the whole loop and is closed when the loop ends or fails.
        CnnLocal.Open()

        ' Order number of the group currently being summed in comparison mode.
        ContComp = 1

        Try

            ' The tolerance is re-read for every result because in comparison mode each result may
            ' come from a different network's database.
            For ContResul = 1 To AcqTotResulPT

                ' Comparison mode uses the connection of the result's network, which must already
                ' be open. This routine neither opens nor closes it.
                If Not AcqEstaComparando Then
                    With AcqVarResul(ContResul)
                        CmdLocal = New OleDbCommand("SELECT TolerVaz FROM Tk_Gerais", CnnLocal)
                    End With
                Else
                    With AcqVarResul(ContResul)
                        CmdLocal = New OleDbCommand("SELECT TolerVaz FROM Tk_Gerais", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                    End With
                End If

                DtrLocal = CmdLocal.ExecuteReader

                ' Only the first row is used.
                If DtrLocal.Read Then
                    ValorCriFal = DtrLocal.GetValue(DtrLocal.GetOrdinal("TolerVaz"))
                End If

                DtrLocal.Close()
                DtrLocal = Nothing
                CmdLocal.Dispose()

                ' The query text is built from the result's column list, table, filter column and
                ' element number, and rows come ordered by run, then month. The reader is then
                ' read through columns named Demanda and Deficit, so AcqNomeResul must yield
                ' columns with those names.
                If Not AcqEstaComparando Then
                    With AcqVarResul(ContResul)
                        CmdLocal = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " FROM " & .AcqNomeTab &
                                                    " WHERE " & .AcqTipoResul & " = " & .AcqNumElemento &
                                                    " ORDER BY Rodada, NumValor" & ";", CnnLocal)
                    End With
                Else
                    With AcqVarResul(ContResul)
                        CmdLocal = New OleDbCommand("SELECT Rodada, NumValor, " & .AcqNomeResul & " FROM " & .AcqNomeTab &
                                                    " WHERE " & .AcqTipoResul & " = " & .AcqNumElemento &
                                                    " ORDER BY Rodada, NumValor" & ";", AcqVarAnaComp(.AcqNumRede).CnxTrab)
                    End With
                End If

                DtrLocal = CmdLocal.ExecuteReader

                ' Outside system mode the arrays are rebuilt for each result, so each column
                ' counts only its own data. In system mode they are created at the first result
                ' and later cleared only after a group is written, which lets the += below add
                ' several results together.
                If Not AcqResulSist Then
                    ReDim DemSolMes(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                    ReDim DefMes(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                Else
                    If ContResul = 1 Then
                        ReDim DemSolMes(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                        ReDim DefMes(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                    End If
                End If

                ' Each row adds into cell (NumValor, Rodada). Both values must fall inside the
                ' array bounds, or the assignment throws and the Finally block runs.
                Do While DtrLocal.Read

                    DemSolMes(DtrLocal.GetValue(DtrLocal.GetOrdinal("NumValor")),
                              DtrLocal.GetValue(DtrLocal.GetOrdinal("Rodada"))) +=
                        CSng(DtrLocal.GetValue(DtrLocal.GetOrdinal("Demanda")))

                    DefMes(DtrLocal.GetValue(DtrLocal.GetOrdinal("NumValor")),
                           DtrLocal.GetValue(DtrLocal.GetOrdinal("Rodada"))) +=
                        CSng(DtrLocal.GetValue(DtrLocal.GetOrdinal("Deficit")))

                Loop

                DtrLocal.Close()
                DtrLocal = Nothing
                CmdLocal.Dispose()

                ' Cleared for each result so a group end found earlier cannot trigger a later
                ' write.
                VerifContCis = False

                If AcqEstaComparando And AcqResulSist Then
                    If ContResul < AcqTotResulPT Then
                        ' In compare mode a group ends when the next result has a higher order number
                        ' than the current group. ContComp starts at one and rises by one per
                        ' finished group.
                        If AcqVarResul(ContResul + 1).AcqOrdemResul > ContComp Then
                            ContComp += 1
                            VerifContCis = True
                        End If
                    End If
                End If

                ' Outside system mode, writes after every result. In system mode, writes after the
                ' last result and, in comparison mode, whenever a group ends. System mode without
                ' comparison therefore sums everything into one set written once.
                If Not AcqResulSist Or (AcqResulSist And ContResul = AcqTotResulPT) Or (AcqResulSist And VerifContCis) Then

                    ReDim QtdFalNo(AcqTkG.AcqHorizonte * 12)

                    ' A month fails in a run when deficit exceeds demand times the tolerance. "/"
                    ' is floating division, so 5/100 is 0.05; with demand 200, a deficit of 12
                    ' exceeds 10 and fails, while a deficit of 10 does not.
                    For i = 1 To AcqTkG.AcqHorizonte * 12

                        For k = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1

                            ' AcqDemProbFmes counts single failing months. Any other result type
                            ' counts month i only when months i and i+1 both fail in the same run,
                            ' so the last month's count always stays zero.
                            If AcqResultadoPT = AcqResulPT.AcqDemProbFmes Then
                                If DefMes(i, k) > DemSolMes(i, k) * (ValorCriFal / 100) Then
                                    QtdFalNo(i) += 1
                                End If
                            Else
                                If i < AcqTkG.AcqHorizonte * 12 Then
                                    If DefMes(i, k) > DemSolMes(i, k) * (ValorCriFal / 100) And
                                       DefMes(i + 1, k) > DemSolMes(i + 1, k) * (ValorCriFal / 100) Then
                                        QtdFalNo(i) += 1
                                    End If
                                End If
                            End If

                        Next k

                    Next i

                    ' The cell value is the share of runs that failed. For example, AcqDuracao 50
                    ' and AcqHorizonte 5 give 46 runs, and 23 failures write 50.
                    With QualPlanSheet

                        For j = 1 To AcqTkG.AcqHorizonte * 12
                            If Not AcqResulSist Then
                                .Cells(j - 1, ContResul - 1).BackColor =
                                    Color.FromArgb(AcqVarResul(ContResul).AcqCorR, AcqVarResul(ContResul).AcqCorG,
                                                   AcqVarResul(ContResul).AcqCorB)

                                .Cells(j - 1, ContResul - 1).Value = (QtdFalNo(j) /
                                        (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)) * 100
                            Else
                                ' In system mode the column is the group's order number, and the
                                ' colour comes from the result that closed the group.
                                .Cells(j - 1, AcqVarResul(ContResul).AcqOrdemResul - 1).BackColor =
                                    Color.FromArgb(AcqVarResul(ContResul).AcqCorR, AcqVarResul(ContResul).AcqCorG,
                                                   AcqVarResul(ContResul).AcqCorB)

                                .Cells(j - 1, AcqVarResul(ContResul).AcqOrdemResul - 1).Value = (QtdFalNo(j) /
                                        (AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)) * 100
                            End If
                        Next j

                    End With

                    QtdFal = 0
                    ' Clears the sums so the next group starts from zero.
                    ReDim DemSolMes(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)
                    ReDim DefMes(AcqTkG.AcqHorizonte * 12, AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1)

                End If

            Next ContResul

        Finally
            ' DtrLocal is set to Nothing after each normal close, so this closes only a reader
            ' left open by an exception. The local connection is closed whether the loop finishes
            ' or fails.
            If DtrLocal IsNot Nothing Then DtrLocal.Close()
            If CmdLocal IsNot Nothing Then CmdLocal.Dispose()
            CnnLocal.Close()
        End Try

        ' Reached only when the loop completes without an exception, so a failure skips the chart.
        AcqMontaGrafResulPt(QualTChart, ValMaxGraf, QualPlanSheet, ValMinGraf)

    End Sub

    ''' <summary>
    ''' ValProb is a probability level for most result types but a result value for AcqResProbVfim.
    ''' Searches treat each searched column of PlanSheetProb as ascending and stop at the first row
    ''' whose value is not below ValProb.
    ''' </summary>
    Public Sub AcqCalcResulPTprob(ByVal ValProb As Integer, ByVal PlanSheetProb As SheetView,
                                  ByVal PlanSheetResul As SheetView, ByVal QualTChart As Steema.TeeChart.TChart,
                                  ByVal ValMaxGraf As Single, ByVal ValMinGraf As Single)

        Dim corB, corG, corR As Integer

        Dim k, j, i As Integer

        Dim ValorProb, ValorProx As Single
        Dim ValorCelAtual, ValorCelAnt As Single
        Dim TotalResulPT As Integer
        Dim TotResulSist As Integer

        With PlanSheetProb

            Select Case AcqResultadoPT

                ' For these types the search runs on column 0 only, so one row index i serves
                ' every result and month.
                Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqDemProbDef,
                     AcqResulPT.AcqDemGarQfmes, AcqResulPT.AcqDemGarQfano,
                     AcqResulPT.AcqLnkGarQotm

                    ' If no row matches, the loop ends with i equal to RowCount.
                    For i = 0 To .RowCount - 1
                        If ValProb <= CSng(.Cells(i, 0).Value) Then
                            Exit For
                        End If
                    Next

                    ' System mode writes one column per system, so it uses the system count
                    ' instead of the result count.
                    If Not AcqResulSist Then
                        TotResulSist = AcqTotResulPT
                    Else
                        TotResulSist = AcqTotResulPTsist
                    End If

                    ' ValProb at or below the first level copies row 0 directly, with no
                    ' interpolation.
                    If i = 0 Then

                        For j = 1 To TotResulSist

                            If AcqResultadoPT <> AcqResulPT.AcqDemGarQfano Then

                                ' In system mode, odd columns are white and even columns get a
                                ' light tint chosen by result type, so neighbouring systems are
                                ' told apart.
                                If AcqResulSist Then
                                    If j Mod 2 = 1 Then
                                        corB = 255
                                        corG = 255
                                        corR = 255
                                    Else
                                        Select Case AcqResultadoPT
                                            Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqResProbVfim
                                                corB = 255
                                                corG = 255
                                                corR = 224
                                            Case AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes
                                                corB = 255
                                                corG = 224
                                                corR = 255
                                            Case AcqResulPT.AcqLnkGarQotm
                                                corB = 224
                                                corG = 255
                                                corR = 255
                                        End Select
                                    End If
                                End If

                                For k = 1 To AcqTkG.AcqHorizonte * 12
                                    If Not AcqResulSist Then
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(AcqVarResul(j).AcqCorR,
                                                           AcqVarResul(j).AcqCorG, AcqVarResul(j).AcqCorB)
                                    Else
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(corR, corG, corB)
                                    End If

                                    ' Result j's block starts at column (j-1)*AcqHorizonte*12+1.
                                    ' For example, with AcqHorizonte 5 each block has 60 months,
                                    ' so result 2's first month is column 61.
                                    PlanSheetResul.Cells(k - 1, j - 1).Value =
                                        .Cells(0, ((j - 1) * AcqTkG.AcqHorizonte * 12) + k).Value
                                Next k

                            Else

                                If AcqResulSist Then
                                    If j Mod 2 = 1 Then
                                        corB = 255
                                        corG = 255
                                        corR = 255
                                    Else
                                        corB = 255
                                        corG = 224
                                        corR = 255
                                    End If
                                End If

                                ' AcqDemGarQfano is yearly: blocks are AcqHorizonte wide and sheet
                                ' rows are years rather than months.
                                For k = 1 To AcqTkG.AcqHorizonte
                                    If Not AcqResulSist Then
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(AcqVarResul(j).AcqCorR,
                                                           AcqVarResul(j).AcqCorG, AcqVarResul(j).AcqCorB)
                                    Else
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(corR, corG, corB)
                                    End If

                                    PlanSheetResul.Cells(k - 1, j - 1).Value =
                                        .Cells(0, ((j - 1) * AcqTkG.AcqHorizonte) + k).Value
                                Next k

                            End If

                        Next j

                    Else

                        ' The two probability levels that bracket ValProb are read once, since i
                        ' is shared by all cells.
                        ValorProb = .Cells(i - 1, 0).Value
                        ValorProx = .Cells(i, 0).Value

                        For j = 1 To TotResulSist

                            If AcqResultadoPT <> AcqResulPT.AcqDemGarQfano Then

                                If AcqResulSist Then
                                    If j Mod 2 = 1 Then
                                        corB = 255
                                        corG = 255
                                        corR = 255
                                    Else

                                        Select Case AcqResultadoPT
                                            Case AcqResulPT.AcqResGarVfim, AcqResulPT.AcqResProbVfim
                                                corB = 255
                                                corG = 255
                                                corR = 224
                                            Case AcqResulPT.AcqDemProbDef, AcqResulPT.AcqDemGarQfmes
                                                corB = 255
                                                corG = 224
                                                corR = 255
                                            Case AcqResulPT.AcqLnkGarQotm
                                                corB = 224
                                                corG = 255
                                                corR = 255
                                        End Select
                                    End If
                                End If

                                For k = 1 To AcqTkG.AcqHorizonte * 12

                                    ValorCelAnt = .Cells(i - 1, ((j - 1) * AcqTkG.AcqHorizonte * 12) + k).Value

                                    ValorCelAtual = .Cells(i, ((j - 1) * AcqTkG.AcqHorizonte * 12) + k).Value

                                    If Not AcqResulSist Then
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(AcqVarResul(j).AcqCorR, AcqVarResul(j).AcqCorG,
                                                           AcqVarResul(j).AcqCorB)
                                    Else
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(corR, corG, corB)
                                    End If

                                    ' Linear interpolation gives row i-1's value at the lower
                                    ' level and row i's value at the upper level. For example,
                                    ' with levels 90 and 95, ValProb 92, and values 10 and 5, the
                                    ' factor is 3/5=0.6 and the result is 0.6*5+5=8.
                                    PlanSheetResul.Cells(k - 1, j - 1).Value =
                                        ((ValorProx - ValProb) / (ValorProx - ValorProb)) *
                                        (ValorCelAnt - ValorCelAtual) + ValorCelAtual

                                Next k

                            Else

                                ' The annual case uses only the white/light-magenta pair, whatever
                                ' the result type.
                                If AcqResulSist Then
                                    If j Mod 2 = 1 Then
                                        corB = 255
                                        corG = 255
                                        corR = 255
                                    Else
                                        corB = 255
                                        corG = 224
                                        corR = 255
                                    End If
                                End If

                                For k = 1 To AcqTkG.AcqHorizonte

                                    ValorCelAnt = .Cells(i - 1, ((j - 1) * AcqTkG.AcqHorizonte) + k).Value

                                    ValorCelAtual = .Cells(i, ((j - 1) * AcqTkG.AcqHorizonte) + k).Value

                                    If Not AcqResulSist Then
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(AcqVarResul(j).AcqCorR, AcqVarResul(j).AcqCorG,
                                                           AcqVarResul(j).AcqCorB)
                                    Else
                                        PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                            Color.FromArgb(corR, corG, corB)
                                    End If

                                    ' Same interpolation as the monthly case, over the yearly
                                    ' block.
                                    PlanSheetResul.Cells(k - 1, j - 1).Value =
                                        ((ValorProx - ValProb) / (ValorProx - ValorProb)) *
                                        (ValorCelAnt - ValorCelAtual) + ValorCelAtual

                                Next k

                            End If

                        Next j

                    End If

                ' Inverse lookup: ValProb is a value, and the probability at which each cell's
                ' column reaches it is interpolated from column 0.
                Case AcqResulPT.AcqResProbVfim

                    If Not AcqResulSist Then
                        TotalResulPT = AcqTotResulPT
                    Else
                        TotalResulPT = AcqTotResulPTsist
                    End If

                    For j = 1 To TotalResulPT

                        If AcqResulSist Then
                            If j Mod 2 = 1 Then
                                corB = 255
                                corG = 255
                                corR = 255
                            Else
                                corB = 255
                                corG = 255
                                corR = 224
                            End If
                        End If

                        For k = 1 To AcqTkG.AcqHorizonte * 12

                            ' The search runs down this result's own month column, so each cell
                            ' can land on a different row.
                            For i = 0 To .RowCount - 1
                                If ValProb <= CSng(.Cells(i, ((j - 1) * AcqTkG.AcqHorizonte * 12) + k).Value) Then
                                    Exit For
                                End If
                            Next i

                            ' A value at or below the first row's entry gives 100. A value above
                            ' every row's entry leaves i at RowCount and gives 0.
                            If i = 0 Then

                                If Not AcqResulSist Then
                                    PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                        Color.FromArgb(AcqVarResul(j).AcqCorR, AcqVarResul(j).AcqCorG,
                                                       AcqVarResul(j).AcqCorB)
                                Else
                                    PlanSheetResul.Cells(k - 1, j - 1).BackColor = Color.FromArgb(corR, corG, corB)
                                End If

                                PlanSheetResul.Cells(k - 1, j - 1).Value = 100

                            ElseIf i = .RowCount Then

                                If Not AcqResulSist Then
                                    PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                        Color.FromArgb(AcqVarResul(j).AcqCorR, AcqVarResul(j).AcqCorG,
                                                       AcqVarResul(j).AcqCorB)
                                Else
                                    PlanSheetResul.Cells(k - 1, j - 1).BackColor = Color.FromArgb(corR, corG, corB)
                                End If

                                PlanSheetResul.Cells(k - 1, j - 1).Value = 0

                            Else

                                ' The bracketing probability levels are read per cell because i
                                ' differs from cell to cell.
                                ValorProb = .Cells(i - 1, 0).Value
                                ValorProx = .Cells(i, 0).Value

                                ValorCelAnt = .Cells(i - 1, ((j - 1) * AcqTkG.AcqHorizonte * 12) + k).Value
                                ValorCelAtual = .Cells(i, ((j - 1) * AcqTkG.AcqHorizonte * 12) + k).Value

                                If Not AcqResulSist Then
                                    PlanSheetResul.Cells(k - 1, j - 1).BackColor =
                                        Color.FromArgb(AcqVarResul(j).AcqCorR, AcqVarResul(j).AcqCorG,
                                                       AcqVarResul(j).AcqCorB)
                                Else
                                    PlanSheetResul.Cells(k - 1, j - 1).BackColor = Color.FromArgb(corR, corG, corB)
                                End If

                                ' This maps the value back onto the levels. For example, with
                                ' levels 90 and 95, cell values 4 and 8, and ValProb 6, the factor
                                ' is 2/4=0.5 and the result is 0.5*(90-95)+95=92.5.
                                PlanSheetResul.Cells(k - 1, j - 1).Value =
                                    ((ValorCelAtual - ValProb) /
                                     (ValorCelAtual - ValorCelAnt)) * (ValorProb - ValorProx) + ValorProx
                            End If

                        Next k

                    Next j
            End Select
        End With

        ' Charts the result sheet, not the probability sheet.
        AcqMontaGrafResulPt(QualTChart, ValMaxGraf, PlanSheetResul, ValMinGraf)

    End Sub

End Module
