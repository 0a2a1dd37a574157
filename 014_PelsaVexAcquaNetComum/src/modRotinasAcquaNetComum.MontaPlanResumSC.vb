Imports System.Drawing
Imports FarPoint.Win.Spread
Imports OleDb
Imports System.Math

Partial Public Module modRotinasAcquaNetComum


#Region "Rotinas do Módulo"

    ''' <summary>
    ''' Fills one summary sheet for the kind given by QualResum. Row 0 holds button cells and rows 1
    ''' onward hold one row per element, or one row per group when AcqResulSist groups elements.
    ''' Values come from the time-step results in the working database, or from each alternative's
    ''' own database while comparing.
    ''' </summary>
    Public Sub AcqMontaPlanResumSC(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView, _
                                    ByVal QualResum As Integer)

        ' The command, connection and reader variables are reused for every query below. Each
        ' reader is closed and each command disposed before the next command is built, so only one
        ' reader is open at a time.
        Dim AcqComQuery As OleDbCommand
        Dim AcqCnx As OleDbConnection
        ' One-based index of the current time step within one element's rows. It is set back to 0
        ' before each element's rows are read.
        Dim AcqDta As Integer
        ' Set only in system mode while comparing, when the current element is the last one of its
        ' group. Together with the last-element test, it decides when a group's totals are written
        ' as a row.
        Dim AcqFlagComp As Boolean
        Dim AcqItem As Integer
        Dim AcqItem2 As Integer
        Dim AcqLi As Integer
        ' Group counter used to spot the boundary between consecutive groups of AcqVarResum. It
        ' only increases, so groups must appear in ascending order.
        Dim AcqOrdemResul As Integer
        Dim AcqQr As OleDbDataReader
        ' The six series arrays hold one value per time step in slots 1 to AcqNumLinhas. Which
        ' arrays a summary uses, and what they hold, depends on the QualResum case.
        Dim Acq_G_Temp1 As Single()
        Dim Acq_G_Temp2 As Single()
        Dim Acq_T_Temp1 As Single()
        Dim Acq_T_Temp2 As Single()
        Dim Acq_C_Temp1 As Single()
        Dim Acq_C_Temp2 As Single()
        Dim AcqNumLinhas As Integer
        ' Used only by the demand summary, to test the result for column 7 before it is written.
        Dim Acq_Acum1 As Single
        ' Is not reset before each element, only after a row is written. In system mode it can
        ' therefore add up across all elements of a group.
        Dim AcqVolMinSoma As Single
        ' Tolerances are whole percentages and are divided by 100 when the thresholds are built.
        Dim AcqTolerVol As Integer
        Dim AcqTolerVaz As Integer


        ' Fills TxtIdioma, which must be done before any header or label text is taken from it.
        AcqMontaIdioma()
        ' AcqNumLinhas sets both the upper bound of every series array (slots 0 to AcqNumLinhas)
        ' and the step count passed to every summary function.
        Select Case AcqTkG.AcqIntervalo
            Case enumAcqIntervCalcResumo.AcqHora
                ' Hourly intervals give AcqDuracao times 12 rows, so 24 gives 288. The other
                ' listed intervals use AcqDuracao directly, and any unlisted interval leaves
                ' AcqNumLinhas at 0.
                AcqNumLinhas = AcqTkG.AcqDuracao * 12

            Case enumAcqIntervCalcResumo.AcqMinObject, enumAcqIntervCalcResumo.Acq05Min
                AcqNumLinhas = AcqTkG.AcqDuracao

        End Select

        ' The first block lays out the sheet: columns, rows, headers, cell types and row labels.
        ' The data block after it writes only into rows 1 onward.
        With QualPlanSheet

            'principal
            Select Case QualResum
                ' A QualResum value not listed leaves ColumnCount as the sheet already had it. It
                ' then matches none of the header, cell-type or data cases below either.
                Case AcqResumVazAfluSC, AcqResumVolResSub
                    .ColumnCount = 7
                Case AcqResumTxDefDem
                    .ColumnCount = 9
                Case AcqResumVazOtimaLnkSC
                    .ColumnCount = 4
                Case AcqResumVolResLnkSC
                    .ColumnCount = 3
            End Select

            ' Without system mode there is one row per element. System mode without comparison
            ' gives a single total row, and with comparison one row per alternative. The extra row
            ' is row 0.
            If Not AcqResulSist Then
                ' Row n shows AcqVarResum(n), so three elements give rows 1 to 3 plus row 0, four
                ' rows in all.
                .RowCount = AcqTotResumSC + 1
            Else
                If Not AcqEstaComparando Then
                    ' Without comparison, no group boundary is ever flagged. All elements add into
                    ' one set of arrays and are written once, at the last element, into the row
                    ' given by that element's AcqOrdemResul. That value must be 1 for the row to
                    ' fit.
                    .RowCount = 2
                Else
                    ' Groups numbered 1 to 3 give rows 1 to 3, so the row for group n is simply n.
                    .RowCount = AcqTotResumSCsist + 1
                End If
            End If


            If .RowCount > 0 Then

                ' Only data is cleared here; the formatting is set again by the assignments that
                ' follow.
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)

                ' Header labels come from fixed TxtIdioma indices for each summary kind. Their
                ' count matches the ColumnCount chosen above.
                Select Case QualResum

                    Case AcqResumVolResSub
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(58)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(59)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(60)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(61)
                        .ColumnHeader.Cells(0, 4).Text = TxtIdioma(62)
                        .ColumnHeader.Cells(0, 5).Text = TxtIdioma(63)
                        .ColumnHeader.Cells(0, 6).Text = TxtIdioma(64)

                    Case AcqResumTxDefDem
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(65)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(66)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(67)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(68)
                        .ColumnHeader.Cells(0, 4).Text = TxtIdioma(163)
                        .ColumnHeader.Cells(0, 5).Text = TxtIdioma(69)
                        .ColumnHeader.Cells(0, 6).Text = TxtIdioma(164)
                        .ColumnHeader.Cells(0, 7).Text = TxtIdioma(166)
                        .ColumnHeader.Cells(0, 8).Text = TxtIdioma(167)

                    Case AcqResumVazAfluSC
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(70)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(71)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(72)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(73)
                        .ColumnHeader.Cells(0, 4).Text = TxtIdioma(74)
                        .ColumnHeader.Cells(0, 5).Text = TxtIdioma(75)
                        .ColumnHeader.Cells(0, 6).Text = TxtIdioma(76)

                    Case AcqResumVazOtimaLnkSC
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(77)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(78)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(79)
                        .ColumnHeader.Cells(0, 3).Text = TxtIdioma(80)

                    Case AcqResumVolResLnkSC
                        .ColumnHeader.Cells(0, 0).Text = TxtIdioma(81)
                        .ColumnHeader.Cells(0, 1).Text = TxtIdioma(82)
                        .ColumnHeader.Cells(0, 2).Text = TxtIdioma(83)

                End Select

                ' With the row header hidden, names go into column 0 instead. That is why column 0
                ' gets a text cell type and is frozen.
                .RowHeaderVisible = False
                .ColumnHeader.Rows(0).Height = 80

                For AcqItem = 0 To .ColumnCount - 1
                    .Columns(AcqItem).Width = 120
                Next
                ' Keeps the name column in view while scrolling.
                .FrozenColumnCount = 1

                ' Sets white as the background of every cell. In the comparison branch below, each
                ' row is then recoloured with its element's or group's colour.
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .BackColor = Color.White
                End With


                ' Only column 0 from row 1 down gets the text type. Row 0 gets button types
                ' further down.
                .Cells(1, 0, .RowCount - 1, 0).CellType = AcqCellTxt01

                Select Case QualResum

                    ' Column formats follow the function that fills each column: AcqResumTmax
                    ' columns (1, 5) use AcqCellNum05, AcqResumFreq columns (2, 4, 6) use
                    ' AcqCellNum06, and the AcqResumAcum column 3 uses AcqCellNum01.
                    Case AcqResumVolResSub
                        For AcqItem = 1 To .ColumnCount - 1
                            With .Cells(1, AcqItem, .RowCount - 1, AcqItem)
                                Select Case AcqItem
                                    Case 1, 5
                                        .CellType = AcqCellNum05

                                    Case 2, 4, 6
                                        .CellType = AcqCellNum06

                                    Case 3
                                        .CellType = AcqCellNum01

                                End Select
                            End With
                        Next

                    ' The same pattern holds here: the AcqResumTmax column 1 uses AcqCellNum05,
                    ' while the AcqResumFreq column 2 and the percentage column 6 use
                    ' AcqCellNum06. Totals and the minimum use AcqCellNum01.
                    Case AcqResumTxDefDem
                        For AcqItem = 1 To .ColumnCount - 1
                            With .Cells(1, AcqItem, .RowCount - 1, AcqItem)
                                Select Case AcqItem
                                    Case 1
                                        .CellType = AcqCellNum05

                                    Case 2, 6
                                        .CellType = AcqCellNum06

                                    Case 3, 4, 5, 7, 8
                                        .CellType = AcqCellNum01

                                End Select
                            End With
                        Next

                    ' These two summaries fill every column with totals, maxima or minima, so all
                    ' of them share one numeric format.
                    Case AcqResumVazAfluSC, AcqResumVazOtimaLnkSC
                        For AcqItem = 1 To .ColumnCount - 1
                            .Cells(1, AcqItem, .RowCount - 1, AcqItem).CellType = AcqCellNum01
                        Next

                    ' Column 1 is filled by AcqResumTmax and column 2 by AcqResumFreq, matching
                    ' the formats of the other summaries.
                    Case AcqResumVolResLnkSC
                        For AcqItem = 1 To .ColumnCount - 1
                            With .Cells(1, AcqItem, .RowCount - 1, AcqItem)
                                Select Case AcqItem
                                    Case 1
                                        .CellType = AcqCellNum05

                                    Case 2
                                        .CellType = AcqCellNum06

                                End Select
                            End With
                        Next

                End Select

                ' Pre-filled with zero, so a row whose query returns nothing still shows a number.
                .Cells(1, 1, .RowCount - 1, .ColumnCount - 1).Value = 0

                ' Row 0 is a button row: column 0 uses one button type and every other column uses
                ' a second one.
                .Cells(0, 0).CellType = AcqCellBot01
                .Cells(0, 1, 0, .ColumnCount - 1).CellType = AcqCellBot02

                ' Labels follow the same row mapping as the data: element n in row n, or group n
                ' in row n in system mode.
                For AcqItem = 1 To .RowCount - 1
                    If Not AcqEstaComparando Then
                        If Not AcqResulSist Then
                            .Cells(AcqItem, 0).Text = AcqVarResum(AcqItem).AcqNomeElemento
                        Else
                            ' In system mode without comparison, only row 1 exists, and it gets
                            ' one fixed label.
                            .Cells(AcqItem, 0).Text = TxtIdioma(84)
                        End If
                    Else
                        If Not AcqResulSist Then
                            ' Each row shows the network name before the element name, and the
                            ' whole row takes that element's colour so alternatives can be told
                            ' apart.
                            .Cells(AcqItem, 0).Text = AcqVarResum(AcqItem).AcqNomeRede & ": " & _
                                                    AcqVarResum(AcqItem).AcqNomeElemento
                            .Cells(AcqItem, 0, AcqItem, .ColumnCount - 1).BackColor = _
                                Color.FromArgb(AcqVarResum(AcqItem).AcqCorR, AcqVarResum(AcqItem).AcqCorG, AcqVarResum(AcqItem).AcqCorB)
                        Else
                            ' The label and colour come from the first element whose AcqOrdemResul
                            ' equals this row. Every row from 1 to AcqTotResumSCsist needs at
                            ' least one such element, or its label stays empty and its colour
                            ' white.
                            For AcqItem2 = 1 To AcqTotResumSC
                                If AcqVarResum(AcqItem2).AcqOrdemResul = AcqItem Then
                                    ' The group row shows only the network name of its first
                                    ' matching element, not an element name.
                                    .Cells(AcqItem, 0).Text = AcqVarResum(AcqItem2).AcqNomeRede
                                    .Cells(AcqItem, 0, AcqItem, .ColumnCount - 1).BackColor = _
                                        Color.FromArgb(AcqVarResum(AcqItem2).AcqCorR, AcqVarResum(AcqItem2).AcqCorG, AcqVarResum(AcqItem2).AcqCorB)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next

                ' Locks every cell so results cannot be edited while the sheet is protected.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).Locked = True

            End If

        End With

        ' The working database is opened from the install folder. While comparing, the queries go
        ' through each alternative's own connection instead.
        AcqCnx = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                     "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & _
                                     "Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

        ' This connection stays open through every query and is closed at the end. The
        ' alternatives' connections are used but not opened or closed here, so they must already
        ' be open when this runs.
        AcqCnx.Open()

        ' Counts the group currently being filled in system mode, starting at the first group.
        AcqOrdemResul = 1

        ' Each case follows the same steps for every element: get the tolerance if needed, read
        ' the element's series in Data order into the arrays, check whether its group has ended,
        ' write a row, and reset.
        Select Case QualResum

            Case AcqResumVolResSub

                For AcqItem = 1 To AcqTotResumSC

                    If Not AcqEstaComparando Then
                        ' While comparing, each alternative's tolerance is read from its own
                        ' database. Within a group, the last element read sets the value used for
                        ' the row.
                        AcqTolerVol = AcqTkG.AcqTolerVol
                    Else
                        ' The query has no WHERE clause, so the tolerance comes from the first row
                        ' of Tk_Gerais in that alternative's database.
                        AcqComQuery = New OleDbCommand("SELECT TolerVol FROM Tk_Gerais;", _
                                                        AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)

                        AcqQr = AcqComQuery.ExecuteReader

                        ' With no row in Tk_Gerais, AcqTolerVol keeps its previous value, which is
                        ' 0 right after a row has been written.
                        If AcqQr.Read Then
                            AcqTolerVol = AcqQr.GetValue(AcqQr.GetOrdinal("TolerVol"))
                            AcqQr.Close()
                        End If

                        AcqQr = Nothing
                        AcqComQuery.Dispose()

                    End If

                    If Not AcqEstaComparando Then
                        ' Only the first VolMin row returned for the element is used.
                        AcqComQuery = New OleDbCommand("SELECT VolMin FROM Tk_Res_FEA WHERE NumPonto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento, AcqCnx)
                    Else
                        ' Each element is read through the connection of its own alternative,
                        ' selected by AcqNumRede.
                        AcqComQuery = New OleDbCommand("SELECT VolMin FROM Tk_Res_FEA WHERE NumPonto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento, AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)
                    End If

                    AcqQr = AcqComQuery.ExecuteReader

                    ' With no VolMin row, nothing is added. In non-system mode the threshold then
                    ' rests on 0, because the sum was cleared after the previous row.
                    If AcqQr.Read Then
                        If Not AcqResulSist Then
                            AcqVolMinSoma = AcqQr.GetFloat(AcqQr.GetOrdinal("VolMin"))
                        Else
                            ' System mode sums the minimum volumes of every reservoir in the
                            ' group, so the threshold below matches the summed VolFim series.
                            ' Otherwise each reservoir uses its own minimum.
                            AcqVolMinSoma += AcqQr.GetFloat(AcqQr.GetOrdinal("VolMin"))
                        End If
                    End If

                    AcqQr.Close()
                    AcqQr = Nothing
                    AcqComQuery.Dispose()


                    If Not AcqEstaComparando Then
                        ' Three series are read together for each time step: final volume, target
                        ' volume and VolVert.
                        AcqComQuery = New OleDbCommand("SELECT VolFim, VolMeta, VolVert FROM AcqResulResSC WHERE NumPto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;", AcqCnx)
                    Else
                        AcqComQuery = New OleDbCommand("SELECT VolFim, VolMeta, VolVert FROM AcqResulResSC WHERE NumPto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;",
                                                        AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)
                    End If

                    AcqQr = AcqComQuery.ExecuteReader

                    ' Resetting AcqDta for each element sends its first row to slot 1. This is how
                    ' the sums line up step by step across elements.
                    AcqDta = 0

                    If Not AcqResulSist Then
                        ' New zeroed arrays for each element, so nothing carries over from the
                        ' element before.
                        ReDim Acq_C_Temp1(AcqNumLinhas), Acq_G_Temp1(AcqNumLinhas), _
                                Acq_T_Temp1(AcqNumLinhas)
                    Else
                        ' In system mode the arrays are cleared only for the first element and
                        ' after each written row, so every element of a group adds into the same
                        ' totals.
                        If AcqItem = 1 Then
                            ReDim Acq_C_Temp1(AcqNumLinhas), Acq_G_Temp1(AcqNumLinhas), _
                                    Acq_T_Temp1(AcqNumLinhas)
                        End If
                    End If

                    ' Rows are read in Data order, and the n-th row of every element lands in slot
                    ' n, so in system mode the sums pair up step by step across elements. Slot 0
                    ' is never filled. Each element must return at most AcqNumLinhas rows, or the
                    ' index runs past the array.
                    Do While AcqQr.Read
                        AcqDta += 1
                        ' GetFloat performs no conversion, so these columns must be stored as
                        ' single-precision values.
                        Acq_C_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VolFim"))
                        Acq_G_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VolMeta"))
                        Acq_T_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VolVert"))
                    Loop

                    AcqQr.Close()
                    AcqQr = Nothing
                    AcqComQuery.Dispose()
                    ' Cleared for each element, so a boundary found for an earlier element does
                    ' not write a row again.
                    AcqFlagComp = False

                    ' A group is closed when the next element's AcqOrdemResul is higher than the
                    ' current counter. This depends on AcqVarResum being sorted by AcqOrdemResul,
                    ' with each group's elements next to each other. The last group is closed by
                    ' the AcqItem = AcqTotResumSC test below.
                    If AcqEstaComparando And AcqResulSist Then
                        ' The bounds test is needed because AcqItem + 1 is indexed next. The last
                        ' element is handled by the AcqItem = AcqTotResumSC test instead.
                        If AcqItem < AcqTotResumSC Then
                            ' Example with AcqOrdemResul values 1, 1, 2, 2, 2, 3: element 2 sees 2
                            ' > 1, writes group 1 and moves the counter to 2. Element 5 writes
                            ' group 2. Element 6 writes group 3 as the last element.
                            If AcqVarResum(AcqItem + 1).AcqOrdemResul > AcqOrdemResul Then
                                AcqOrdemResul += 1
                                AcqFlagComp = True
                            End If
                        End If
                    End If


                    ' And binds tighter than Or, so this reads: not system mode, or system mode at
                    ' the last element, or system mode at a flagged boundary. Without system mode,
                    ' every element writes its own row.
                    If Not AcqResulSist Or _
                        AcqResulSist And AcqItem = AcqTotResumSC Or _
                        (AcqResulSist And AcqFlagComp) Then
                        With QualPlanSheet
                            If Not AcqResulSist Then
                                AcqLi = AcqItem
                            Else
                                ' In system mode the target row is the group's AcqOrdemResul,
                                ' which must lie between 1 and RowCount - 1.
                                AcqLi = AcqVarResum(AcqItem).AcqOrdemResul
                            End If


                            ' Columns 1 and 2 compare the final volume series with the target
                            ' volume series, with a threshold of 0. Columns 3 and 4 use the
                            ' VolVert series. The last argument differs from call to call.
                            .Cells(AcqLi, 1).Value = AcqResumTmax(Acq_C_Temp1, Acq_G_Temp1, 0, AcqNumLinhas, 0)
                            .Cells(AcqLi, 2).Value = AcqResumFreq(Acq_C_Temp1, Acq_G_Temp1, 0, AcqNumLinhas, 0)
                            .Cells(AcqLi, 3).Value = AcqResumAcum(Acq_T_Temp1, Acq_C_Temp2, AcqNumLinhas, 0)
                            .Cells(AcqLi, 4).Value = AcqResumFreq(Acq_T_Temp1, Acq_C_Temp2, 0, AcqNumLinhas, 1)
                            ' The threshold is the minimum volume raised by the tolerance percent.
                            ' VB "/" is floating division, so a tolerance of 10 gives a factor of
                            ' 1.1, and a VolMin of 1000 gives 1100.
                            .Cells(AcqLi, 5).Value = AcqResumTmax(Acq_C_Temp1, Acq_C_Temp2, AcqVolMinSoma * (1 + AcqTolerVol / 100), AcqNumLinhas, 1)
                            .Cells(AcqLi, 6).Value = AcqResumFreq(Acq_C_Temp1, Acq_C_Temp2, AcqVolMinSoma * (1 + AcqTolerVol / 100), AcqNumLinhas, 2)

                            ' Tolerance and minimum volume are reset together with the arrays, so
                            ' the next row or group starts from zero.
                            AcqTolerVol = 0
                            AcqVolMinSoma = 0.0
                            ReDim Acq_C_Temp1(AcqNumLinhas), _
                                    Acq_G_Temp1(AcqNumLinhas), _
                                    Acq_T_Temp1(AcqNumLinhas)
                        End With
                    End If

                Next

            ' The demand summary follows the same steps, but uses the flow tolerance and builds a
            ' supplied-flow series from demand and deficit.
            Case AcqResumTxDefDem

                For AcqItem = 1 To AcqTotResumSC

                    If Not AcqEstaComparando Then
                        AcqTolerVaz = AcqTkG.AcqTolerVaz
                    Else
                        AcqComQuery = New OleDbCommand("SELECT TolerVaz FROM Tk_Gerais;", _
                                                        AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)

                        AcqQr = AcqComQuery.ExecuteReader

                        ' As with the volume tolerance, only the first Tk_Gerais row is read. An
                        ' empty table keeps the previous value.
                        If AcqQr.Read Then
                            AcqTolerVaz = AcqQr.GetValue(AcqQr.GetOrdinal("TolerVaz"))
                            AcqQr.Close()
                        End If

                        AcqQr = Nothing
                        AcqComQuery.Dispose()
                    End If


                    If Not AcqEstaComparando Then
                        ' Only Deficit and Demanda are read from these rows. The supplied flow is
                        ' derived from those two columns.
                        AcqComQuery = New OleDbCommand("SELECT Deficit, Demanda, TransfDe, VazAflu, VazNat FROM AcqResulDemSC WHERE NumPto = " & _
                                                            AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;", AcqCnx)
                    Else
                        AcqComQuery = New OleDbCommand("SELECT Deficit, Demanda, TransfDe, VazAflu, VazNat FROM AcqResulDemSC WHERE NumPto = " & _
                                                            AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;",
                                                            AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)
                    End If

                    AcqQr = AcqComQuery.ExecuteReader

                    AcqDta = 0

                    If Not AcqResulSist Then
                        ReDim Acq_T_Temp1(AcqNumLinhas), Acq_T_Temp2(AcqNumLinhas), _
                                Acq_G_Temp2(AcqNumLinhas)
                    Else
                        ' In system mode the three series stay allocated across a group, so the
                        ' deficit, demand and supply of every element add together step by step.
                        If AcqItem = 1 Then
                            ReDim Acq_T_Temp1(AcqNumLinhas), Acq_T_Temp2(AcqNumLinhas), _
                                Acq_G_Temp2(AcqNumLinhas)
                        End If
                    End If

                    Do While AcqQr.Read
                        AcqDta += 1
                        Acq_T_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("Deficit"))
                        Acq_T_Temp2(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("Demanda"))
                        ' Supplied flow per step is demand minus deficit. For example, 1000
                        ' demanded with a deficit of 200 gives 800.
                        Acq_G_Temp2(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("Demanda")) - _
                                                AcqQr.GetFloat(AcqQr.GetOrdinal("Deficit"))
                    Loop

                    AcqQr.Close()
                    AcqQr = Nothing
                    AcqComQuery.Dispose()
                    AcqFlagComp = False

                    ' Group boundaries are detected the same way as in the volume summary, with
                    ' the same ordering requirement on AcqOrdemResul.
                    If AcqEstaComparando And AcqResulSist Then
                        If AcqItem < AcqTotResumSC Then
                            If AcqVarResum(AcqItem + 1).AcqOrdemResul > AcqOrdemResul Then
                                AcqOrdemResul += 1
                                AcqFlagComp = True
                            End If
                        End If
                    End If

                    If Not AcqResulSist Or _
                        AcqResulSist And AcqItem = AcqTotResumSC Or _
                        (AcqResulSist And AcqFlagComp) Then
                        With QualPlanSheet
                            If Not AcqResulSist Then
                                AcqLi = AcqItem
                            Else
                                AcqLi = AcqVarResum(AcqItem).AcqOrdemResul
                            End If

                            ' The threshold is a fraction of demand. A 5 percent tolerance gives
                            ' 0.95, applied to supplied flow against demand.
                            .Cells(AcqLi, 1).Value = AcqResumTmax(Acq_G_Temp2, Acq_T_Temp2, 1 - (AcqTolerVaz / 100), AcqNumLinhas, 2)
                            .Cells(AcqLi, 2).Value = AcqResumFreq(Acq_G_Temp2, Acq_T_Temp2, 1 - (AcqTolerVaz / 100), AcqNumLinhas, 3)
                            ' Columns 3, 4 and 5 pass the deficit, demand and supplied series to
                            ' AcqResumAcum. Column 6 below is computed from the values written
                            ' into columns 4 and 5, not from the arrays.
                            .Cells(AcqLi, 3).Value = AcqResumAcum(Acq_T_Temp1, Acq_C_Temp2, AcqNumLinhas, 1)
                            .Cells(AcqLi, 4).Value = AcqResumAcum(Acq_T_Temp2, Acq_C_Temp2, AcqNumLinhas, 2)
                            .Cells(AcqLi, 5).Value = AcqResumAcum(Acq_G_Temp2, Acq_C_Temp2, AcqNumLinhas, 2)
                            ' Column 6 is supplied over demanded in percent, for example 800 /
                            ' 1000 * 100 = 80. With zero total demand, zero supply counts as 100
                            ' and any other supply is shown as 9999.99.
                            If CSng(.Cells(AcqLi, 4).Value) > 0 Then
                                .Cells(AcqLi, 6).Value = CSng(.Cells(AcqLi, 5).Value) / CSng(.Cells(AcqLi, 4).Value) * 100
                            Else
                                If CSng(.Cells(AcqLi, 5).Value) = 0 Then
                                    .Cells(AcqLi, 6).Value = 100
                                Else
                                    .Cells(AcqLi, 6).Value = 9999.99
                                End If
                            End If
                            ' Takes both the deficit and the supplied series, and is checked
                            ' before it is written to column 7.
                            Acq_Acum1 = AcqResumAcum(Acq_T_Temp1, Acq_G_Temp2, AcqNumLinhas, 3)
                            ' A negative result here is replaced by the total supplied flow from
                            ' column 5.
                            If Acq_Acum1 >= 0 Then
                                .Cells(AcqLi, 7).Value = Acq_Acum1
                            Else
                                .Cells(AcqLi, 7).Value = .Cells(AcqLi, 5).Value
                            End If
                            ' Column 8 is the lowest supplied flow returned by AcqResumMin across
                            ' the steps.
                            .Cells(AcqLi, 8).Value = AcqResumMin(Acq_G_Temp2, AcqNumLinhas)
                        End With

                        ' This case has no volume sum to clear. Only the tolerance and the three
                        ' series are reset for the next row or group.
                        AcqTolerVaz = 0

                        ReDim Acq_T_Temp1(AcqNumLinhas), Acq_T_Temp2(AcqNumLinhas), _
                                Acq_G_Temp2(AcqNumLinhas)

                    End If

                Next

            ' No tolerance is involved here. Inflow and outflow series are read from the
            ' pass-through results and summarised side by side.
            Case AcqResumVazAfluSC

                For AcqItem = 1 To AcqTotResumSC


                    If Not AcqEstaComparando Then
                        AcqComQuery = New OleDbCommand("SELECT VazAflu, VazEflu FROM AcqResulPasSC WHERE NumPto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;", AcqCnx)
                    Else
                        AcqComQuery = New OleDbCommand("SELECT VazAflu, VazEflu FROM AcqResulPasSC WHERE NumPto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;",
                                                        AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)
                    End If


                    AcqQr = AcqComQuery.ExecuteReader

                    AcqDta = 0

                    If Not AcqResulSist Then
                        ' Each element gets fresh arrays. In system mode they are cleared only at
                        ' the first element and after each written row.
                        ReDim Acq_G_Temp1(AcqNumLinhas), Acq_G_Temp2(AcqNumLinhas)
                    Else
                        If AcqItem = 1 Then
                            ReDim Acq_G_Temp1(AcqNumLinhas), Acq_G_Temp2(AcqNumLinhas)
                        End If
                    End If

                    Do While AcqQr.Read
                        AcqDta += 1
                        Acq_G_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VazAflu"))
                        Acq_G_Temp2(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VazEflu"))
                    Loop

                    AcqQr.Close()
                    AcqQr = Nothing
                    AcqComQuery.Dispose()

                    ' Boundary detection and row writing mirror the other summaries, so the same
                    ' ordering rules apply.
                    AcqFlagComp = False

                    If AcqEstaComparando And AcqResulSist Then
                        If AcqItem < AcqTotResumSC Then
                            If AcqVarResum(AcqItem + 1).AcqOrdemResul > AcqOrdemResul Then
                                AcqOrdemResul += 1
                                AcqFlagComp = True
                            End If
                        End If
                    End If


                    If Not AcqResulSist Or _
                        AcqResulSist And AcqItem = AcqTotResumSC Or _
                        (AcqResulSist And AcqFlagComp) Then
                        With QualPlanSheet

                            If Not AcqResulSist Then
                                AcqLi = AcqItem
                            Else
                                AcqLi = AcqVarResum(AcqItem).AcqOrdemResul
                            End If

                            ' Columns 1 to 3 summarise inflow and columns 4 to 6 summarise
                            ' outflow, taken from the same time-step arrays.
                            .Cells(AcqLi, 1).Value = AcqResumAcum(Acq_G_Temp1, Acq_C_Temp2, AcqNumLinhas, 2)
                            ' Maximum and minimum are taken over the same steps that AcqResumAcum
                            ' covers in column 1.
                            .Cells(AcqLi, 2).Value = AcqResumMax(Acq_G_Temp1, AcqNumLinhas)
                            .Cells(AcqLi, 3).Value = AcqResumMin(Acq_G_Temp1, AcqNumLinhas)
                            .Cells(AcqLi, 4).Value = AcqResumAcum(Acq_G_Temp2, Acq_C_Temp2, AcqNumLinhas, 2)
                            .Cells(AcqLi, 5).Value = AcqResumMax(Acq_G_Temp2, AcqNumLinhas)
                            .Cells(AcqLi, 6).Value = AcqResumMin(Acq_G_Temp2, AcqNumLinhas)

                            ' Clearing the arrays after each written row keeps groups from adding
                            ' into one another in system mode.
                            ReDim Acq_G_Temp1(AcqNumLinhas), Acq_G_Temp2(AcqNumLinhas)
                        End With
                    End If
                Next

            ' Link summaries read by link number (NumLnk) rather than point number, from a single
            ' flow series.
            Case AcqResumVazOtimaLnkSC

                For AcqItem = 1 To AcqTotResumSC


                    If Not AcqEstaComparando Then
                        ' Only VazOtima is read, so one array is enough for this case.
                        AcqComQuery = New OleDbCommand("SELECT VazOtima FROM AcqResulLnkSC WHERE NumLnk = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;", AcqCnx)
                    Else
                        AcqComQuery = New OleDbCommand("SELECT VazOtima FROM AcqResulLnkSC WHERE NumLnk = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;",
                                                        AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)
                    End If


                    AcqQr = AcqComQuery.ExecuteReader

                    AcqDta = 0

                    If Not AcqResulSist Then
                        ReDim Acq_G_Temp1(AcqNumLinhas)
                    Else
                        If AcqItem = 1 Then
                            ReDim Acq_G_Temp1(AcqNumLinhas)
                        End If
                    End If

                    Do While AcqQr.Read
                        AcqDta += 1
                        Acq_G_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VazOtima"))
                    Loop

                    AcqQr.Close()
                    AcqQr = Nothing
                    AcqComQuery.Dispose()
                    AcqFlagComp = False

                    If AcqEstaComparando And AcqResulSist Then
                        If AcqItem < AcqTotResumSC Then
                            If AcqVarResum(AcqItem + 1).AcqOrdemResul > AcqOrdemResul Then
                                AcqOrdemResul += 1
                                AcqFlagComp = True
                            End If
                        End If
                    End If

                    If Not AcqResulSist Or _
                        AcqResulSist And AcqItem = AcqTotResumSC Or _
                        (AcqResulSist And AcqFlagComp) Then
                        With QualPlanSheet
                            If Not AcqResulSist Then
                                AcqLi = AcqItem
                            Else
                                AcqLi = AcqVarResum(AcqItem).AcqOrdemResul
                            End If

                            ' Columns 1 to 3 hold the AcqResumAcum result, maximum and minimum of
                            ' the link's flow series.
                            .Cells(AcqLi, 1).Value = AcqResumAcum(Acq_G_Temp1, Acq_C_Temp2, AcqNumLinhas, 2)
                            .Cells(AcqLi, 2).Value = AcqResumMax(Acq_G_Temp1, AcqNumLinhas)
                            .Cells(AcqLi, 3).Value = AcqResumMin(Acq_G_Temp1, AcqNumLinhas)

                            ReDim Acq_G_Temp1(AcqNumLinhas)
                        End With
                    End If
                Next

            ' This summary reads the final and target volume series of the reservoir results
            ' again, without any tolerance or minimum-volume threshold.
            Case AcqResumVolResLnkSC
                For AcqItem = 1 To AcqTotResumSC
                    If Not AcqEstaComparando Then
                        AcqComQuery = New OleDbCommand("SELECT VolFim, VolMeta FROM AcqResulResSC WHERE NumPto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;", AcqCnx)
                    Else
                        AcqComQuery = New OleDbCommand("SELECT VolFim, VolMeta FROM AcqResulResSC WHERE NumPto = " & _
                                                        AcqVarResum(AcqItem).AcqNumElemento & " ORDER BY Data;",
                                                        AcqVarAnaComp(AcqVarResum(AcqItem).AcqNumRede).CnxTrab)
                    End If


                    AcqQr = AcqComQuery.ExecuteReader

                    AcqDta = 0

                    If Not AcqResulSist Then
                        ReDim Acq_C_Temp1(AcqNumLinhas), Acq_G_Temp1(AcqNumLinhas)
                    Else
                        If AcqItem = 1 Then
                            ReDim Acq_C_Temp1(AcqNumLinhas), Acq_G_Temp1(AcqNumLinhas)
                        End If
                    End If

                    ' As in the other cases, the Data order of the rows decides which slot each
                    ' value fills.
                    Do While AcqQr.Read
                        AcqDta += 1
                        Acq_C_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VolFim"))
                        Acq_G_Temp1(AcqDta) += AcqQr.GetFloat(AcqQr.GetOrdinal("VolMeta"))
                    Loop

                    AcqQr.Close()
                    AcqQr = Nothing
                    AcqComQuery.Dispose()
                    AcqFlagComp = False

                    If AcqEstaComparando And AcqResulSist Then
                        If AcqItem < AcqTotResumSC Then
                            If AcqVarResum(AcqItem + 1).AcqOrdemResul > AcqOrdemResul Then
                                AcqOrdemResul += 1
                                AcqFlagComp = True
                            End If
                        End If
                    End If

                    If Not AcqResulSist Or _
                        AcqResulSist And AcqItem = AcqTotResumSC Or _
                        (AcqResulSist And AcqFlagComp) Then
                        With QualPlanSheet
                            If Not AcqResulSist Then
                                AcqLi = AcqItem
                            Else
                                AcqLi = AcqVarResum(AcqItem).AcqOrdemResul
                            End If


                            ' Both columns use a threshold of 0, and they share the pairing of
                            ' final against target volume used by columns 1 and 2 of the volume
                            ' summary.
                            .Cells(AcqLi, 1).Value = AcqResumTmax(Acq_C_Temp1, Acq_G_Temp1, 0, AcqNumLinhas, 3)
                            .Cells(AcqLi, 2).Value = AcqResumFreq(Acq_C_Temp1, Acq_G_Temp1, 0, AcqNumLinhas, 4)

                            ReDim Acq_C_Temp1(AcqNumLinhas), _
                                    Acq_G_Temp1(AcqNumLinhas)
                        End With
                    End If

                Next

        End Select

        ' Only the working database connection is closed here. The alternatives' connections are
        ' left as they were.
        AcqCnx.Close()

    End Sub


#End Region

End Module
