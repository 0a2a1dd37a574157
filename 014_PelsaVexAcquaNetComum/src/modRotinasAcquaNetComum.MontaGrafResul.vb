' Draws result charts on TeeChart controls from the values in Spread sheets. It can draw box
' plots, line charts for a selected result, cumulative-probability curves and time series. Each
' routine first calls AcqMontaIdioma and clears the chart's series. It then sets axis ranges and
' captions from TxtIdioma and from module-level state such as AcqModelo, AcqTkG.AcqIntervalo,
' AcqResultadoPT and AcqExisteResulVol. Finally it adds one series per sheet column, or per pair
' of columns. The sheet must already be filled when a routine is called, because cell text or
' values are converted to numbers as they are read.
Imports FarPoint.Win.Spread
Imports Newtonsoft.Json
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports PelsaVex.Uteis
Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Builds one box per sheet column and computes the median, quartiles, fences and adjacent
    ''' points itself from the positions of the values. The result is only meaningful when each
    ''' column's rows are in ascending order and the column holds NumVals values.
    ''' </summary>
    Sub AcqMontaBoxPlotResul(ByVal QualTChart As TChart, ByVal QualPlanSheet As SheetView, ByVal NumVals As Integer, ByVal NumSeries As Integer)

        ' Val is reused three times: first as the 1-based median position, then as the quartile
        ' position, then as the interquartile range.
        Dim Val, ValLim1, ValLim2 As Single
        Dim ValRef1, ValRef2 As Single
        Dim Vals() As Single
        Dim i, j, k As Integer

        ' Called before any TxtIdioma lookup in this routine.
        Call AcqMontaIdioma()
        With QualTChart
            .Series.Clear()
            .Aspect.View3D = False
            .Legend.Visible = False
            .Header.Visible = False
            With .Axes.Bottom
                .Automatic = False
                ' The axis spans 0 to NumSeries + 1, so boxes placed at 1..NumSeries leave an
                ' empty slot at each edge.
                .Maximum = NumSeries + 1
                .Minimum = 0
                .Increment = 1
                .Title.Angle = 0
                ' An AcqIntervalo value other than 0, 1 or 2 leaves the previous caption in place.
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        .Title.Caption = TxtIdioma(55) 'Meses
                    Case 1, 2
                        .Title.Caption = TxtIdioma(56) 'Dias
                End Select
                .MinorTicks.Visible = False
                .Labels.OnAxis = False
            End With

            With .Axes.Left
                .AutomaticMinimum = True
                .AutomaticMaximum = True
                .Title.Angle = 90
                ' Only the codes 32, 64 and 128 set a caption; any other value leaves the left
                ' title unchanged.
                Select Case AcqQualTipoResulSC
                    Case 32
                        .Title.Caption = TxtIdioma(52) 'Amoníaco
                    Case 64
                        .Title.Caption = TxtIdioma(53) 'Nitratos
                    Case 128
                        .Title.Caption = TxtIdioma(54) 'PT
                End Select
            End With

            For i = 0 To QualPlanSheet.ColumnCount - 1

                ' The array is resized for each column and filled from every row, so RowCount must
                ' not exceed NumVals.
                ReDim Vals(NumVals - 1)
                For j = 0 To QualPlanSheet.RowCount - 1
                    Vals(j) = CSng(QualPlanSheet.Cells(j, i).Value)
                Next

                ' Each column gets its own CustomBox series, added to the chart before it is
                ' configured.
                Dim aCustomBox As New Steema.TeeChart.Styles.CustomBox
                .Series.Add(aCustomBox)
                With aCustomBox
                    .Box.HorizSize = 10
                    .Marks.Visible = False
                    .VertAxis = VerticalAxis.Left
                    .Add(Vals)
                    ' The median, quartiles, fences and adjacent points are all assigned
                    ' explicitly below, not derived by the series.
                    .UseCustomValues = True
                    ' Box i sits at x = i + 1, which matches the bottom axis ticks at increment 1.
                    .Position = i + 1

                    ' Median position (NumVals+1)/2. Example: NumVals = 7 gives 4, so the median
                    ' is Vals(3). NumVals = 8 gives 4.5, so the median is (Vals(3)+Vals(4))/2.
                    Val = (NumVals + 1) / 2
                    If Val = Int(Val) Then
                        .Median = Vals(Int(Val) - 1)
                    Else
                        .Median = (Vals(Int(Val) - 1) + Vals(Int(Val))) / 2
                    End If

                    ' The quartile position is the median of the lower half, which includes the
                    ' middle value when NumVals is odd. Example: NumVals = 7 gives (4+1)/2 = 2.5,
                    ' so Q1 = (Vals(1)+Vals(2))/2. NumVals = 9 gives 3, so Q1 = Vals(2).
                    Val = (CInt(Int(Val)) + 1) / 2
                    If Val = Int(Val) Then
                        ValRef1 = (Vals(Int(Val) - 1))
                    Else
                        ValRef1 = (Vals(Int(Val) - 1) + Vals(Int(Val))) / 2
                    End If
                    .Quartile1 = ValRef1

                    ' Q3 mirrors the Q1 position from the top end. Example: NumVals = 7 gives
                    ' (Vals(4)+Vals(5))/2, and NumVals = 9 gives Vals(6).
                    If Val = Int(Val) Then
                        ValRef2 = (Vals(NumVals - Int(Val)))
                    Else
                        ValRef2 = (Vals(NumVals - Int(Val) - 1) + Vals(NumVals - Int(Val))) / 2
                    End If
                    .Quartile3 = ValRef2

                    ' Inner fences lie 1.5 interquartile ranges beyond the quartiles. Example: Q1
                    ' = 2 and Q3 = 6 give fences -4 and 12.
                    Val = ValRef2 - ValRef1
                    ValLim1 = ValRef1 - (1.5 * Val)
                    ValLim2 = ValRef2 + (1.5 * Val)
                    .InnerFence1 = ValLim1
                    .InnerFence3 = ValLim2

                    ' The lower adjacent point is the first value, scanning upward, that is not
                    ' below the lower inner fence.
                    For k = 0 To NumVals - 1
                        If ValLim1 <= Vals(k) Then
                            .AdjacentPoint1 = Vals(k)
                            Exit For
                        End If
                    Next

                    ' The upper adjacent point is the first value, scanning downward, that is not
                    ' above the upper inner fence.
                    For k = NumVals - 1 To 0 Step (-1)
                        If ValLim2 >= Vals(k) Then
                            .AdjacentPoint3 = Vals(k)
                            Exit For
                        End If
                    Next

                    ' Outer fences use three interquartile ranges; Val still holds Q3 - Q1 here.
                    .OuterFence1 = ValRef1 - (3 * Val)
                    .OuterFence3 = ValRef2 + (3 * Val)

                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Draws one line series per sheet column. Row header text gives the x labels, and the cell
    ''' text gives the y values.
    ''' </summary>
    Sub AcqMontaGrafResulPt(ByVal QualTChart As TChart, ByVal ValMaxGraf As Single, ByVal QualPlanSheet As SheetView, ByVal ValMinGraf As Single)

        Dim i, j As Integer

        Call AcqMontaIdioma()
        With QualTChart
            .Series.Clear()
            .Aspect.View3D = False
            .Legend.Visible = True
            .Legend.LegendStyle = LegendStyles.Series
            .Header.Visible = False
            With .Axes.Bottom
                .Title.Angle = 0
                ' Only the AcqDemGarQfano result uses caption 9 and a 5-unit minimum offset on the
                ' bottom axis.
                If AcqResultadoPT <> AcqResulPT.AcqDemGarQfano Then
                    .Title.Caption = TxtIdioma(199)
                Else
                    .Title.Caption = TxtIdioma(9)
                    .MinimumOffset = 5
                End If
            End With

            With .Axes.Left
                .Title.Angle = 90
                ' The left axis range depends on the result type: 0..ValMaxGraf, 0..100 for
                ' probabilities, or ValMinGraf..ValMaxGraf. Any other result keeps the axis
                ' settings it already had.
                Select Case AcqResultadoPT
                    Case modVariaveisAcquaNetComum.AcqResulPT.AcqResGarVfim
                        .AutomaticMinimum = False
                        .Minimum = 0
                        .AutomaticMaximum = False
                        .Maximum = ValMaxGraf
                        .Title.Caption = TxtIdioma(4)
                    Case modVariaveisAcquaNetComum.AcqResulPT.AcqResProbVfim, modVariaveisAcquaNetComum.AcqResulPT.AcqDemProbFmes, modVariaveisAcquaNetComum.AcqResulPT.AcqDemProbFconsec
                        .AutomaticMinimum = False
                        .Minimum = 0
                        .AutomaticMaximum = False
                        .Maximum = 100
                        .Title.Caption = TxtIdioma(201) '"Prob. de falha anual %"
                    Case modVariaveisAcquaNetComum.AcqResulPT.AcqDemProbDef, modVariaveisAcquaNetComum.AcqResulPT.AcqDemGarQfmes, modVariaveisAcquaNetComum.AcqResulPT.AcqDemGarQfano, modVariaveisAcquaNetComum.AcqResulPT.AcqLnkGarQotm
                        .AutomaticMinimum = False
                        .Minimum = ValMinGraf
                        .AutomaticMaximum = False
                        .Maximum = ValMaxGraf
                        If AcqResultadoPT = AcqResulPT.AcqDemProbDef Then
                            .Title.Caption = TxtIdioma(200) ' "Groundwater level depth (m)"
                        Else
                            .Title.Caption = TxtIdioma(49) ' "Vazões (m3/s)"
                        End If
                End Select
            End With
            ' Series are added in column order, so the legend lists them in the same order as the
            ' sheet columns.
            For i = 0 To QualPlanSheet.ColumnCount - 1
                Dim Series1 As New Steema.TeeChart.Styles.Line
                .Series.Add(Series1)
                With Series1
                    .Marks.Visible = False
                    With .Pointer
                        .HorizSize = 3
                        .VertSize = 3
                        .Style = PointerStyles.Circle
                        ' Inside this With block, .Color is the pointer's own color, so the circle
                        ' outline matches its fill.
                        .Pen.Color = .Color
                        .Visible = True
                    End With
                    With .LinePen
                        .Width = 1
                        .Color = .Color
                    End With
                    .VertAxis = VerticalAxis.Left
                    ' The legend text comes from the first column header row of the same column.
                    .Title = QualPlanSheet.ColumnHeader.Cells(0, i).Text
                    .ShowInLegend = True
                    For j = 0 To QualPlanSheet.RowCount - 1
                        ' CDbl throws on cell text that is not numeric, and an empty cell counts
                        ' as not numeric. Each point takes the series color.
                        .Add(CDbl(QualPlanSheet.Cells(j, i).Text), QualPlanSheet.RowHeader.Cells(j, 0).Text, .Color)
                    Next
                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Draws cumulative-probability curves. QualPlanSheet holds column pairs, probability then
    ''' value. PlanSheetResul supplies the series titles. QualTipoResulSC selects axis captions and
    ''' sides for quality results.
    ''' </summary>
    Sub AcqMontaCpermResulSC(ByVal QualTChart As TChart, ByVal QualPlanSheet As SheetView,
                             ByVal PlanSheetResul As SheetView, ByVal QualTipoResulSC As Integer)

        Dim i, j, k, ColumnCount, ColOrdem As Integer

        Call AcqMontaIdioma()
        With QualTChart
            .Series.Clear()
            .Aspect.View3D = False
            .Legend.Visible = True
            .Legend.LegendStyle = LegendStyles.Series
            .Header.Visible = False
            With .Axes.Bottom
                .Automatic = False
                .Maximum = 100
                .Minimum = 0
                .Increment = 10
                .Labels.Separation = 5
                .Title.Angle = 0
                .Title.Caption = TxtIdioma(50) 'Probabilidade acumulada (%)
            End With

            ' Both value axes start at zero with an automatic maximum, so each side scales to its
            ' own series.
            With .Axes.Left
                .AutomaticMinimum = False
                .Minimum = 0
                .AutomaticMaximum = True
                .Title.Angle = 90
            End With
            With .Axes.Right
                .AutomaticMinimum = False
                .Minimum = 0
                .AutomaticMaximum = True
                .Title.Angle = 90
            End With
            ' When both volume and flow results exist, volume goes on the left and flow on the
            ' right. Other models leave the captions unset.
            Select Case AcqModelo
                Case AcqMod.AcqModAloca, AcqMod.AcqModIrriga
                    If AcqExisteResulVol Then
                        .Axes.Left.Title.Caption = TxtIdioma(4)
                        If AcqExisteResulVaz Then .Axes.Right.Title.Caption = TxtIdioma(49)
                    Else
                        .Axes.Left.Title.Caption = TxtIdioma(49)
                    End If
                Case AcqMod.AcqModQual
                    ' QualTipoResulSC acts as a sum of the codes 32, 64 and 128, for example 96 =
                    ' 32 + 64. The lower code's caption goes on the left and the higher code's on
                    ' the right.
                    Select Case QualTipoResulSC
                        Case 32, 96, 160
                            .Axes.Left.Title.Caption = TxtIdioma(52)
                            If QualTipoResulSC = 96 Then .Axes.Right.Title.Caption = TxtIdioma(53)
                            If QualTipoResulSC = 160 Then .Axes.Right.Title.Caption = TxtIdioma(54)
                        Case 64, 192
                            .Axes.Left.Title.Caption = TxtIdioma(53)
                            If QualTipoResulSC = 192 Then .Axes.Right.Title.Caption = TxtIdioma(54)
                        Case 128
                            .Axes.Left.Title.Caption = TxtIdioma(54)
                    End Select
            End Select

            ' ColumnCount counts the series created, starting at 1. ColOrdem is the next display
            ' order sought when AcqResulSist is set.
            ColumnCount = 0
            ColOrdem = 1
            For i = 0 To QualPlanSheet.ColumnCount - 1

                ' i Mod 2 is nonzero only for odd i, so a series is made once per column pair.
                ' Column i - 1 gives x and column i gives y.
                If i Mod 2 Then
                    Dim Series1 As New Steema.TeeChart.Styles.Line
                    .Series.Add(Series1)
                    ColumnCount = ColumnCount + 1
                    With Series1
                        .Marks.Visible = False
                        With .Pointer
                            .HorizSize = 3
                            .VertSize = 3
                            .Style = PointerStyles.Circle
                            .Pen.Color = .Color
                            .Visible = True
                        End With
                        With .LinePen
                            .Width = 1
                            .Color = .Color
                        End With
                        ' Without AcqResulSist, the axis follows the result's code in AcqVarResul,
                        ' which is indexed from 1 by ColumnCount.
                        If AcqResulSist = False Then
                            Select Case AcqModelo
                                Case AcqMod.AcqModAloca, AcqMod.AcqModIrriga
                                    If AcqVarResul(ColumnCount).AcqQualResulExiste = 1 Then
                                        .VertAxis = VerticalAxis.Left
                                    Else
                                        If AcqExisteResulVol Then
                                            .VertAxis = VerticalAxis.Right
                                        Else
                                            .VertAxis = VerticalAxis.Left
                                        End If
                                    End If
                                Case AcqMod.AcqModQual
                                    If AcqVarResul(ColumnCount).AcqQualResulExiste = QualTipoResulSC Then
                                        .VertAxis = VerticalAxis.Left
                                    Else
                                        ' A code below half the combined value goes left, and the
                                        ' rest go right. Example: with 96, code 32 < 48 goes left
                                        ' and 64 goes right. With 192, 64 < 96 goes left and 128
                                        ' goes right.
                                        If AcqVarResul(ColumnCount).AcqQualResulExiste < (QualTipoResulSC / 2) Then
                                            .VertAxis = VerticalAxis.Left
                                        Else
                                            .VertAxis = VerticalAxis.Right
                                        End If
                                    End If
                            End Select
                        Else
                            ' ColOrdem advances only on a match, so the nth series takes the
                            ' AcqVarResul entry whose AcqOrdemResul is n.
                            For k = 1 To AcqTotResulSC
                                If AcqVarResul(k).AcqOrdemResul = ColOrdem Then
                                    ColOrdem = ColOrdem + 1
                                    Exit For
                                End If
                            Next k
                            ' After Exit For, k still indexes the matching entry.
                            If AcqVarResul(k).AcqQualResulExiste = 1 Then
                                .VertAxis = VerticalAxis.Left
                            Else
                                If AcqExisteResulVol Then
                                    .VertAxis = VerticalAxis.Right
                                Else
                                    .VertAxis = VerticalAxis.Left
                                End If
                            End If
                        End If
                        ' ColumnCount is 1-based while header columns are 0-based. Example: sheet
                        ' columns 0..5 give series at i = 1, 3 and 5, titled from header columns
                        ' 0, 1 and 2.
                        .Title = PlanSheetResul.ColumnHeader.Cells(0, ColumnCount - 1).Text
                        .ShowInLegend = True
                        For j = 0 To QualPlanSheet.RowCount - 1
                            ' Both coordinates go through CDbl, so non-numeric text in either
                            ' column of the pair throws.
                            .Add(CDbl(QualPlanSheet.Cells(j, i - 1).Text), CDbl(QualPlanSheet.Cells(j, i).Text), .Color)
                        Next
                    End With
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Draws one time series per sheet column, with row headers as x labels. It chooses the left or
    ''' right axis as in the cumulative-probability routine, but indexes results directly by column.
    ''' </summary>
    Sub AcqMontaGrafResulSC(ByVal QualTChart As TChart, ByVal QualPlanSheet As SheetView, ByVal QualTipoResulSC As Integer)

        Dim i, j, ColOrdem, k As Integer

        Call AcqMontaIdioma()
        With QualTChart
            .Series.Clear()
            .Aspect.View3D = False
            .Legend.Visible = True
            .Legend.LegendStyle = LegendStyles.Series
            .Header.Visible = False
            With .Axes.Bottom
                .Title.Angle = 0
                .Title.Caption = TxtIdioma(51) 'Tempo
                ' The label format follows the time step: months, days or hours. Other interval
                ' values keep the existing format.
                Select Case AcqTkG.AcqIntervalo
                    Case 0 'Utilizador por meses
                        .Labels.DateTimeFormat = "MMM/yyyy"
                    Case 1 'Utilizador por dias
                        .Labels.DateTimeFormat = "dd/MMM/yyyy"
                    Case 2 'Utilizador por horas
                        .Labels.DateTimeFormat = "dd/MMM/yyyy HH:00"
                End Select
            End With

            With .Axes.Left
                .AutomaticMinimum = False
                .Minimum = 0
                .AutomaticMaximum = True
                .Title.Angle = 90
            End With
            With .Axes.Right
                .AutomaticMinimum = False
                .Minimum = 0
                .AutomaticMaximum = True
                .Title.Angle = 90
            End With
            Select Case AcqModelo
                Case AcqMod.AcqModAloca, AcqMod.AcqModIrriga
                    If AcqExisteResulVol Then
                        .Axes.Left.Title.Caption = TxtIdioma(4)
                        If AcqExisteResulVaz Then .Axes.Right.Title.Caption = TxtIdioma(49)
                    Else
                        .Axes.Left.Title.Caption = TxtIdioma(49)
                    End If
                Case AcqMod.AcqModQual
                    Select Case QualTipoResulSC
                        Case 32, 96, 160
                            .Axes.Left.Title.Caption = TxtIdioma(52)
                            If QualTipoResulSC = 96 Then .Axes.Right.Title.Caption = TxtIdioma(53)
                            If QualTipoResulSC = 160 Then .Axes.Right.Title.Caption = TxtIdioma(54)
                        Case 64, 192
                            .Axes.Left.Title.Caption = TxtIdioma(53) 'Nitratos
                            If QualTipoResulSC = 192 Then .Axes.Right.Title.Caption = TxtIdioma(54)
                        Case 128
                            .Axes.Left.Title.Caption = TxtIdioma(54)
                    End Select
            End Select

            ' ColOrdem starts at 1 and is used only when AcqResulSist is set.
            ColOrdem = 1
            For i = 0 To QualPlanSheet.ColumnCount - 1
                Dim Series1 As New Steema.TeeChart.Styles.Line
                .Series.Add(Series1)
                With Series1
                    .Marks.Visible = False
                    With .Pointer
                        .HorizSize = 3
                        .VertSize = 3
                        .Style = PointerStyles.Circle
                        .Pen.Color = .Color
                        .Visible = True
                    End With
                    With .LinePen
                        .Width = 1
                        .Color = .Color
                    End With
                    If AcqResulSist = False Then
                        Select Case AcqModelo
                            Case AcqMod.AcqModAloca, AcqMod.AcqModIrriga
                                ' Column i maps to AcqVarResul(i + 1) because that array is used
                                ' from index 1.
                                If AcqVarResul(i + 1).AcqQualResulExiste = 1 Then
                                    .VertAxis = VerticalAxis.Left
                                Else
                                    If AcqExisteResulVol Then
                                        .VertAxis = VerticalAxis.Right
                                    Else
                                        .VertAxis = VerticalAxis.Left
                                    End If
                                End If
                            Case AcqMod.AcqModQual
                                If AcqVarResul(i + 1).AcqQualResulExiste = QualTipoResulSC Then
                                    .VertAxis = VerticalAxis.Left
                                Else
                                    If AcqVarResul(i + 1).AcqQualResulExiste < (QualTipoResulSC / 2) Then
                                        .VertAxis = VerticalAxis.Left
                                    Else
                                        .VertAxis = VerticalAxis.Right
                                    End If
                                End If
                            ' Other models assign no vertical axis, so the series keeps its
                            ' default.
                            Case Else
                        End Select
                    Else
                        ' As in the cumulative-probability routine, the series takes the entry
                        ' whose display order equals ColOrdem, and j indexes it after Exit For.
                        For j = 1 To AcqTotResulSC
                            If AcqVarResul(j).AcqOrdemResul = ColOrdem Then
                                ColOrdem = ColOrdem + 1
                                Exit For
                            End If
                        Next j
                        If AcqVarResul(j).AcqQualResulExiste = 1 Then
                            .VertAxis = VerticalAxis.Left
                        Else
                            If AcqExisteResulVol Then
                                .VertAxis = VerticalAxis.Right
                            Else
                                .VertAxis = VerticalAxis.Left
                            End If
                        End If
                    End If
                    .Title = QualPlanSheet.ColumnHeader.Cells(0, i).Text
                    .ShowInLegend = True
                    For k = 0 To QualPlanSheet.RowCount - 1
                        ' y comes from the cell text via CDbl, and the x label is the row header
                        ' text of the same row.
                        .Add(CDbl(QualPlanSheet.Cells(k, i).Text), QualPlanSheet.RowHeader.Cells(k, 0).Text, .Color)
                    Next
                End With
            Next
        End With
    End Sub


End Module
