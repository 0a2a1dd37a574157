' Supports irrigation calculations and their result grids. AcqInterpolaPe adjusts each value in Pe
' using the matching ETp, through the fixed curves in AcqCalculaPe and the linear blend in
' AcqInterpola, then scales it by a factor built from CTA. AcqMontaPlanKVEP first calls
' AcqMontaIdioma to fill the shared month and unit labels, sizes and formats a sheet for the
' interval in AcqTkG, then loads the stored values for AcqPtoClicado from the work database into
' it.
Imports OleDb
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum

Public Module modRotinasAcquaNetIrriga
    ''' <summary>
    ''' Holds the unit words for the current language: index 0 is the daily label and index 1 is the
    ''' hourly label, both set by AcqMontaIdioma.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' ETp must be one of the ten multiples of 25 from 25 to 250; any other value matches no case
    ''' and the result stays 0. For example, ETp 25 with PP 40 gives 0.64 * 40 = 25.6.
    ''' </summary>
    Private Function AcqCalculaPe(ByVal ETp As Integer,
                                  ByVal PP As Single) As Single
        Dim Pe As Single

        Select Case ETp
            Case 25 : Pe = 0.64 * PP
            Case 50 : Pe = (-0.0016 * (PP ^ 2)) + (0.7411 * PP) - 0.8
            Case 75 : Pe = (-0.0009 * (PP ^ 2)) + (0.708 * PP) + 0.7857
            Case 100 : Pe = (-0.0007 * (PP ^ 2)) + (0.7258 * PP) + 0.8531
            Case 125 : Pe = (-0.0005 * (PP ^ 2)) + (0.7213 * PP) + 2.2615
            Case 150 : Pe = (-0.0006 * (PP ^ 2)) + (0.785 * PP) + 1.5661
            Case 175 : Pe = (-0.0007 * (PP ^ 2)) + (0.8295 * PP) + 1.9464
            Case 200 : Pe = (-0.0007 * (PP ^ 2)) + (0.8738 * PP) + 1.5268
            Case 225 : Pe = (-0.0007 * (PP ^ 2)) + (0.9258 * PP) + 1.7393
            Case 250 : Pe = (-0.0009 * (PP ^ 2)) + (1.0142 * PP) + 0.4982
        End Select
        Return Pe

    End Function

    Private Function AcqInterpola(ByVal x1 As Single,
                                  ByVal x2 As Single,
                                  ByVal y1 As Single,
                                  ByVal y2 As Single,
                                  ByVal X As Single) As Single

        ' This is a straight line through (x1, y1) and (x2, y2). For example, x1 25, x2 50, y1 10,
        ' y2 20 and X 30 give 10 + 10 * 0.2 = 12.
        Return y1 - ((y1 - y2) * ((x1 - X) / (x1 - x2)))

    End Function

    ''' <summary>
    ''' Both arrays are read from index 1 to QualDur, so index 0 is not used. Each Pe(i) is replaced
    ''' in place.
    ''' </summary>
    Public Sub AcqInterpolaPe(ByRef ETp() As Single,
                              ByRef Pe() As Single,
                              ByVal QualDur As Integer,
                              ByVal CTA As Single)
        Dim i As Integer, j As Integer, Vet(10) As Integer, aux As Single
        Dim PeI(2) As Single, PeP(10) As Single, ETpP(10) As Single

        ' These are the curve steps accepted by AcqCalculaPe. ETpP holds the input limit for each
        ' curve, and PeP holds the fixed value used above that limit.
        Vet(1) = 25 : Vet(2) = 50 : Vet(3) = 75 : Vet(4) = 100
        Vet(5) = 125 : Vet(6) = 150 : Vet(7) = 175 : Vet(8) = 200
        Vet(9) = 225 : Vet(10) = 250
        ETpP(1) = 37.5 : ETpP(2) = 75 : ETpP(3) = 112.5 : ETpP(4) = 162.5
        ETpP(5) = 187.5 : ETpP(6) = 200 : ETpP(7) = 200 : ETpP(8) = 200
        ETpP(9) = 200 : ETpP(10) = 200
        PeP(1) = 24 : PeP(2) = 46 : PeP(3) = 69 : PeP(4) = 100
        PeP(5) = 120 : PeP(6) = 133 : PeP(7) = 141 : PeP(8) = 150
        PeP(9) = 159 : PeP(10) = 167

        For i = 1 To QualDur
            ' Values of 12.5 or below skip the curves but are still scaled by the CTA factor
            ' below.
            If Pe(i) > 12.5 Then
                j = 1
                Do While (j <= 9)
                    ' The brackets [Vet(j), Vet(j+1)) do not overlap, so at most one matches. An
                    ' ETp below 25 or at 250 or above leaves Pe(i) without interpolation. For
                    ' example, ETp 60 and Pe 40 fall in 50 to 75 and give curve values 26.284 and
                    ' 27.666, which blend to about 26.84.
                    If (ETp(i) >= Vet(j)) And _
                        (ETp(i) < Vet(j + 1)) Then
                        'Calcula Pe inferior
                        If Pe(i) > ETpP(j) Then
                            PeI(1) = PeP(j)
                        Else
                            PeI(1) = AcqCalculaPe(Vet(j), Pe(i))
                        End If
                        'Calcula Pe superior
                        If Pe(i) > ETpP(j + 1) Then
                            PeI(2) = PeP(j + 1)
                        Else
                            PeI(2) = AcqCalculaPe(Vet(j + 1), Pe(i))
                        End If
                        'Interpola
                        Pe(i) = AcqInterpola(Vet(j), Vet(j + 1), PeI(1),
                                             PeI(2), ETp(i))
                    End If
                    j += 1
                Loop

            End If
            ' The cubic factor depends only on CTA. For example, CTA 100 gives 0.3 - 1 + 1.28 +
            ' 0.51 = 1.09. At CTA 75 the formula gives about 1.034, but the next line skips
            ' scaling there, so the values stay as they are.
            aux = 0.0000003 * (CTA ^ 3) - 0.0001 * (CTA ^ 2) + 0.0128 * CTA + 0.51
            If CTA <> 75 Then Pe(i) = aux * Pe(i)

        Next

    End Sub

    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(1)

        Select Case AcqQualIdioma
            ' The month names are packed as three letters each, in month order, because
            ' AcqMontaPlanKVEP cuts them with Substring((i - 1) * 3, 3). Any language not listed
            ' leaves the labels unchanged from their last values.
            Case AcqIdioma.AcqPortugues : AcqNomeMeses = "janfevmarabrmaijunjulagosetoutnovdez" : _
                                          TxtIdioma(0) = "dia" : TxtIdioma(1) = "hora"

            Case AcqIdioma.AcqIngles : AcqNomeMeses = "janfebmaraprmayjunjulaugsepoctnovdec" : _
                                       TxtIdioma(0) = "day" : TxtIdioma(1) = "hour"

            Case AcqIdioma.AcqEspanhol : AcqNomeMeses = "enefebmarabrmayjunjulagosepoctnovdic" : _
                                         TxtIdioma(0) = "día" : TxtIdioma(1) = "hora"

        End Select

    End Sub

    ''' <summary>
    ''' Grid lines become sheet columns and NumCol becomes the row count.
    ''' </summary>
    Public Sub AcqMontaPlanKVEP(ByVal QualPlanSheet As FarPoint.Win.Spread.SheetView,
                                ByVal QualCampo As String)
        Dim i As Integer, NumLin As Integer
        Dim NumCol As Integer, MesAux As Date, MesFim As Date, CmdAux As OleDbCommand
        Dim VetTxtCab(0) As String, ConAux As OleDbConnection, Leitor As OleDbDataReader

        AcqMontaIdioma()

        Select Case AcqTkG.AcqIntervalo
            Case 0
                ' The number of rows is the number of calendar years covered by the twelve months
                ' from the start. A start in January gives one row, and a start in March gives
                ' two. The headers always run from January to December.
                MesFim = AcqTkG.AcqDataHoraIni.AddMonths(11)
                NumLin = 12
                NumCol = (DateDiff(DateInterval.Year, AcqTkG.AcqDataHoraIni, MesFim) + 1)
                ReDim VetTxtCab(NumLin)
                For i = 1 To NumLin
                    VetTxtCab(i) = AcqNomeMeses.Substring((i - 1) * 3, 3)
                Next
            Case 1, 2
                NumLin = AcqTkG.AcqDuracao
                NumCol = 1
                ReDim VetTxtCab(NumLin)
                If AcqTkG.AcqIntervalo = 1 Then
                    For i = 1 To NumLin
                        VetTxtCab(i) = TxtIdioma(0) & " " & i
                    Next
                Else
                    For i = 1 To NumLin
                        VetTxtCab(i) = TxtIdioma(1) & " " & i
                    Next
                End If
        End Select

        With QualPlanSheet
            .ColumnCount = NumLin
            .RowCount = NumCol

            ' For interval 0, every cell is first locked with dashes, and then only the twelve
            ' months from the start are opened. Each month goes in row year offset and column
            ' month - 1, so a March start opens columns 2 to 11 in row 0 and columns 0 and 1 in
            ' row 1.
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                For i = 0 To .ColumnCount - 1
                    .ColumnHeader.Cells(0, i).Text = VetTxtCab(i + 1)
                Next
                .RowHeaderVisible = False

                For i = 0 To .ColumnCount - 1
                    .Columns.Item(i).Width = 80
                Next

                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                    If AcqTkG.AcqIntervalo = 0 Then
                        .CellType = AcqCellTxt01
                        .Text = "-----"
                        .BackColor = Drawing.Color.LightYellow
                        .Locked = True
                    Else
                        .CellType = AcqCellNum06
                        .Value = 0
                    End If
                End With

                If AcqTkG.AcqIntervalo = 0 Then
                    For i = 1 To 12
                        MesAux = DateAdd(DateInterval.Month, i - 1, AcqTkG.AcqDataHoraIni)
                        With .Cells(MesAux.Year - AcqTkG.AcqDataHoraIni.Year, MesAux.Month - 1)
                            .Locked = False
                            .CellType = AcqCellNum06
                            .Value = 0
                            .BackColor = Drawing.Color.White
                        End With
                    Next
                End If
            End If
        End With

        'Preenche sheet com os resultados existentes
        ConAux = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" &
                                     AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

        ConAux.Open()

        ' QualCampo is placed into the SQL text as a column name, so it must be an existing column
        ' of AcqIrrRslKVEP. The point number goes in as a parameter.
        CmdAux = New OleDbCommand("SELECT NumValor, " & QualCampo &
                                  " FROM AcqIrrRslKVEP" &
                                  " WHERE NumPto = ?" &
                                  " ORDER BY NumValor", ConAux)
        CmdAux.Parameters.AddWithValue("@NumPto", AcqPtoClicado)

        With CmdAux
            Leitor = .ExecuteReader()
        End With

        NumCol = 0 : NumLin = 0

        With Leitor
            Do While .Read() = True
                ' NumValor is 1-based and becomes the zero-based column. NumLin stays 0, and for
                ' interval 0 a locked row-0 cell sends the value to row 1, where that month is
                ' open.
                NumCol = CInt(.GetValue(.GetOrdinal("NumValor"))) - 1
                If AcqTkG.AcqIntervalo = 0 Then
                    If QualPlanSheet.Cells(NumLin, NumCol).Locked = True Then
                        QualPlanSheet.Cells(NumLin + 1, NumCol).Value = .GetValue(.GetOrdinal(QualCampo))
                    Else
                        QualPlanSheet.Cells(NumLin, NumCol).Value = .GetValue(.GetOrdinal(QualCampo))
                    End If
                Else
                    QualPlanSheet.Cells(NumLin, NumCol).Value = .GetValue(.GetOrdinal(QualCampo))
                End If
            Loop
            .Close()
        End With

        ' The command is disposed and the connection is closed only after the reader loop
        ' finishes. An exception along the way would skip both steps.
        CmdAux.Dispose()
        ConAux.Close()

    End Sub

End Module

Namespace LorlaRel.NDK
''' <summary>
''' Declared with no members, so it holds no state or behavior here.
''' </summary>
Public Class TGIS_Shape

End Class

''' <summary>
''' Also empty, with no members, state or behavior here.
''' </summary>
Public Class TGIS_Utils

End Class
End Namespace
