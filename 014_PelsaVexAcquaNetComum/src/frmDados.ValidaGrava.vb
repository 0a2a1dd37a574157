Imports PelsaVex.Uteis

Partial Public Class frmDados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when the form is closed through OK with edits made. Every check runs before the
    ''' database is opened, so a rejected value writes nothing. A rejection sets e.Cancel and leaves
    ''' the form open on the offending cell.
    ''' </summary>
    Private Sub frmDados_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The connection is created here but opened only after every check has passed. Because it
        ' is created at declaration, it is never Nothing, so the Catch block can test its State
        ' without a null check. A rejected value therefore never reaches the working database
        ' through this object.
        Dim conIn As New ADODB.Connection              'ADODB.Connection para o Banco de Trabalho
        ' One command object serves every DELETE and UPDATE, and the quality INSERTs, of the save
        ' step. It is bound to conIn once, and only its CommandText changes between calls to
        ' Execute.
        Dim cmdIn As ADODB.Command                     'ADODB.Command para o Banco de Trabalho
        ' Stays Nothing until a save branch that inserts through AddNew creates it. Branches that
        ' write only with SQL statements never assign it, which is why the Catch block checks it
        ' against Nothing before closing it.
        Dim rdsIn As ADODB.Recordset                   'ADODB.Recordset para o Banco de Trabalho

        ' Set when a positive value is found past the last row that will be saved for a
        ' cota-area-volume element. It ends that element's row scan, so the user is asked at most
        ' once per element.
        Dim Logico As Boolean
        ' Date stamped on each row of the dated (SC) tables and used in the dated quality UPDATE.
        ' It is AcqDataHoraIni plus rpt steps of the chosen interval, recomputed for every grid
        ' row.
        Dim DataMesAno As Date

        ' Its IsValid call decides whether a value is inside the allowed range. It begins as a
        ' default NumberCellType and is replaced by one of the shared AcqCellNum types, either
        ' once for the whole grid or per column inside the branches that mix limits.
        Dim nTst As New FarPoint.Win.Spread.CellType.NumberCellType
        ' These indexes are reused across unrelated loops. In the checks j is usually the grid row
        ' and x the column or element. In most save loops j is the 1-based element number and i
        ' the grid row or column. Each loop assigns its own start value, so no value carries over
        ' between loops.
        Dim i As Integer, j As Integer, x As Integer
        ' Row step counter. In dated tables it is the number of intervals added to the start date.
        ' In numbered tables it is the NumValor period or month index computed from the row.
        Dim rpt As Integer
        ' Holds the column's offset within a link group during the checks, obtained through
        ' Math.DivRem. In the quality saves it holds the row count, or the highest NumValor,
        ' already stored for the element.
        Dim DPtrn As Integer
        ' NumElem is filled while the cota-area-volume table is validated, and read again when it
        ' is saved. The check must run before the save in the same call.
        Dim NumElem() As Integer = Nothing
        ' Inner index with several roles: the EH number inside an element's column group, the
        ' column in the cota-area-volume tail scan, and the type code tried when resolving a
        ' discharge target name.
        Dim aux2 As Integer
        ' Used as the period index in the Cmin-against-Cmax check, as the EH number in the
        ' time-series saves, and as the item position found for the K2 formula combo.
        Dim MaxArray As Integer
        ' NumLnk, CmpLnk and CmpLnkQOut are filled while the discharge table is validated and
        ' reused unchanged by the save. NumLnk(x) = -1 means the demand has no filled rows.
        Dim NumLnk() As Integer
        ' CmpLnk(x, k) is the element number resolved for the k-th filled discharge row of demand
        ' x. It stays 0 when no type code matches the name.
        Dim CmpLnk(,) As Integer = Nothing
        ' Amort value written for a link, 1 when its checkbox column is ticked and 0 otherwise.
        Dim NoLnk As Integer

        ' Parallel field-name and value arrays passed to Recordset.AddNew. Each save branch sizes
        ' them to the number of fields it writes.
        Dim campos(), dados() As Object
        ' These OleDb objects are used only to read a COUNT or MAX before the quality rows are
        ' written. The writes themselves go through the ADODB command on conIn.
        Dim cmd As OleDb.OleDbCommand
        ' A new connection is created and closed for every element in the quality saves, separate
        ' from conIn, which stays open.
        Dim Cnx As OleDb.OleDbConnection

        ' Running total of one demand's discharge fractions. It is set to 0 before each demand is
        ' summed.
        Dim Result As Single
        ' Fractions are stored as Single and indexed exactly like CmpLnk, so slot k holds the
        ' fraction that belongs to target CmpLnk(x, k).
        Dim CmpLnkQOut(,) As Single = Nothing

        ' Holds the key column name, NumPto or NumLnk, for the time-series tables. In the quality
        ' concentration saves it holds the Qual_Conc column to write instead.
        Dim BcoRes As String = ""

        ' Target table name. It is chosen per data kind, or per element type in the treatment and
        ' Corig saves, before the SQL text is built.
        Dim TabCom As String = ""

        ' Checks and writes share this one Try. An exception at any point shows its message,
        ' closes any open recordset and the connection, and cancels the close.
        Try

            ' Under Mono the OK button's DialogResult closes the form before its Click sets ClicouBotOk.
            If (ClicouBotOk Or DialogResult = DialogResult.OK) And Mudou Then

                ' Cleared before validating, so a close cancelled below needs another OK click
                ' before this block runs again.
                ClicouBotOk = False

                ' Picks the NumberCellType whose IsValid limits apply to the whole grid. Kinds not
                ' listed keep the default type created above, or set their own per column further
                ' down.
                Select Case AcqDados

                    ' These kinds take AcqCellNum01 limits for every cell. Kinds missing from this
                    ' list either get their own type in a later Case or choose a type per column
                    ' in their check branch.
                    Case AcqDad.AcqResVolCarac, AcqDad.AcqResTabCAV, AcqDad.AcqResQnat, AcqDad.AcqDemDem, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc, AcqDad.AcqQual_ResCini, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp, AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                        ' Because nTst is shared by every cell in the grid-wide loop below, the
                        ' type picked here applies uniformly to all sheets, rows and columns of
                        ' these kinds.
                        nTst = AcqCellNum01

                    Case AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem

                        nTst = AcqCellNum02

                    Case AcqDad.AcqResVolMeta, AcqDad.AcqDemLanc

                        nTst = AcqCellNum03

                    Case AcqDad.AcqResEvap

                        nTst = AcqCellNum04

                    Case AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat

                        nTst = AcqCellNum07

                End Select

                ' The second switch performs the checks. Its first case tests every cell against
                ' the single nTst and then adds row rules for some kinds. The later cases check
                ' column by column with their own types and ranges.
                Select Case AcqDados


                    Case AcqDad.AcqResVolCarac, AcqDad.AcqResTabCAV, AcqDad.AcqResPriorVolMeta _
                        , AcqDad.AcqResVolMeta, AcqDad.AcqResQnat, AcqDad.AcqResEvap _
                        , AcqDad.AcqDemDem, AcqDad.AcqDemPriorDem, AcqDad.AcqDemQnat _
                        , AcqDad.AcqPasQnat, AcqDad.AcqLnkCmax, AcqDad.AcqPasLanc _
                        , AcqDad.AcqQual_ResCini, AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_DemTrat _
                        , AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp, AcqDad.AcqQual_PasTrat _
                        , AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat


                        ' Every sheet is scanned here, while the save step below reads only sheet
                        ' 0.
                        For i = 0 To sprDados.Sheets.Count - 1      'Para cada sheet

                            ' Inside this With, .Cells refers to sheet i. The row rules below
                            ' index Vmeta with i+1, so the sheet number is part of the lookup.
                            With sprDados.Sheets(i)

                                ' For the reservoir characteristics each row is one reservoir, and
                                ' Vmeta is read with j+1 as its first index. For the target-volume
                                ' and Cmax grids each row is one period.
                                For j = 0 To .RowCount - 1          'Para cada linha

                                    ' The whole row passes the numeric and range test before the
                                    ' row rules below run. This ensures the CSng conversions in
                                    ' those rules always receive numeric text.
                                    For x = 0 To .ColumnCount - 1   'Para cada coluna

                                        ' A cell must be numeric text and also within the cell
                                        ' type's limits. The first failing cell is activated
                                        ' through AcqMostraMensagem and the close is cancelled.
                                        If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                            ' Every call in this method passes the message text,
                                            ' Nothing, 0, the grid, and the sheet, row and column
                                            ' of the cell to report.
                                            AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, i, j, x)
                                            ' Setting e.Cancel keeps the form open. Exit Sub then
                                            ' skips every remaining check and the whole save, so
                                            ' nothing is written.
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    Next

                                    ' Columns are 0 = VolMax, 1 = VolMin, 2 = VolIni, as saved
                                    ' below. The rule enforced is VolMin <= VolIni <= VolMax.
                                    If AcqDados = AcqDad.AcqResVolCarac Then

                                        ' Tests VolIni against VolMin and reports the VolIni
                                        ' column. For example, VolMin 10 with VolIni 8 fails here,
                                        ' while equal values pass because the test is strict.
                                        If CSng(.Cells(j, 2).Value) < CSng(.Cells(j, 1).Value) Then
                                            AcqMostraMensagem(TxtIdioma(4), Nothing, 0, sprDados, i, j, 2)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        ' Tests VolMax against VolIni and reports the VolMax
                                        ' column. VolMax 50 with VolIni 60 fails; VolMax 60 with
                                        ' VolIni 60 passes.
                                        If CSng(.Cells(j, 0).Value) < CSng(.Cells(j, 2).Value) Then
                                            AcqMostraMensagem(TxtIdioma(5), Nothing, 0, sprDados, i, j, 0)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        ' The target fraction times VolMax must not fall below
                                        ' VolMin. For example, Vmeta = 0.2 and VolMax = 100 give
                                        ' 20, so a VolMin of 25 is rejected. With a constant
                                        ' target only period 1 is checked.
                                        If AcqTkG.AcqCte_ResVmeta Then

                                            ' Reads only period 1 of Vmeta. The product of the
                                            ' target fraction and this row's VolMax (column 0) is
                                            ' compared with its VolMin (column 1).
                                            If Vmeta(j + 1, i + 1, 1) * CSng(.Cells(j, 0).Value) < CSng(.Cells(j, 1).Value) Then
                                                AcqMostraMensagem(TxtIdioma(38), Nothing, 0, sprDados, i, j, 0)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        ElseIf AcqTkG.AcqTipoSimul = 0 Then

                                            ' Normal mode checks AcqDuracao*12 periods and period
                                            ' mode checks AcqHorizonte*12; AcqDuracao = 2 checks
                                            ' 24 periods. x is free for reuse here because the
                                            ' column loop has finished.
                                            For x = 1 To AcqTkG.AcqDuracao * 12

                                                ' Every period in the duration is checked, and the
                                                ' first period whose target times VolMax falls below
                                                ' VolMin cancels the close.
                                                If Vmeta(j + 1, i + 1, x) * CSng(.Cells(j, 0).Value) < CSng(.Cells(j, 1).Value) Then
                                                    AcqMostraMensagem(TxtIdioma(38), Nothing, 0, sprDados, i, j, 0)
                                                    e.Cancel = True
                                                    Exit Sub
                                                End If
                                            Next

                                        Else

                                            ' In period mode the horizon replaces the duration, so
                                            ' AcqHorizonte = 1 checks periods 1 to 12.
                                            For x = 1 To AcqTkG.AcqHorizonte * 12

                                                If Vmeta(j + 1, i + 1, x) * CSng(.Cells(j, 0).Value) < CSng(.Cells(j, 1).Value) Then
                                                    AcqMostraMensagem(TxtIdioma(38), Nothing, 0, sprDados, i, j, 0)
                                                    e.Cancel = True
                                                    Exit Sub
                                                End If
                                            Next

                                        End If

                                    End If

                                    ' Columns are grouped by element, with AcqNumEH consecutive
                                    ' columns each: column = (x-1)*AcqNumEH + aux2-1. With
                                    ' AcqNumEH = 3, element 2, aux2 = 1, that is column 3. The
                                    ' fraction times Vmax(x) must reach Vmin(x).
                                    If AcqDados = AcqDad.AcqResVolMeta Then

                                        ' x walks the elements and aux2 the EH columns of each.
                                        ' Vmax and Vmin are indexed by element only, so every EH
                                        ' column of one element is compared with the same pair of
                                        ' bounds.
                                        For x = 1 To AcqTotDados

                                            For aux2 = 1 To AcqTkG.AcqNumEH

                                                ' With a fraction of 0.3, Vmax 200 and Vmin 70, the
                                                ' product 60 is below 70 and the cell is rejected. A
                                                ' fraction of 0.4 gives 80 and passes.
                                                If CSng(.Cells(j, (x - 1) * AcqTkG.AcqNumEH + aux2 - 1).Value) * Vmax(x) < Vmin(x) Then
                                                    AcqMostraMensagem(TxtIdioma(39), Nothing, 0, sprDados, i, j, (x - 1) * AcqTkG.AcqNumEH + aux2 - 1)
                                                    e.Cancel = True
                                                    Exit Sub
                                                End If

                                            Next

                                        Next

                                    End If

                                    ' Same column layout as the target volumes. Each maximum
                                    ' capacity must be at least the link's Cmin(x).
                                    If AcqDados = AcqDad.AcqLnkCmax Then

                                        ' Each row is one period and each column one EH of one
                                        ' link. Every such cell is compared with that link's
                                        ' single Cmin value.
                                        For x = 1 To AcqTotDados

                                            For aux2 = 1 To AcqTkG.AcqNumEH

                                                ' Only a maximum strictly below Cmin is rejected.
                                                ' For example, Cmin 5 rejects a cell of 4.9 and
                                                ' accepts 5.1.
                                                If CSng(.Cells(j, (x - 1) * AcqTkG.AcqNumEH + aux2 - 1).Value) < Cmin(x) Then
                                                    AcqMostraMensagem(TxtIdioma(41), Nothing, 0, sprDados, i, j, (x - 1) * AcqTkG.AcqNumEH + aux2 - 1)
                                                    e.Cancel = True
                                                    Exit Sub
                                                End If

                                            Next

                                        Next

                                    End If

                                Next j

                                ' Each element owns a 20-row block starting at row (x-1)*20.
                                ' NumElem(x) holds the absolute index of the last row that will be
                                ' saved for it.
                                If AcqDados = AcqDad.AcqResTabCAV Then

                                    ' NumElem is sized AcqTotDados + 1 so elements are indexed
                                    ' from 1, with slot 0 unused. ReDim runs inside the sheet
                                    ' loop, so each sheet starts with a new zero-filled array.
                                    ReDim NumElem(AcqTotDados)

                                    For x = 1 To AcqTotDados

                                        ' The result is passed the sheet and the first row of the
                                        ' element's block. The tail scan below starts one row
                                        ' after it and ends at x*20-1. If the result is already
                                        ' the block's last row, for example 19 for x = 1, the scan
                                        ' runs no times.
                                        NumElem(x) = AcqCalcMaxRowTabCAV(sprDados.Sheets(i), (x - 1) * 20)

                                        ' Reset for each element, so an early exit from one
                                        ' element's scan does not stop the scan of the next.
                                        Logico = False

                                        With sprDados.Sheets(i)

                                            ' Rows after the last saved row, up to the end of the
                                            ' block, are scanned. Any positive value there means
                                            ' data that the save step would drop.
                                            For j = NumElem(x) + 1 To x * 20 - 1

                                                ' Every column of the row is examined, so a single
                                                ' positive cell anywhere in the row raises the
                                                ' question.
                                                For aux2 = 0 To .ColumnCount - 1

                                                    ' Every cell already passed the numeric test earlier
                                                    ' in this sheet's loop, so CDbl converts it. Zero
                                                    ' and negative values do not count, so trailing
                                                    ' zeros after the last saved row are dropped without
                                                    ' a prompt.
                                                    If CDbl(.Cells(j, aux2).Value) > 0 Then

                                                        Logico = True

                                                        ' The row shown is block-relative:
                                                        ' NumElem(x)+1-(x-1)*20. With x = 2 and NumElem(2) =
                                                        ' 24 it shows 5. Yes accepts the loss and keeps
                                                        ' going; No moves to the cell and keeps the form
                                                        ' open.
                                                        If MessageBox.Show(TxtIdioma(6) & " " & AcqVarDados(x).AcqNomeElemento & ", " & TxtIdioma(7) & " " & CStr(NumElem(x) + 1 - (x - 1) * 20) & " " & TxtIdioma(8), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                                                            ' On No the cell is activated directly on the sheet,
                                                            ' without a message through AcqMostraMensagem. The
                                                            ' close is then cancelled, so the user can correct
                                                            ' the table before anything is written.
                                                            .SetActiveCell(j, aux2)
                                                            e.Cancel = True
                                                            Exit Sub
                                                        Else
                                                            ' Leaves the column loop; Logico then ends the row
                                                            ' scan, so each element is asked about at most once.
                                                            Exit For
                                                        End If

                                                    End If

                                                Next

                                                If Logico Then Exit For

                                            Next j

                                        End With

                                    Next

                                End If

                            End With

                        Next

                    ' Each demand x owns three rows starting at (x-1)*3. Column 0 holds the target
                    ' name and column 1 the fraction. Rows with an empty name are skipped and are
                    ' not counted.
                    Case AcqDad.AcqDemLanc

                        ' Sized AcqTotDados + 1 so demands index from 1. Each entry ends as the
                        ' slot index of the demand's last filled row, one less than its count of
                        ' filled rows.
                        ReDim NumLnk(AcqTotDados)
                        ' The second dimension of 3 gives slots 0 to 3. A demand's three rows can
                        ' fill at most slots 0 to 2.
                        ReDim CmpLnk(AcqTotDados, 3)
                        ' Dimension 3 allows indexes 0 to 3; at most three are used, one per row
                        ' of the block.
                        ReDim CmpLnkQOut(AcqTotDados, 3)

                        ' Demands are handled one at a time. All three rows of a demand are read,
                        ' resolved and stored before its duplicate and sum checks run.
                        For x = 1 To AcqTotDados

                            NumLnk(x) = -1

                            ' Discharges are read only from sheet 0. The variable i is not used
                            ' inside this With, which leaves it free for the pairwise check below.
                            With sprDados.Sheets(0)

                                ' The loop covers exactly the demand's three rows. Demand x = 2,
                                ' for example, reads rows 3, 4 and 5.
                                For j = (x - 1) * 3 To ((x - 1) * 3 + 3) - 1

                                    ' Emptiness is judged on the name text alone. A row with a
                                    ' name but an empty fraction is then rejected by the numeric
                                    ' check below.
                                    If .Cells(j, 0).Text <> "" Then

                                        ' A demand may not list itself as a discharge target. The
                                        ' name is resolved with type code 3 and compared to this
                                        ' element's number.
                                        If AcqNomeToNumPonto(.Cells(j, 0).Text, 3) = AcqVarDados(x).AcqNumElemento Then
                                            ' The message points to the name column of the row
                                            ' that names the demand itself.
                                            AcqMostraMensagem(TxtIdioma(37), Nothing, 0, sprDados, 0, j, 0)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        ' The fraction is tested against the type chosen for this
                                        ' kind in the first switch, AcqCellNum03.
                                        If Not FuncoesComuns.IsNumeric(.Cells(j, 1).Text) Or Not nTst.IsValid(.Cells(j, 1).Value) Then
                                            AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, 1)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        ' Incremented only for filled rows, so the filled rows are
                                        ' packed into consecutive slots even when an empty row
                                        ' sits between them. For example, if rows 0 and 2 of a
                                        ' block are filled, they go to slots 0 and 1 and NumLnk(x)
                                        ' ends at 1.
                                        NumLnk(x) += 1

                                        ' Type codes 1 to 4 are tried in order and the first
                                        ' positive match is kept. If none matches, the slot keeps
                                        ' the 0 given by ReDim.
                                        For aux2 = 1 To 4

                                            ' For the matching code the lookup is called twice,
                                            ' once to test it and once to store its result.
                                            If AcqNomeToNumPonto(.Cells(j, 0).Text, aux2) > 0 Then

                                                CmpLnk(x, NumLnk(x)) = AcqNomeToNumPonto(.Cells(j, 0).Text, aux2)

                                                Exit For

                                            End If

                                        Next

                                        ' CSng of the text parses it with the current culture's
                                        ' decimal separator, the same way the numeric check read
                                        ' it.
                                        CmpLnkQOut(x, NumLnk(x)) = CSng(.Cells(j, 1).Text)

                                    End If

                                Next

                            End With

                            ' A demand with no filled rows keeps NumLnk(x) = -1 and skips both the
                            ' duplicate check and the sum check.
                            If NumLnk(x) >= 0 Then

                                ' Pairwise check over the filled rows: the same target twice is
                                ' rejected. The message points to the first row of the pair.
                                For i = 0 To NumLnk(x)

                                    For j = i + 1 To NumLnk(x)

                                        ' The comparison uses the resolved numbers, not the names,
                                        ' so two different names that resolve to the same element
                                        ' count as a duplicate. Two names that no type code
                                        ' resolves both hold 0 and are reported as well.
                                        If CmpLnk(x, i) = CmpLnk(x, j) Then
                                            AcqMostraMensagem(TxtIdioma(9), Nothing, 0, sprDados, 0, (x - 1) * 3 + i, 0)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    Next j

                                Next i

                                ' The discharge fractions of one demand must add up to at most 1.
                                ' For example, 0.6 + 0.5 = 1.1 is rejected, while 0.5 + 0.5 is
                                ' accepted.
                                Result = 0
                                ' Only the filled slots 0 to NumLnk(x) are added, so unused slots
                                ' never affect the total.
                                For i = 0 To NumLnk(x)

                                    Result += CmpLnkQOut(x, i)

                                Next i

                                ' Only a total strictly greater than 1 is rejected. A single
                                ' fraction of exactly 1 passes.
                                If Result > 1 Then

                                    ' The cell activated is column 1 of row (x-1)*3 + NumLnk(x),
                                    ' inside this demand's block.
                                    AcqMostraMensagem(TxtIdioma(10), Nothing, 0, sprDados, 0, (x - 1) * 3 + NumLnk(x), 1)
                                    e.Cancel = True
                                    Exit Sub

                                End If

                            End If

                        Next

                    ' Column map, taken from the UPDATE below: 3 ComprCalc, 4 Cmin, 5 Cost, 6
                    ' Coef, 7 checkbox saved as Amort, 8 K, 9 X. Columns 0 to 2 are neither
                    ' checked nor saved.
                    Case AcqDad.AcqLnkCarac

                        ' Link characteristics are read only from sheet 0, with one row per link.
                        With sprDados.Sheets(0)

                            For j = 0 To .RowCount - 1

                                ' Columns start at 3, so columns 0 to 2 are never checked. The
                                ' UPDATE below does not write them either.
                                For x = 3 To .ColumnCount - 1

                                    ' Column 7 is skipped because it holds a checkbox, which has
                                    ' no numeric text to test.
                                    If x <> 7 Then

                                        ' nTst is reassigned before each column's test, so every
                                        ' column is checked against its own limits, and those
                                        ' limits do not leak to the next column.
                                        Select Case x

                                            Case 3, 4
                                                nTst = AcqCellNum01
                                            Case 5
                                                nTst = AcqCellNum05
                                            Case 6
                                                nTst = AcqCellNum03
                                            Case 8
                                                nTst = AcqCellNum06
                                            Case 9
                                                nTst = AcqCellNum09

                                        End Select

                                        If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                            AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        ' A length (column 3) or K (column 8) of zero is rejected.
                                        If x = 3 Or x = 8 Then
                                            ' This zero test runs after the numeric and range test
                                            ' for the same cell, so the CSng conversion here
                                            ' always receives a valid number.
                                            If CSng(.Cells(j, x).Value) = 0 Then
                                                AcqMostraMensagem(TxtIdioma(11), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If

                                        ' Cmin (column 4) may not exceed Cmax for link row j+1 in
                                        ' any EH. The periods checked follow the same constant /
                                        ' normal / period-mode split as the volume target check.
                                        If x = 4 Then
                                            ' With a constant Cmax only period 1 is read, once for
                                            ' each EH.
                                            If AcqTkG.AcqCte_LnkCmax Then

                                                For i = 1 To AcqTkG.AcqNumEH


                                                    ' Cmax is indexed by link row j+1, EH i and period.
                                                    ' A Cmin equal to Cmax passes, because only a
                                                    ' strictly smaller Cmax is rejected.
                                                    If Cmax(j + 1, i, 1) < CSng(.Cells(j, 4).Value) Then
                                                        AcqMostraMensagem(TxtIdioma(40), Nothing, 0, sprDados, 0, j, 4)
                                                        e.Cancel = True
                                                        Exit Sub
                                                    End If

                                                Next

                                            ElseIf AcqTkG.AcqTipoSimul = 0 Then

                                                For i = 1 To AcqTkG.AcqNumEH

                                                    ' Each EH is checked over every period of the
                                                    ' duration. With AcqNumEH = 2 and AcqDuracao = 3,
                                                    ' each row's Cmin is compared 72 times.
                                                    For MaxArray = 1 To AcqTkG.AcqDuracao * 12

                                                        If Cmax(j + 1, i, MaxArray) < CSng(.Cells(j, 4).Value) Then
                                                            AcqMostraMensagem(TxtIdioma(40), Nothing, 0, sprDados, 0, j, 4)
                                                            e.Cancel = True
                                                            Exit Sub
                                                        End If

                                                    Next MaxArray

                                                Next i

                                            Else

                                                For i = 1 To AcqTkG.AcqNumEH

                                                    ' Period mode swaps the duration for the horizon.
                                                    ' With AcqHorizonte = 2, each EH is checked over 24
                                                    ' periods.
                                                    For MaxArray = 1 To AcqTkG.AcqHorizonte * 12

                                                        If Cmax(j + 1, i, MaxArray) < CSng(.Cells(j, 4).Value) Then
                                                            AcqMostraMensagem(TxtIdioma(40), Nothing, 0, sprDados, 0, j, 4)
                                                            e.Cancel = True
                                                            Exit Sub
                                                        End If

                                                    Next MaxArray

                                                Next i

                                            End If


                                        End If

                                    End If

                                Next x

                            Next j

                        End With

                    ' Column map, taken from the UPDATE below: 1 ComprCalc, 2 Qual_Base, 3
                    ' Qual_Decliv, 4 Qual_Manning, 5 Qual_Veloc, 6 class combo (skipped here), 7
                    ' Qual_Altitude, 8 Qual_T1, 9 Qual_T2.
                    Case AcqDad.AcqQual_LnkCarac

                        With sprDados.Sheets(0)

                            For j = 0 To .RowCount - 1

                                ' Unlike the link-characteristics grid, the check starts at column
                                ' 0 here, so every column except the combo is tested.
                                For x = 0 To .ColumnCount - 1

                                    ' Column 6 is the class combo. Its text is matched to an item
                                    ' position only when the row is saved.
                                    If x <> 6 Then

                                        Select Case x

                                            ' Column 3, the slope, uses AcqCellNum08. All other
                                            ' checked columns use AcqCellNum01.
                                            Case 0, 1, 2, 4, 5, 7, 8, 9
                                                nTst = AcqCellNum01
                                            Case 3
                                                nTst = AcqCellNum08

                                        End Select

                                        If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                            AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        ' Column 1 may not be zero in any calculation mode.
                                        If x = 1 Then
                                            If CSng(.Cells(j, x).Value) = 0 Then
                                                AcqMostraMensagem(TxtIdioma(33), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If

                                        ' Qual_Base in column 2 may not be zero in any calculation
                                        ' mode, whatever the value of AcqQual_CalcVeloc.
                                        If x = 2 Then
                                            If CSng(.Cells(j, x).Value) = 0 Then
                                                AcqMostraMensagem(TxtIdioma(34), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If

                                        ' When AcqQual_CalcVeloc = 0, slope and Manning must be
                                        ' non-zero. When it is 1, velocity (column 5) must be
                                        ' non-zero instead. Length and base are always required.
                                        If x = 3 Then
                                            ' With AcqQual_CalcVeloc = 1 a slope of zero passes,
                                            ' while with 0 it is rejected. The Manning test below
                                            ' follows the same rule.
                                            If CSng(.Cells(j, x).Value) = 0 And AcqTkG.AcqQual_CalcVeloc = 0 Then
                                                AcqMostraMensagem(TxtIdioma(35), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If

                                        If x = 4 Then
                                            If CSng(.Cells(j, x).Value) = 0 And AcqTkG.AcqQual_CalcVeloc = 0 Then
                                                AcqMostraMensagem(TxtIdioma(36), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If

                                        If x = 5 Then
                                            ' When AcqQual_CalcVeloc is neither 0 nor 1, none of
                                            ' slope, Manning or velocity is required to be
                                            ' non-zero.
                                            If CSng(.Cells(j, x).Value) = 0 And AcqTkG.AcqQual_CalcVeloc = 1 Then
                                                AcqMostraMensagem(TxtIdioma(32), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If

                                    End If

                                Next x

                            Next j

                        End With

                    ' Columns come in pairs per link: even offsets are the coliform coefficient
                    ' and odd offsets the phosphorus coefficient. Both are capped at 10 but report
                    ' different messages.
                    Case AcqDad.AcqQual_LnkColiFosf

                        ' Set once before the loop, because every column of this grid shares the
                        ' same limits.
                        nTst = AcqCellNum01

                        With sprDados.Sheets(0)

                            For j = 0 To .RowCount - 1

                                ' Column x belongs to link x \ 2 + 1, matching the save below.
                                ' Columns 4 and 5, for example, belong to link 3.
                                For x = 0 To .ColumnCount - 1

                                    If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                        AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                        e.Cancel = True
                                        Exit Sub
                                    End If

                                    ' DivRem writes the remainder into DPtrn, giving the column's
                                    ' position within its link group. DPtrn is reused later as a
                                    ' row count.
                                    Math.DivRem(x, 2, DPtrn)

                                    ' Column 4 leaves remainder 0 and takes the coliform rule.
                                    ' Column 5 leaves remainder 1 and takes the phosphorus rule.
                                    If DPtrn = 0 Then

                                        ' A value of exactly 10 passes, while 10.5 is rejected.
                                        If CSng(.Cells(j, x).Value) > 10 Then
                                            AcqMostraMensagem(TxtIdioma(12), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 1 Then

                                        If CSng(.Cells(j, x).Value) > 10 Then
                                            AcqMostraMensagem(TxtIdioma(13), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    End If

                                Next x

                            Next j

                        End With

                    ' Groups of 5 per link: 0 Kd <= 10, 1 Ks <= 10, 2 K2 formula combo (not
                    ' validated), 3 K2 <= 100, 4 SOD <= 1.
                    Case AcqDad.AcqQual_LnkDBOOD

                        With sprDados.Sheets(0)

                            For j = 0 To .RowCount - 1

                                For x = 0 To .ColumnCount - 1

                                    ' Column 7 leaves remainder 2, which makes it offset 2 of link
                                    ' 2, the formula combo. It is skipped entirely.
                                    Math.DivRem(x, 5, DPtrn)

                                    If DPtrn <> 2 Then

                                        ' Every numeric offset of this grid uses AcqCellNum01, so
                                        ' the type is simply reassigned on each column that is not
                                        ' skipped.
                                        nTst = AcqCellNum01

                                        If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                            AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                        If DPtrn = 0 Then

                                            If CSng(.Cells(j, x).Value) > 10 Then
                                                AcqMostraMensagem(TxtIdioma(14), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        ElseIf DPtrn = 1 Then

                                            If CSng(.Cells(j, x).Value) > 10 Then
                                                AcqMostraMensagem(TxtIdioma(15), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        ElseIf DPtrn = 3 Then

                                            ' K2 has the widest cap in this grid, 100, ten times
                                            ' the cap on Kd and Ks.
                                            If CSng(.Cells(j, x).Value) > 100 Then
                                                AcqMostraMensagem(TxtIdioma(16), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        ElseIf DPtrn = 4 Then

                                            ' The SOD cap is 1. A value of 1.0 passes and 1.01 is
                                            ' rejected.
                                            If CSng(.Cells(j, x).Value) > 1 Then
                                                AcqMostraMensagem(TxtIdioma(17), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        End If

                                    End If

                                Next x

                            Next j

                        End With

                    ' Groups of 11 per link, in the order of the Qual_ columns saved below.
                    ' Offsets 2 and 8 get only the numeric check, no range.
                    Case AcqDad.AcqQual_LnkAlgas

                        With sprDados.Sheets(0)

                            For j = 0 To .RowCount - 1

                                For x = 0 To .ColumnCount - 1

                                    ' Column 25 leaves remainder 3 after division by 11, which
                                    ' makes it offset 3 of link 3.
                                    Math.DivRem(x, 11, DPtrn)

                                    ' Every offset, including 2 and 8, first passes the numeric
                                    ' and AcqCellNum01 test before its own range is applied.
                                    nTst = AcqCellNum01

                                    If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                        AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                        e.Cancel = True
                                        Exit Sub
                                    End If

                                    If DPtrn = 0 Then

                                        ' Offset 0 must lie in [1, 3]. Both ends are exact in
                                        ' Single, so 1 and 3 pass.
                                        If CSng(.Cells(j, x).Value) < 1 Or CSng(.Cells(j, x).Value) > 3 Then
                                            AcqMostraMensagem(TxtIdioma(18), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 1 Then

                                        ' No tolerance is needed here. CSng(0.05) widens to
                                        ' 0.0500000007450581, above 0.05, and 0.5 is exact in
                                        ' Single, so both bounds pass as typed.
                                        If CSng(.Cells(j, x).Value) < 0.05 Or CSng(.Cells(j, x).Value) > 0.5 Then
                                            AcqMostraMensagem(TxtIdioma(19), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 3 Then

                                        ' The 0.0001 tolerance keeps an entry of exactly 1.4
                                        ' valid: CSng(1.4) widened to Double for the comparison is
                                        ' 1.39999997615814, which is below the Double literal 1.4.
                                        ' So 1.4 is accepted, and so is anything down to about
                                        ' 1.3999.
                                        If (CSng(.Cells(j, x).Value) < 1.4 And Math.Abs(CSng(.Cells(j, x).Value) - 1.4) > 0.0001) Or CSng(.Cells(j, x).Value) > 1.8 Then
                                            AcqMostraMensagem(TxtIdioma(20), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 4 Then

                                        ' Both bounds pass as typed. CSng(1.6) widens to
                                        ' 1.60000002384186 and CSng(2.3) to 2.29999995231628, both
                                        ' inside the range.
                                        If CSng(.Cells(j, x).Value) < 1.6 Or CSng(.Cells(j, x).Value) > 2.3 Then
                                            AcqMostraMensagem(TxtIdioma(21), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 5 Then

                                        ' The tolerance works the same way on the upper bound:
                                        ' CSng(0.09) widens to 0.0900000035762787, above the
                                        ' Double 0.09. Without it, an entry of exactly 0.09 would
                                        ' be rejected.
                                        If (CSng(.Cells(j, x).Value) > 0.09 And Math.Abs(CSng(.Cells(j, x).Value) - 0.09) > 0.0001) Then
                                            AcqMostraMensagem(TxtIdioma(22), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 6 Then

                                        ' CSng(0.012) widens to just above 0.012 and CSng(0.015)
                                        ' to just below 0.015, so entries of exactly 0.012 or
                                        ' 0.015 pass without a tolerance.
                                        If CSng(.Cells(j, x).Value) < 0.012 Or CSng(.Cells(j, x).Value) > 0.015 Then
                                            AcqMostraMensagem(TxtIdioma(23), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 7 Then

                                        ' CSng(0.4) widens to 0.400000005960464, which is not
                                        ' below 0.4, and 0.5 is exact, so both typed bounds pass.
                                        If CSng(.Cells(j, x).Value) < 0.4 Or CSng(.Cells(j, x).Value) > 0.5 Then
                                            AcqMostraMensagem(TxtIdioma(24), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 9 Then

                                        ' Offset 9 has only an upper bound of 400. Its lower limit
                                        ' comes from AcqCellNum01 alone.
                                        If CSng(.Cells(j, x).Value) > 400 Then
                                            AcqMostraMensagem(TxtIdioma(25), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 10 Then

                                        ' Offset 10 must lie in [250, 500]. Both bounds are whole
                                        ' numbers that Single stores exactly.
                                        If CSng(.Cells(j, x).Value) < 250 Or CSng(.Cells(j, x).Value) > 500 Then
                                            AcqMostraMensagem(TxtIdioma(26), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    End If

                                Next x

                            Next j

                        End With

                    ' Groups of 6 per link: offsets 0 to 2 are capped at 10, offset 3 has no
                    ' range, 4 is in [0.02, 0.4] and 5 is in [0.02, 0.1]. Offset 5 uses a
                    ' different cell type.
                    Case AcqDad.AcqQual_LnkNitro

                        With sprDados.Sheets(0)

                            For j = 0 To .RowCount - 1

                                For x = 0 To .ColumnCount - 1

                                    ' Column 11 leaves remainder 5 after division by 6, which
                                    ' makes it offset 5 of link 2. It is tested with AcqCellNum08.
                                    Math.DivRem(x, 6, DPtrn)

                                    Select Case DPtrn

                                        ' The case range is inclusive, so remainders 0, 1, 2, 3
                                        ' and 4 all take AcqCellNum01.
                                        Case 0 To 4

                                            nTst = AcqCellNum01

                                            If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                                AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        Case 5

                                            nTst = AcqCellNum08

                                            If Not FuncoesComuns.IsNumeric(.Cells(j, x).Text) Or Not nTst.IsValid(.Cells(j, x).Value) Then
                                                AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprDados, 0, j, x)
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                    End Select


                                    ' The range tests run only after the numeric test for the cell
                                    ' has passed, so CSng never meets non-numeric text here.
                                    If DPtrn = 0 Then

                                        If CSng(.Cells(j, x).Value) > 10 Then
                                            AcqMostraMensagem(TxtIdioma(27), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 1 Then

                                        If CSng(.Cells(j, x).Value) > 10 Then
                                            AcqMostraMensagem(TxtIdioma(28), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 2 Then

                                        If CSng(.Cells(j, x).Value) > 10 Then
                                            AcqMostraMensagem(TxtIdioma(29), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 4 Then

                                        ' Both bounds need the tolerance here: CSng(0.02) widens
                                        ' to 0.0199999995529652, below 0.02, and CSng(0.4) widens
                                        ' to 0.400000005960464, above 0.4. Entries of exactly 0.02
                                        ' or 0.4 therefore pass.
                                        If (CSng(.Cells(j, x).Value) < 0.02 And Math.Abs(CSng(.Cells(j, x).Value) - 0.02) > 0.0001) Or (CSng(.Cells(j, x).Value) > 0.4 And Math.Abs(CSng(.Cells(j, x).Value) - 0.4) > 0.0001) Then
                                            AcqMostraMensagem(TxtIdioma(30), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    ElseIf DPtrn = 5 Then

                                        ' The tolerance is 0.00001 here, not 0.0001. It is still
                                        ' wide enough for CSng(0.02) = 0.0199999995529652 and
                                        ' CSng(0.1) = 0.100000001490116 to pass as the exact
                                        ' bounds.
                                        If (CSng(.Cells(j, x).Value) < 0.02 And Math.Abs(CSng(.Cells(j, x).Value) - 0.02) > 0.00001) Or (CSng(.Cells(j, x).Value) > 0.1 And Math.Abs(CSng(.Cells(j, x).Value) - 0.1) > 0.00001) Then
                                            AcqMostraMensagem(TxtIdioma(31), Nothing, 0, sprDados, 0, j, x)
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    End If

                                Next x

                            Next j

                        End With

                End Select

                'nesta altura ja foram verificados os valores digitados
                'vamos ver quais nao sao de zonas calculadas e passar esses valores para o Banco de Trabalho

                conIn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"
                ' Reached only after every check above has passed.
                conIn.Open()   'abre a ligação

                ' The command is bound once to the open conIn. Each later Execute runs whatever
                ' text was last assigned to it.
                cmdIn = New ADODB.Command
                cmdIn.ActiveConnection = conIn

                ' Only the kind being edited is written. In most branches element j of AcqVarDados
                ' maps to grid row j-1 or column j-1, depending on the layout.
                Select Case AcqDados

                    Case AcqDad.AcqResVolCarac 'atualiza o volume min, max e ini na tabela dos Reservatorios FEA 

                        With sprDados.Sheets(0)

                            ' Reservoir j is grid row j-1. VolMax, VolMin and VolIni come from
                            ' columns 0, 1 and 2, the same order the checks used.
                            For j = 1 To AcqTotDados

                                ' Values are written as quoted strings from Value.ToString, so
                                ' their decimal separator follows the current culture.
                                cmdIn.CommandText = "UPDATE Tk_Res_FEA" & " SET VolMax = '" & .Cells(j - 1, 0).Value.ToString & "', VolMin = '" & .Cells(j - 1, 1).Value.ToString & "', VolIni = '" & .Cells(j - 1, 2).Value.ToString & "' WHERE NumPonto = " & CStr(AcqVarDados(j).AcqNumElemento)

                                ' An UPDATE only changes rows that already exist. A reservoir with
                                ' no row in Tk_Res_FEA gains none.
                                cmdIn.Execute()

                            Next

                        End With

                    Case AcqDad.AcqResTabCAV

                        ' Delete-then-insert: the element's old rows are removed first so the
                        ' re-insert leaves exactly the grid's rows.
                        For j = 1 To AcqTotDados    'apaga antes os valores da tabela cota, area, volume

                            ' The WHERE clause restricts the delete to one element, so elements
                            ' that are not in the grid keep their table rows.
                            cmdIn.CommandText = "DELETE * FROM AcqResCAV" & " WHERE NumPto = " & CStr(AcqVarDados(j).AcqNumElemento)

                            cmdIn.Execute()

                        Next

                        ' A new recordset is opened directly on the table name for this branch's
                        ' inserts.
                        rdsIn = New ADODB.Recordset

                        ' A keyset cursor with optimistic locking allows AddNew; each Update
                        ' writes one row at once.
                        rdsIn.Open("AcqResCAV", conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        ' AddNew takes parallel field-name and value arrays, which must match in
                        ' length and order.
                        campos = New Object(3) {} '4-1
                        dados = New Object(3) {}

                        campos(0) = "NumPto"
                        campos(1) = "Cota"
                        campos(2) = "Area"
                        campos(3) = "Volume"

                        With sprDados

                            ' Blocks are read from sheet 0. Element 3, for example, saves rows 40
                            ' through NumElem(3).
                            For j = 1 To AcqTotDados    'para todos os elementos com tabela cota area, volume

                                With .Sheets(0)

                                    ' Inclusive range: for element j this saves rows (j-1)*20
                                    ' through NumElem(j). Rows after NumElem(j) in the block are
                                    ' never written.
                                    For i = (j - 1) * 20 To NumElem(j)

                                        ' dados is overwritten for every row before AddNew, so the
                                        ' same array carries each row's values in turn.
                                        dados(0) = AcqVarDados(j).AcqNumElemento
                                        dados(1) = .Cells(i, 0).Value
                                        dados(2) = .Cells(i, 1).Value
                                        dados(3) = .Cells(i, 2).Value

                                        rdsIn.AddNew(campos, dados)
                                        rdsIn.Update()

                                    Next

                                End With

                            Next

                        End With

                    ' One row per element and column, with EstHidr set to the 1-based column
                    ' index. Element j is grid row j-1.
                    Case AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem

                        Select Case AcqDados
                            Case AcqDad.AcqResPriorVolMeta
                                TabCom = "AcqResPrior"
                            Case AcqDad.AcqDemPriorDem
                                TabCom = "AcqDemPrior"
                        End Select

                        ' The old priority rows of every element in the grid are removed before
                        ' any new row is inserted.
                        For j = 1 To AcqTotDados    'apaga antes os valores da tabela AcqResPrior/AcqDemPrior

                            cmdIn.CommandText = "DELETE * FROM " & TabCom & " WHERE NumPto = " & CStr(AcqVarDados(j).AcqNumElemento)

                            cmdIn.Execute()

                        Next

                        rdsIn = New ADODB.Recordset

                        rdsIn.Open(TabCom, conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        campos = New Object(2) {} '3-1
                        dados = New Object(2) {}

                        campos(0) = "NumPto"
                        campos(1) = "EstHidr"
                        campos(2) = "Valor"

                        With sprDados

                            For j = 1 To AcqTotDados    'para todos os elementos com tabela tempo

                                With .Sheets(0)

                                    ' One row is written per column. With four columns, element 2
                                    ' gets rows with EstHidr 1 to 4, each read from grid row 1.
                                    For i = 0 To .ColumnCount - 1

                                        dados(0) = AcqVarDados(j).AcqNumElemento
                                        dados(1) = i + 1
                                        dados(2) = .Cells(j - 1, i).Value

                                        rdsIn.AddNew(campos, dados)
                                        rdsIn.Update()

                                    Next

                                End With

                            Next

                        End With

                    ' AcqTipoSimul = 0 writes dated rows to the SC tables; any other value writes
                    ' numbered rows to the PT tables.
                    Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax

                        ' The same AcqTipoSimul flag chose between duration and horizon periods in
                        ' the checks. Here it chooses between the dated SC tables and the numbered
                        ' PT tables.
                        If AcqTkG.AcqTipoSimul = 0 Then

                            'modno normal refaz as tabelas

                            Select Case AcqDados

                                Case AcqDad.AcqResVolMeta
                                    TabCom = "AcqResVmetaSC"
                                    BcoRes = "NumPto"
                                Case AcqDad.AcqDemDem
                                    TabCom = "AcqDemDemSC"
                                    BcoRes = "NumPto"
                                Case AcqDad.AcqLnkCmax
                                    TabCom = "AcqLnkCmaxSC"
                                    BcoRes = "NumLnk"

                            End Select

                            For j = 1 To AcqTotDados    'apaga antes os valores das tabela AcqRes_Vmeta/AcqDem_Dem/AcqLnk_Cmax/ 

                                ' BcoRes makes the delete key NumLnk for links and NumPto for
                                ' reservoirs and demands.
                                cmdIn.CommandText = "DELETE * FROM " & TabCom & " WHERE " & BcoRes & " = " & CStr(AcqVarDados(j).AcqNumElemento)

                                cmdIn.Execute()

                            Next

                            rdsIn = New ADODB.Recordset

                            rdsIn.Open(TabCom, conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                            campos = New Object(3) {}
                            dados = New Object(3) {}

                            campos(0) = BcoRes
                            campos(1) = "EstHidr"
                            campos(2) = "Data"
                            campos(3) = "Valor"

                            With sprDados

                                ' The loops run by element, then by EH, then by grid row. Each EH
                                ' of an element is one grid column and each row one time step.
                                For j = 1 To AcqTotDados    'para todos os elementos com tabela tempo

                                    For MaxArray = 1 To AcqTkG.AcqNumEH

                                        ' Reset for each EH, so every EH series starts again at
                                        ' AcqDataHoraIni.
                                        rpt = 0

                                        With .Sheets(0)

                                            For i = 0 To .RowCount - 1

                                                dados(0) = AcqVarDados(j).AcqNumElemento
                                                dados(1) = MaxArray

                                                ' The interval code fixes the unit of each step.
                                                ' With daily steps, rpt values 0, 1 and 2 give the
                                                ' start date, the next day and the day after.
                                                Select Case AcqTkG.AcqIntervalo

                                                    Case 0
                                                        ' AcqIntervalo 0 steps by months, 1 by days and 2 by
                                                        ' hours. Monthly from March gives row 0 = March and
                                                        ' row 2 = May.
                                                        DataMesAno = DateAdd(DateInterval.Month, rpt, AcqTkG.AcqDataHoraIni)
                                                    Case 1
                                                        DataMesAno = DateAdd(DateInterval.Day, rpt, AcqTkG.AcqDataHoraIni)
                                                    Case 2
                                                        DataMesAno = DateAdd(DateInterval.Hour, rpt, AcqTkG.AcqDataHoraIni)

                                                End Select

                                                dados(2) = DataMesAno
                                                ' Same grouped column layout as validated above:
                                                ' (j-1)*AcqNumEH + MaxArray-1.
                                                dados(3) = .Cells(i, (j - 1) * AcqTkG.AcqNumEH + MaxArray - 1).Value

                                                rdsIn.AddNew(campos, dados)
                                                rdsIn.Update()

                                                ' rpt starts at 0 for each EH and gains one per row,
                                                ' so it always equals i when the date is computed.
                                                rpt += 1

                                            Next i
                                        End With

                                    Next MaxArray

                                Next

                            End With

                        Else 'modo periodo de tempo

                            Select Case AcqDados

                                Case AcqDad.AcqResVolMeta
                                    TabCom = "AcqResVmetaPT"
                                    BcoRes = "NumPto"
                                Case AcqDad.AcqDemDem
                                    TabCom = "AcqDemDemPT"
                                    BcoRes = "NumPto"
                                Case AcqDad.AcqLnkCmax
                                    TabCom = "AcqLnkCmaxPT"
                                    BcoRes = "NumLnk"

                            End Select

                            For j = 1 To AcqTotDados    'apaga antes os valores das tabela AcqRes_Vmeta/AcqDem_Dem/AcqLnk_Cmax/ 

                                cmdIn.CommandText = "DELETE * FROM " & TabCom & " WHERE " & BcoRes & " = " & CStr(AcqVarDados(j).AcqNumElemento)

                                cmdIn.Execute()

                            Next

                            rdsIn = New ADODB.Recordset

                            rdsIn.Open(TabCom, conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                            campos = New Object(3) {}
                            dados = New Object(3) {}

                            campos(0) = BcoRes
                            campos(1) = "EstHidr"
                            campos(2) = "NumValor"
                            campos(3) = "Valor"

                            With sprDados

                                For j = 1 To AcqTotDados    'para todos os elementos com tabela tempo

                                    For MaxArray = 1 To AcqTkG.AcqNumEH

                                        rpt = 0

                                        With .Sheets(0)

                                            ' In this branch rpt is recomputed from i on every row
                                            ' instead of being accumulated, unlike the dated
                                            ' branch.
                                            For i = 0 To .RowCount - 1

                                                ' In period mode the monthly index is row plus start
                                                ' month, wrapped once by the horizon length. With
                                                ' start month 10 and AcqHorizonte = 1, rows 0, 2, 3
                                                ' give 10, 12, 3.
                                                If AcqTkG.AcqIntervalo = 0 Then

                                                    rpt = i + AcqTkG.AcqDataHoraIni.Month

                                                    If rpt > AcqTkG.AcqHorizonte * 12 Then

                                                        rpt = rpt + -AcqTkG.AcqHorizonte * 12

                                                    End If

                                                Else

                                                    rpt = i + 1

                                                End If

                                                dados(0) = AcqVarDados(j).AcqNumElemento
                                                dados(1) = MaxArray
                                                dados(2) = rpt
                                                dados(3) = .Cells(i, (j - 1) * AcqTkG.AcqNumEH + MaxArray - 1).Value

                                                rdsIn.AddNew(campos, dados)
                                                rdsIn.Update()

                                                ' The next row recomputes rpt from i, so this
                                                ' increment has no effect on the stored values.
                                                rpt += 1

                                            Next i
                                        End With

                                    Next MaxArray

                                Next

                            End With

                        End If

                    ' Reservoir, demand and passive inflows share AcqVazNat, keyed by NumPto.
                    ' Element j is in column j-1.
                    Case AcqDad.AcqResQnat, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat

                        ' The old inflow rows of every element in the grid are deleted before any
                        ' are written back.
                        For j = 1 To AcqTotDados

                            cmdIn.CommandText = "DELETE * FROM AcqVazNat" & " WHERE NumPto = " & CStr(AcqVarDados(j).AcqNumElemento)

                            cmdIn.Execute()

                        Next

                        rdsIn = New ADODB.Recordset

                        rdsIn.Open("AcqVazNat", conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        campos = New Object(2) {} '3-1
                        dados = New Object(2) {}

                        campos(0) = "NumPto"
                        campos(1) = "Data"
                        campos(2) = "Valor"

                        With sprDados

                            ' Here each element is a single column, j-1, rather than a group of EH
                            ' columns, and each row is one time step.
                            For j = 1 To AcqTotDados

                                rpt = 0

                                With .Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        dados(0) = AcqVarDados(j).AcqNumElemento

                                        Select Case AcqTkG.AcqIntervalo

                                            Case 0
                                                DataMesAno = DateAdd(DateInterval.Month, rpt, AcqTkG.AcqDataHoraIni)
                                            Case 1
                                                DataMesAno = DateAdd(DateInterval.Day, rpt, AcqTkG.AcqDataHoraIni)
                                            Case 2
                                                DataMesAno = DateAdd(DateInterval.Hour, rpt, AcqTkG.AcqDataHoraIni)

                                        End Select


                                        dados(1) = DataMesAno
                                        dados(2) = .Cells(i, j - 1).Value

                                        rdsIn.AddNew(campos, dados)
                                        rdsIn.Update()

                                        rpt += 1

                                    Next
                                End With

                            Next

                        End With

                    Case AcqDad.AcqResEvap

                        For j = 1 To AcqTotDados

                            cmdIn.CommandText = "DELETE * FROM AcqResEvap" & " WHERE NumPto = " & CStr(AcqVarDados(j).AcqNumElemento)

                            cmdIn.Execute()

                        Next

                        rdsIn = New ADODB.Recordset

                        rdsIn.Open("AcqResEvap", conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        campos = New Object(2) {} '3-1
                        dados = New Object(2) {}

                        campos(0) = "NumPto"
                        campos(1) = "NumValor"
                        campos(2) = "Valor"

                        With sprDados

                            For j = 1 To AcqTotDados

                                rpt = 0

                                With .Sheets(0)

                                    For i = 0 To .RowCount - 1


                                        dados(0) = AcqVarDados(j).AcqNumElemento

                                        ' Evaporation is keyed by month of year, so the wrap is
                                        ' always at 12, whatever the horizon.
                                        If AcqTkG.AcqIntervalo = 0 Then

                                            ' With a start in month 5, row 9 gives 14, which wraps
                                            ' to 2.
                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        dados(1) = rpt
                                        ' Stores the cell's displayed text rather than its Value.
                                        dados(2) = .Cells(i, j - 1).Text

                                        rdsIn.AddNew(campos, dados)
                                        rdsIn.Update()

                                    Next
                                End With

                            Next

                        End With

                    Case AcqDad.AcqDemLanc

                        ' Discharge rows are rebuilt from the arrays filled during the checks, not
                        ' re-read from the grid.
                        For j = 1 To AcqTotDados

                            cmdIn.CommandText = "DELETE * FROM AcqDemLanc" & " WHERE NumPto = " & CStr(AcqVarDados(j).AcqNumElemento)

                            cmdIn.Execute()

                        Next

                        rdsIn = New ADODB.Recordset

                        rdsIn.Open("AcqDemLanc", conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        campos = New Object(2) {} '3-1
                        dados = New Object(2) {}

                        campos(0) = "NumPto"
                        campos(1) = "NumNoLanc"
                        campos(2) = "FracLanc"

                        ' NumLnk, CmpLnk and CmpLnkQOut are available here only because the
                        ' AcqDemLanc check branch ran earlier in this same call and filled them.
                        For j = 1 To AcqTotDados

                            ' For 0 To -1 runs no times, so a demand whose rows are all empty ends
                            ' with no records. Its old records were deleted just above.
                            For i = 0 To NumLnk(j)

                                dados(0) = AcqVarDados(j).AcqNumElemento
                                ' NumNoLanc receives the resolved element number, or 0 when no
                                ' type code matched the name.
                                dados(1) = CmpLnk(j, i)
                                dados(2) = CmpLnkQOut(j, i)
                                rdsIn.AddNew(campos, dados)
                                rdsIn.Update()

                            Next

                        Next

                    Case AcqDad.AcqLnkCarac 'atualiza os ramos na tabela dos Ramos_FEA

                        With sprDados.Sheets(0)

                            ' Link j is grid row j-1. Only columns 3 to 9 are written, with column
                            ' 7 converted to Amort.
                            For j = 1 To AcqTotDados

                                ' Column 7 is a checkbox stored as Amort 1 or 0.
                                If CBool(.Cells(j - 1, 7).Value) Then
                                    NoLnk = 1
                                Else
                                    NoLnk = 0
                                End If
                                ' Links are keyed by UID, while nodes are keyed by NumPonto.
                                cmdIn.CommandText = "UPDATE Tk_Lnk_FEA" & " SET Cmin = '" & .Cells(j - 1, 4).Value.ToString & "', Cost = '" & .Cells(j - 1, 5).Value.ToString & "', Coef = '" & .Cells(j - 1, 6).Value.ToString & "', ComprCalc = '" & .Cells(j - 1, 3).Value.ToString & "', Amort = '" & NoLnk.ToString & "', K = '" & .Cells(j - 1, 8).Value.ToString & "', X = '" & .Cells(j - 1, 9).Value.ToString & "' WHERE UID = " & AcqVarDados(j).AcqNumElemento

                                ' The UPDATE matches one link by UID. A UID with no row in the
                                ' table changes nothing.
                                cmdIn.Execute()

                            Next

                        End With

                    Case AcqDad.AcqPasLanc

                        ' Passive discharges follow the same SC/PT split as the other time series,
                        ' with NumPto as the key in both tables.
                        If AcqTkG.AcqTipoSimul = 0 Then

                            TabCom = "AcqPasLancSC"
                            BcoRes = "NumPto"

                            For j = 1 To AcqTotDados    'apaga antes os valores das tabela AcqPas_Lanc

                                cmdIn.CommandText = "DELETE * FROM " & TabCom & " WHERE " & BcoRes & " = " & CStr(AcqVarDados(j).AcqNumElemento)

                                cmdIn.Execute()

                            Next

                            rdsIn = New ADODB.Recordset

                            rdsIn.Open(TabCom, conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                            campos = New Object(2) {}
                            dados = New Object(2) {}

                            campos(0) = BcoRes
                            campos(1) = "Data"
                            campos(2) = "Valor"

                            With sprDados

                                ' Passive element j is column j-1, and each row is one step after
                                ' AcqDataHoraIni.
                                For j = 1 To AcqTotDados    'para todos os elementos dos passivos

                                    rpt = 0

                                    With .Sheets(0)

                                        For i = 0 To .RowCount - 1

                                            dados(0) = AcqVarDados(j).AcqNumElemento

                                            Select Case AcqTkG.AcqIntervalo

                                                Case 0
                                                    DataMesAno = DateAdd(DateInterval.Month, rpt, AcqTkG.AcqDataHoraIni)
                                                Case 1
                                                    DataMesAno = DateAdd(DateInterval.Day, rpt, AcqTkG.AcqDataHoraIni)
                                                Case 2
                                                    DataMesAno = DateAdd(DateInterval.Hour, rpt, AcqTkG.AcqDataHoraIni)

                                            End Select

                                            dados(1) = DataMesAno
                                            dados(2) = .Cells(i, j - 1).Value

                                            rdsIn.AddNew(campos, dados)
                                            rdsIn.Update()

                                            rpt += 1

                                        Next

                                    End With

                                Next

                            End With

                        Else

                            TabCom = "AcqPasLancPT"
                            BcoRes = "NumPto"

                            For j = 1 To AcqTotDados    'apaga antes os valores das tabela AcqPas_Lanc

                                cmdIn.CommandText = "DELETE * FROM " & TabCom & " WHERE " & BcoRes & " = " & CStr(AcqVarDados(j).AcqNumElemento)

                                cmdIn.Execute()

                            Next

                            rdsIn = New ADODB.Recordset

                            rdsIn.Open(TabCom, conIn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                            campos = New Object(2) {}
                            dados = New Object(2) {}

                            campos(0) = BcoRes
                            campos(1) = "NumValor"
                            campos(2) = "Valor"

                            With sprDados

                                For j = 1 To AcqTotDados    'para todos os elementos dos passivos

                                    rpt = 0

                                    With .Sheets(0)

                                        For i = 0 To .RowCount - 1

                                            ' This uses the same month wrap as the period-mode
                                            ' series above: the start month plus the row, minus
                                            ' the horizon length once when it is exceeded.
                                            If AcqTkG.AcqIntervalo = 0 Then

                                                rpt = i + AcqTkG.AcqDataHoraIni.Month

                                                If rpt > AcqTkG.AcqHorizonte * 12 Then

                                                    rpt = rpt + -AcqTkG.AcqHorizonte * 12

                                                End If

                                            Else

                                                rpt = i + 1

                                            End If

                                            dados(0) = AcqVarDados(j).AcqNumElemento
                                            dados(1) = rpt
                                            dados(2) = .Cells(i, j - 1).Value

                                            rdsIn.AddNew(campos, dados)
                                            rdsIn.Update()

                                            rpt += 1

                                        Next

                                    End With

                                Next

                            End With

                        End If

                    Case AcqDad.AcqQual_ResCini

                        ' Reservoir j is grid row j-1. One UPDATE per reservoir writes all eleven
                        ' initial concentrations at once.
                        For j = 1 To AcqTotDados

                            With sprDados.Sheets(0)

                                ' Columns 0 to 10 map in order to the eleven Qual_Conc fields.
                                cmdIn.CommandText = "UPDATE Tk_Res_FEA" & " SET Qual_ConcColi = '" & .Cells(j - 1, 0).Value.ToString & "', Qual_ConcFosf = '" & .Cells(j - 1, 1).Value.ToString & "', Qual_ConcDBO = '" & .Cells(j - 1, 2).Value.ToString & "', Qual_ConcOD = '" & .Cells(j - 1, 3).Value.ToString & "', Qual_ConcTDS = '" & .Cells(j - 1, 4).Value.ToString & "', Qual_ConcAlgas = '" & .Cells(j - 1, 5).Value.ToString & "', Qual_ConcNitro = '" & .Cells(j - 1, 6).Value.ToString & "', Qual_ConcAmonia = '" & .Cells(j - 1, 7).Value.ToString & "', Qual_ConcNitri = '" & .Cells(j - 1, 8).Value.ToString & "', Qual_ConcNitra = '" & .Cells(j - 1, 9).Value.ToString & "', Qual_ConcTemp = '" & .Cells(j - 1, 10).Value.ToString & "' WHERE NumPonto = " & CStr(AcqVarDados(j).AcqNumElemento)

                                cmdIn.Execute()

                            End With

                        Next

                    ' Demand and passive concentrations for the same parameter write the same
                    ' column; BcoRes holds its name.
                    Case AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp

                        ' Demand and passive kinds share the column name. The SC/PT branch below
                        ' picks the table, and both tables are keyed by NumPto.
                        Select Case AcqDados

                            Case AcqDad.AcqQual_DemColi, AcqDad.AcqQual_PasColi
                                BcoRes = "Qual_ConcColi"
                            Case AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_PasFosf
                                BcoRes = "Qual_ConcFosf"
                            Case AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_PasDBO
                                BcoRes = "Qual_ConcDBO"
                            Case AcqDad.AcqQual_DemOD, AcqDad.AcqQual_PasOD
                                BcoRes = "Qual_ConcOD"
                            Case AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_PasTDS
                                BcoRes = "Qual_ConcTDS"
                            Case AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_PasAlgas
                                BcoRes = "Qual_ConcAlgas"
                            Case AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_PasNitro
                                BcoRes = "Qual_ConcNitro"
                            Case AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_PasAmonia
                                BcoRes = "Qual_ConcAmonia"
                            Case AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_PasNitri
                                BcoRes = "Qual_ConcNitri"
                            Case AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_PasNitra
                                BcoRes = "Qual_ConcNitra"
                            Case AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasTemp
                                BcoRes = "Qual_ConcTemp"

                        End Select

                        ' Dated mode counts the element's stored rows, while period mode reads its
                        ' highest NumValor. Either number splits the grid rows into updates and
                        ' inserts.
                        If AcqTkG.AcqTipoSimul = 0 Then

                            For j = 1 To AcqTotDados

                                ' Reset for each element, so no count carries over from the
                                ' previous element.
                                DPtrn = 0

                                ' A separate OleDb connection is opened and closed for each
                                ' element only to read the existing row count. conIn stays open
                                ' for the writes.
                                Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                                Cnx.Open()

                                cmd = New OleDb.OleDbCommand("SELECT COUNT (*) FROM AcqQualConcSC WHERE NumPto = " & AcqVarDados(j).AcqNumElemento, Cnx)

                                Dim ResCons As OleDb.OleDbDataReader = cmd.ExecuteReader

                                ' COUNT(*) always returns one row, 0 when there is none.
                                If ResCons.Read = True Then 'verifica se existem elementos

                                    ' With 12 stored rows and a 24-row grid, rows 0 to 11 are
                                    ' updated and rows 12 to 23 are inserted.
                                    DPtrn = CInt(ResCons(0))

                                End If

                                ResCons.Close()
                                ResCons = Nothing

                                cmd.Dispose()
                                ' The reader and the command are released before Cnx is closed,
                                ' and the writes that follow use conIn.
                                Cnx.Close()

                                ' rpt counts steps from AcqDataHoraIni, so the dates used for
                                ' updates and inserts match the same series.
                                rpt = 0

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        Select Case AcqTkG.AcqIntervalo

                                            Case 0
                                                DataMesAno = DateAdd(DateInterval.Month, rpt, AcqTkG.AcqDataHoraIni)
                                            Case 1
                                                DataMesAno = DateAdd(DateInterval.Day, rpt, AcqTkG.AcqDataHoraIni)
                                            Case 2
                                                DataMesAno = DateAdd(DateInterval.Hour, rpt, AcqTkG.AcqDataHoraIni)

                                        End Select

                                        ' The first DPtrn grid rows are updated by date and the
                                        ' rest are inserted. An UPDATE whose date matches no
                                        ' stored record changes nothing, and no insert is made for
                                        ' that row.
                                        If i + 1 <= DPtrn Then

                                            ' Jet reads #m/d/yyyy# literals in month/day order
                                            ' whatever the locale, so the parts are assembled in
                                            ' that order. The time of day follows the date in
                                            ' the literal.
                                            cmdIn.CommandText = "UPDATE AcqQualConcSC SET " & BcoRes & " = '" & .Cells(i, j - 1).Value.ToString & "' WHERE NumPto = " & AcqVarDados(j).AcqNumElemento.ToString & " AND Data = #" & DataMesAno.Month.ToString & "/" & DataMesAno.Day.ToString & "/" & DataMesAno.Year.ToString & " " & DataMesAno.Hour.ToString & ":" & DataMesAno.Minute.ToString & ":" & DataMesAno.Second.ToString & "#"

                                            ' Each UPDATE sets only this parameter's concentration
                                            ' column, so the other concentrations on the row keep
                                            ' their values.
                                            cmdIn.Execute()

                                        Else

                                            ' DataMesAno.ToString follows the current culture's
                                            ' date format; Jet converts the quoted text to the
                                            ' Data column.
                                            cmdIn.CommandText = "INSERT INTO AcqQualConcSC (NumPto, Data, " & BcoRes & ") VALUES ('" & AcqVarDados(j).AcqNumElemento.ToString & "', '" & DataMesAno.ToString & "', '" & .Cells(i, j - 1).Value.ToString & "')"

                                            ' A new row gets only NumPto, Data and this parameter.
                                            ' Its other concentration columns are not set by this
                                            ' insert.
                                            cmdIn.Execute()


                                        End If

                                        rpt += 1

                                    Next

                                End With

                            Next

                        Else

                            For j = 1 To AcqTotDados

                                DPtrn = 0

                                Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                                Cnx.Open()

                                ' MAX over no rows returns Null, and CInt of DBNull throws. The
                                ' empty Catch below leaves DPtrn at 0, so an element with no rows
                                ' gets every row inserted.
                                cmd = New OleDb.OleDbCommand("SELECT MAX(NumValor) FROM AcqQualConcPT WHERE NumPto = " & AcqVarDados(j).AcqNumElemento, Cnx)

                                Dim ResCons As OleDb.OleDbDataReader = cmd.ExecuteReader

                                If ResCons.Read = True Then 'verifica se existem elementos

                                    Try

                                        ' Here DPtrn becomes a period number, the highest NumValor
                                        ' stored, rather than a count of rows.
                                        DPtrn = CInt(ResCons(0))

                                    Catch ex As Exception

                                    End Try

                                End If

                                ResCons.Close()
                                ResCons = Nothing

                                cmd.Dispose()
                                Cnx.Close()

                                rpt = 0

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > AcqTkG.AcqHorizonte * 12 Then

                                                rpt = rpt + -AcqTkG.AcqHorizonte * 12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        ' The comparison is against the highest NumValor stored,
                                        ' not a row count. With MAX = 6, NumValor 1..6 are updated
                                        ' and 7 onward are inserted.
                                        If rpt <= DPtrn Then

                                            ' Rows are matched by the integer NumValor, so no date
                                            ' literal is needed in this branch.
                                            cmdIn.CommandText = "UPDATE AcqQualConcPT SET " & BcoRes & " = '" & .Cells(i, j - 1).Value.ToString & "' WHERE NumPto = " & AcqVarDados(j).AcqNumElemento.ToString & " AND NumValor = " & rpt.ToString

                                            cmdIn.Execute()

                                        Else

                                            ' NumPto and NumValor are written as quoted text, like
                                            ' the value itself.
                                            cmdIn.CommandText = "INSERT INTO AcqQualConcPT (NumPto, NumValor, " & BcoRes & ") VALUES ('" & AcqVarDados(j).AcqNumElemento.ToString & "', '" & rpt.ToString & "', '" & .Cells(i, j - 1).Value.ToString & "')"

                                            cmdIn.Execute()

                                        End If

                                    Next

                                End With

                            Next

                        End If

                    Case AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat

                        ' Row j-1 holds four treatment values for element j, in columns 0 to 3.
                        For j = 1 To AcqTotDados

                            Select Case AcqDados

                                Case AcqDad.AcqQual_DemTrat
                                    ' Type 3 writes to the demand table and type 4 to Tk_Rsl_FEA.
                                    If AcqVarDados(j).AcqTipoElemento = 3 Then
                                        TabCom = "Tk_Dem_FEA"
                                    ElseIf AcqVarDados(j).AcqTipoElemento = 4 Then
                                        TabCom = "Tk_Rsl_FEA"
                                    End If
                                ' Every passive element writes to Tk_Pas_FEA, whatever its type.
                                Case AcqDad.AcqQual_PasTrat
                                    TabCom = "Tk_Pas_FEA"

                            End Select

                            With sprDados.Sheets(0)

                                ' Columns 0 to 3 map in order to Qual_TratColi, Qual_TratFosf,
                                ' Qual_TratDBO and Qual_TratNitro.
                                cmdIn.CommandText = "UPDATE " & TabCom & " SET Qual_TratColi = '" & .Cells(j - 1, 0).Value.ToString & "', Qual_TratFosf = '" & .Cells(j - 1, 1).Value.ToString & "', Qual_TratDBO = '" & .Cells(j - 1, 2).Value.ToString & "', Qual_TratNitro = '" & .Cells(j - 1, 3).Value.ToString & "' WHERE NumPonto = " & CStr(AcqVarDados(j).AcqNumElemento)
                                cmdIn.Execute()

                            End With

                        Next

                    Case AcqDad.AcqQual_LnkCarac

                        For j = 1 To AcqTotDados

                            With sprDados.Sheets(0)

                                ' Same lookup for the class combo in column 6: a match gives 0 to
                                ' 4, no match leaves i = 5.
                                For i = 0 To 4 'procura o numero da opçao seleccionada 

                                    If .Cells(j - 1, 6).Text = AcqCellCmbCaracClasse.Items(i) Then Exit For

                                Next

                                ' Qual_Classe receives the index i found by the combo lookup. The
                                ' other fields come from columns 1 to 5 and 7 to 9 of row j-1.
                                cmdIn.CommandText = "UPDATE Tk_Lnk_FEA" & " SET ComprCalc = '" & .Cells(j - 1, 1).Value.ToString & "', Qual_Base = '" & .Cells(j - 1, 2).Value.ToString & "', Qual_Decliv = '" & .Cells(j - 1, 3).Value.ToString & "', Qual_Manning = '" & .Cells(j - 1, 4).Value.ToString & "', Qual_Veloc = '" & .Cells(j - 1, 5).Value.ToString & "', Qual_Classe = '" & i.ToString & "', Qual_Altitude = '" & .Cells(j - 1, 7).Value.ToString & "', Qual_T1 = '" & .Cells(j - 1, 8).Value.ToString & "', Qual_T2 = '" & .Cells(j - 1, 9).Value.ToString & "' WHERE UID = " & AcqVarDados(j).AcqNumElemento

                                cmdIn.Execute()

                            End With

                        Next

                    ' AcqQualLnkParam is shared by the coliform/phosphorus, BOD/DO, algae and
                    ' nitrogen grids, each writing its own columns on the same (NumLnk, NumValor)
                    ' rows. Whichever grid saves first for a link inserts the rows; the others
                    ' then update them.
                    Case AcqDad.AcqQual_LnkColiFosf

                        For j = 1 To AcqTotDados

                            DPtrn = 0

                            Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                            Cnx.Open()

                            ' This single COUNT over all of the link's NumValor rows decides
                            ' whether the whole link takes the update path or the insert path.
                            cmd = New OleDb.OleDbCommand("SELECT COUNT (*) FROM AcqQualLnkParam WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento, Cnx)

                            Dim ResCons As OleDb.OleDbDataReader = cmd.ExecuteReader

                            If ResCons.Read = True Then 'verifica se existem elementos

                                DPtrn = CInt(ResCons(0))

                            End If

                            ResCons.Close()
                            ResCons = Nothing

                            cmd.Dispose()
                            Cnx.Close()

                            ' With any row present for the link, every grid row becomes an UPDATE.
                            ' This relies on a row already existing for each NumValor the grid
                            ' produces; a missing NumValor is not written.
                            If DPtrn > 0 Then

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        ' The 0 is always replaced by one of the branches below,
                                        ' so rpt depends only on i.
                                        rpt = 0

                                        ' NumValor here is a month of the year wrapped at 12, not
                                        ' at the horizon. Starting in month 11, rows 0, 1, 2 give
                                        ' 11, 12, 1.
                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        ' Link j reads columns (j-1)*2 and (j-1)*2+1. Link 3, for
                                        ' example, reads columns 4 and 5 for coliform and
                                        ' phosphorus.
                                        cmdIn.CommandText = "UPDATE AcqQualLnkParam SET Qual_CoefColi = '" & .Cells(i, (j - 1) * 2).Value.ToString & "', Qual_CoefFosf = '" & .Cells(i, (j - 1) * 2 + 1).Value.ToString & "' WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento.ToString & " AND NumValor = " & rpt.ToString

                                        cmdIn.Execute()


                                    Next

                                End With

                            Else

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        ' The insert creates the NumLnk and NumValor key with only
                                        ' this grid's two columns. Another parameter grid saved
                                        ' later for the same link then finds rows and updates its
                                        ' own columns.
                                        cmdIn.CommandText = "INSERT INTO AcqQualLnkParam (NumLnk, NumValor, Qual_CoefColi, Qual_CoefFosf) VALUES ('" & AcqVarDados(j).AcqNumElemento.ToString & "', '" & rpt.ToString & "', '" & .Cells(i, (j - 1) * 2).Value.ToString & "', '" & .Cells(i, (j - 1) * 2 + 1).Value.ToString & "')"

                                        cmdIn.Execute()


                                    Next

                                End With


                            End If

                        Next

                    Case AcqDad.AcqQual_LnkDBOOD

                        For j = 1 To AcqTotDados

                            DPtrn = 0

                            Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                            Cnx.Open()

                            cmd = New OleDb.OleDbCommand("SELECT COUNT (*) FROM AcqQualLnkParam WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento, Cnx)

                            Dim ResCons As OleDb.OleDbDataReader = cmd.ExecuteReader

                            If ResCons.Read = True Then 'verifica se existem elementos

                                DPtrn = CInt(ResCons(0))

                            End If

                            ResCons.Close()
                            ResCons = Nothing

                            cmd.Dispose()
                            Cnx.Close()

                            If DPtrn > 0 Then

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        ' Stores the combo's position among its first five items.
                                        ' If the text matches none of them, the loop ends at 5 and
                                        ' 5 is written.
                                        For MaxArray = 0 To 4 'procura o numero da opçao seleccionada 

                                            If .Cells(i, (j - 1) * 5 + 2).Text = AcqCellCmbDboOdFormulaK2.Items(MaxArray) Then Exit For

                                        Next

                                        ' Link j reads columns (j-1)*5 to (j-1)*5+4. Link 2, for
                                        ' example, uses columns 5 to 9, with column 7 as the
                                        ' formula combo.
                                        cmdIn.CommandText = "UPDATE AcqQualLnkParam SET Qual_CoefKd = '" & .Cells(i, (j - 1) * 5).Value.ToString & "', Qual_CoefKs = '" & .Cells(i, (j - 1) * 5 + 1).Value.ToString & "', Qual_FormulaK2 = '" & MaxArray.ToString & "', Qual_CoefK2 = '" & .Cells(i, (j - 1) * 5 + 3).Value.ToString & "', Qual_CoefSOD = '" & .Cells(i, (j - 1) * 5 + 4).Value.ToString & "' WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento.ToString & " AND NumValor = " & rpt.ToString

                                        cmdIn.Execute()

                                    Next

                                End With

                            Else

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        For MaxArray = 0 To 4 'procura o numero da opçao seleccionada 

                                            If .Cells(i, (j - 1) * 5 + 2).Text = AcqCellCmbDboOdFormulaK2.Items(MaxArray) Then Exit For

                                        Next

                                        cmdIn.CommandText = "INSERT INTO AcqQualLnkParam (NumLnk, NumValor, Qual_CoefKd, Qual_CoefKs, Qual_FormulaK2, Qual_CoefK2, Qual_CoefSOD) VALUES ('" & AcqVarDados(j).AcqNumElemento.ToString & "', '" & rpt.ToString & "', '" & .Cells(i, (j - 1) * 5).Value.ToString & "', '" & .Cells(i, (j - 1) * 5 + 1).Value.ToString & "', '" & MaxArray.ToString & "', '" & .Cells(i, (j - 1) * 5 + 3).Value.ToString & "', '" & .Cells(i, (j - 1) * 5 + 4).Value.ToString & "')"

                                        cmdIn.Execute()

                                    Next

                                End With

                            End If

                        Next

                    Case AcqDad.AcqQual_LnkAlgas

                        For j = 1 To AcqTotDados

                            DPtrn = 0

                            Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                            Cnx.Open()

                            cmd = New OleDb.OleDbCommand("SELECT COUNT (*) FROM AcqQualLnkParam WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento, Cnx)

                            Dim ResCons As OleDb.OleDbDataReader = cmd.ExecuteReader

                            If ResCons.Read = True Then 'verifica se existem elementos

                                DPtrn = CInt(ResCons(0))

                            End If

                            ResCons.Close()
                            ResCons = Nothing

                            cmd.Dispose()
                            Cnx.Close()

                            If DPtrn > 0 Then

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If


                                        ' Link j reads eleven columns starting at (j-1)*11. Link
                                        ' 2, for example, uses columns 11 to 21, in the same order
                                        ' as the Qual_ fields named here.
                                        cmdIn.CommandText = "UPDATE AcqQualLnkParam SET Qual_Gmax = '" & .Cells(i, (j - 1) * 11).Value.ToString & "', Qual_Kra = '" & .Cells(i, (j - 1) * 11 + 1).Value.ToString & "', Qual_Va = '" & .Cells(i, (j - 1) * 11 + 2).Value.ToString & "', Qual_RoA = '" & .Cells(i, (j - 1) * 11 + 3).Value.ToString & "', Qual_RoRA = '" & .Cells(i, (j - 1) * 11 + 4).Value.ToString & "', Qual_N = '" & .Cells(i, (j - 1) * 11 + 5).Value.ToString & "', Qual_P = '" & .Cells(i, (j - 1) * 11 + 6).Value.ToString & "', Qual_FatorF = '" & .Cells(i, (j - 1) * 11 + 7).Value.ToString & "', Qual_SD = '" & .Cells(i, (j - 1) * 11 + 8).Value.ToString & "', Qual_Ia = '" & .Cells(i, (j - 1) * 11 + 9).Value.ToString & "', Qual_Il = '" & .Cells(i, (j - 1) * 11 + 10).Value.ToString & "' WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento.ToString & " AND NumValor = " & rpt.ToString

                                        cmdIn.Execute()

                                    Next

                                End With

                            Else

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        cmdIn.CommandText = "INSERT INTO AcqQualLnkParam (NumLnk, NumValor, Qual_Gmax, Qual_Kra, Qual_Va, Qual_RoA, Qual_RoRA, Qual_N, Qual_P, Qual_FatorF, Qual_SD, Qual_Ia, Qual_Il) VALUES ('" & AcqVarDados(j).AcqNumElemento.ToString & "', '" & rpt.ToString & "', '" & .Cells(i, (j - 1) * 11).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 1).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 2).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 3).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 4).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 5).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 6).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 7).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 8).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 9).Value.ToString & "', '" & .Cells(i, (j - 1) * 11 + 10).Value.ToString & "')"

                                        cmdIn.Execute()


                                    Next

                                End With


                            End If

                        Next

                    Case AcqDad.AcqQual_LnkNitro

                        For j = 1 To AcqTotDados

                            DPtrn = 0

                            Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                            Cnx.Open()

                            cmd = New OleDb.OleDbCommand("SELECT COUNT (*) FROM AcqQualLnkParam WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento, Cnx)

                            Dim ResCons As OleDb.OleDbDataReader = cmd.ExecuteReader

                            If ResCons.Read = True Then 'verifica se existem elementos

                                DPtrn = CInt(ResCons(0))

                            End If

                            ResCons.Close()
                            ResCons = Nothing

                            cmd.Dispose()
                            Cnx.Close()

                            If DPtrn > 0 Then

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If


                                        ' Link j reads six columns starting at (j-1)*6. Link 4,
                                        ' for example, uses columns 18 to 23.
                                        cmdIn.CommandText = "UPDATE AcqQualLnkParam SET Qual_CoefNitrogenio = '" & .Cells(i, (j - 1) * 6).Value.ToString & "', Qual_CoefAmonia = '" & .Cells(i, (j - 1) * 6 + 1).Value.ToString & "', Qual_CoefNitrito = '" & .Cells(i, (j - 1) * 6 + 2).Value.ToString & "', Qual_Fnit = '" & .Cells(i, (j - 1) * 6 + 3).Value.ToString & "', Qual_Ksn = '" & .Cells(i, (j - 1) * 6 + 4).Value.ToString & "', Qual_Ksp = '" & .Cells(i, (j - 1) * 6 + 5).Value.ToString & "' WHERE NumLnk = " & AcqVarDados(j).AcqNumElemento.ToString & " AND NumValor = " & rpt.ToString

                                        cmdIn.Execute()


                                    Next

                                End With

                            Else

                                With sprDados.Sheets(0)

                                    For i = 0 To .RowCount - 1

                                        rpt = 0

                                        If AcqTkG.AcqIntervalo = 0 Then

                                            rpt = i + AcqTkG.AcqDataHoraIni.Month

                                            If rpt > 12 Then

                                                rpt = rpt + -12

                                            End If

                                        Else

                                            rpt = i + 1

                                        End If

                                        cmdIn.CommandText = "INSERT INTO AcqQualLnkParam (NumLnk, NumValor, Qual_CoefNitrogenio, Qual_CoefAmonia, Qual_CoefNitrito, Qual_Fnit, Qual_Ksn, Qual_Ksp) VALUES ('" & AcqVarDados(j).AcqNumElemento.ToString & "', '" & rpt.ToString & "', '" & .Cells(i, (j - 1) * 6).Value.ToString & "', '" & .Cells(i, (j - 1) * 6 + 1).Value.ToString & "', '" & .Cells(i, (j - 1) * 6 + 2).Value.ToString & "', '" & .Cells(i, (j - 1) * 6 + 3).Value.ToString & "', '" & .Cells(i, (j - 1) * 6 + 4).Value.ToString & "', '" & .Cells(i, (j - 1) * 6 + 5).Value.ToString & "')"

                                        cmdIn.Execute()


                                    Next

                                End With


                            End If

                        Next

                    Case AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat

                        For j = 1 To AcqTotDados


                            ' The table follows each element's own node type, so one grid can
                            ' update several tables.
                            Select Case AcqVarDados(j).AcqTipoElemento

                                Case AcqTipoNo.No

                                    TabCom = "Tk_Pas_FEA"

                                Case AcqTipoNo.Res

                                    TabCom = "Tk_Res_FEA"

                                Case AcqTipoNo.Dem

                                    TabCom = "Tk_Dem_FEA"

                                Case AcqTipoNo.Res_Liq

                                    TabCom = "Tk_Rsl_FEA"

                            End Select

                            With sprDados.Sheets(0)

                                ' Element j is row j-1, and columns 0 to 10 map in order to the
                                ' eleven Qual_QnatConc fields of the table chosen above.
                                cmdIn.CommandText = "UPDATE " & TabCom & " SET Qual_QnatConcColi = '" & .Cells(j - 1, 0).Value.ToString & "', Qual_QnatConcFosf = '" & .Cells(j - 1, 1).Value.ToString & "', Qual_QnatConcDBO = '" & .Cells(j - 1, 2).Value.ToString & "', Qual_QnatConcOD = '" & .Cells(j - 1, 3).Value.ToString & "', Qual_QnatConcTDS = '" & .Cells(j - 1, 4).Value.ToString & "', Qual_QnatConcAlgas = '" & .Cells(j - 1, 5).Value.ToString & "', Qual_QnatConcNitro = '" & .Cells(j - 1, 6).Value.ToString & "', Qual_QnatConcAmonia = '" & .Cells(j - 1, 7).Value.ToString & "', Qual_QnatConcNitri = '" & .Cells(j - 1, 8).Value.ToString & "', Qual_QnatConcNitra = '" & .Cells(j - 1, 9).Value.ToString & "', Qual_QnatConcTemp = '" & .Cells(j - 1, 10).Value.ToString & "' WHERE NumPonto = " & AcqVarDados(j).AcqNumElemento

                                cmdIn.Execute()

                            End With

                        Next

                End Select

                ' Closed before results are cleared; the clearing and the AcqMudouRede flag run
                ' only if every write succeeded.
                conIn.Close()

                ' Results computed from the old inputs are deleted, since the inputs changed.
                AcqApagaResultadosBco()
                ' The flag is set only after the writes and the result deletion have finished. A
                ' cancelled close or an exception leaves it unchanged.
                AcqMudouRede = True

            End If


        Catch ex As Exception
            ' Any exception shows its message and cancels the close, keeping the edits on screen.
            MessageBox.Show(TxtIdioma(0) & " frmDados_FormClosing." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' rdsIn can still be Nothing here if the exception came before any recordset was
            ' created, or from a branch that never creates one.
            If rdsIn IsNot Nothing AndAlso rdsIn.State <> ADODB.ObjectStateEnum.adStateClosed Then rdsIn.Close()
            ' conIn always exists because it is created at declaration, so only its State needs
            ' testing.
            If conIn.State <> ADODB.ObjectStateEnum.adStateClosed Then conIn.Close()
            e.Cancel = True
        End Try


    End Sub
End Class
