' Edits one reservoir, the one identified by AcqPtoClicado, in the work database. Load reads its
' name and characteristic volumes, then builds the elevation-area-volume, priority, goal volume,
' natural flow and evaporation grids. Change and key events set one dirty flag per section, but
' only after Load has set Carregou. When the form closes after OK, FormClosing validates each
' dirty section in a fixed order, and the first failure shows a message, points at the offending
' control and cancels the close. If every check passes, each dirty grid section is replaced in its
' own transaction, AcqApagaResultadosBco is called and AcqMudouRede is set.
Imports OleDb

Imports FarPoint.Win.Spread.CellType
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.Uteis

Public Class frmDadRes
    ''' <summary>
    ''' Dirty flags read by FormClosing. Mudou says whether anything changed at all, and each Mudou*
    ''' flag selects one section to validate and rewrite. Carregou stays False until Load has filled
    ''' every control, so the text and grid events fired while loading mark nothing as changed.
    ''' </summary>
    Private Carregou, ClicouBotOk, Mudou, MudouEvap, MudouNome, MudouPrior, MudouTabCAV, MudouVazNat, MudouVmeta, _
            MudouVolsCarac As Boolean
    ''' <summary>
    ''' Localized messages, indexes 0 to 14, filled by AcqMontaIdioma. Index 10 is the prefix for
    ''' goal volume sheet names, and indexes 7 and 8 are joined around a row number in the
    ''' truncation question.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets every caption and message for the language in AcqQualIdioma. It must run before
    ''' anything reads TxtIdioma, so Load calls it first. For a language outside the three cases,
    ''' the captions stay as designed and all 15 entries stay Nothing.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(14)
        Select Case AcqQualIdioma
            Case Is = AcqIdioma.Português
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"
                ' The evaporation unit follows the simulation interval (month, day or hour). For
                ' any other interval the group caption is left unchanged.
                Select Case AcqTkG.AcqIntervalo
                    Case Is = AcqTipoIntervalo.TI_Mensal
                        grpEvap.Text = "Taxa de evaporação (mm/mês)"
                    Case Is = AcqTipoIntervalo.TI_Diario
                        grpEvap.Text = "Taxa de evaporação (mm/dia)"
                    Case Is = AcqTipoIntervalo.TI_Horario
                        grpEvap.Text = "Taxa de evaporação (mm/hora)"
                End Select
                grpNome.Text = "Identificação"
                grpPrior.Text = "Prioridade do volume meta"
                grpTabCAV.Text = "Tabela cota x área x volume"
                grpVazNat.Text = "Vazão natural (m³/s)"
                grpVmeta.Text = "Volume meta (fração do volume máximo)"
                grpVolumes.Text = "Volumes característicos"
                lblNome.Text = "Nome:"
                lblVolIni.Text = "Volume inicial (Mm³):"
                lblVolMax.Text = "Volume máximo (Mm³):"
                lblVolMin.Text = "Volume mínimo (Mm³):"
                TabPage1.Text = "Características físicas"
                TabPage2.Text = "Prioridade / Volume meta"
                TabPage3.Text = "Vazão natural / Evaporação"
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "É necessário fornecer um nome para o reservatório."
                TxtIdioma(2) = "Pelo menos um dos volumes característicos não é válido."
                TxtIdioma(3) = "O volume mínimo não pode ser negativo."
                TxtIdioma(4) = "O volume inicial não pode ser menor que o volume mínimo."
                TxtIdioma(5) = "O volume máximo não pode ser menor que o volume inicial."
                TxtIdioma(6) = "O valor da tabela cota x área x volume não é válido."
                TxtIdioma(7) = "A tabela cota x área x volume será salva até a linha"
                TxtIdioma(8) = "zerando os valores abaixo dela. Deseja continuar?"
                TxtIdioma(9) = "A prioridade não é válida."
                ' Sheet name prefix, used by Load as prefix, a space and the one-based sheet
                ' number.
                TxtIdioma(10) = "EH"
                TxtIdioma(11) = "O volume meta não é válido."
                TxtIdioma(12) = "A vazão natural não é válida."
                TxtIdioma(13) = "A taxa de evaporação não é válida."
                TxtIdioma(14) = "O volume meta não pode ser menor que o volume mínimo."
                Me.Text = "Dados do reservatório"
            Case Is = AcqIdioma.English
                botCanc.Text = "Cancel"
                botOk.Text = "Ok"
                Select Case AcqTkG.AcqIntervalo
                    Case Is = AcqTipoIntervalo.TI_Mensal
                        grpEvap.Text = "Evaporation rate (mm/month)"
                    Case Is = AcqTipoIntervalo.TI_Diario
                        grpEvap.Text = "Evaporation rate (mm/day)"
                    Case Is = AcqTipoIntervalo.TI_Horario
                        grpEvap.Text = "Evaporation rate (mm/hour)"
                End Select
                grpNome.Text = "Identification"
                grpPrior.Text = "Goal storage priority"
                grpTabCAV.Text = "Table elevation x area x storage"
                grpVazNat.Text = "Natural flow (m³/s)"
                grpVmeta.Text = "Goal storage (fraction of the maximum storage)"
                grpVolumes.Text = "Characteristic storages"
                lblNome.Text = "Name:"
                lblVolIni.Text = "Initial storage (Mm³):"
                lblVolMax.Text = "Maximum storage (Mm³):"
                lblVolMin.Text = "Minimum storage (Mm³):"
                TabPage1.Text = "Physical characteristics"
                TabPage2.Text = "Priority / Goal storage"
                TabPage3.Text = "Natural flow / Evaporation"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "A name must be given for the reservoir."
                TxtIdioma(2) = "At least one of the characteristic storages is not valid."
                TxtIdioma(3) = "The minimum storage can't be negative."
                TxtIdioma(4) = "The initial storage can't be smaller than the minimum storage."
                TxtIdioma(5) = "The maximum storage can't be smaller than the initial storage."
                TxtIdioma(6) = "The value of the table elevation x area x storage is not valid."
                TxtIdioma(7) = "The table elevation x area x storage will only be saved until the row"
                TxtIdioma(8) = "and will cancel the values below it. Do you want to continue?"
                TxtIdioma(9) = "The priority is not valid."
                TxtIdioma(10) = "HS"
                TxtIdioma(11) = "The goal storage is not valid."
                TxtIdioma(12) = "The natural flow is not valid."
                TxtIdioma(13) = "The evaporation rate is not valid."
                TxtIdioma(14) = "The goal storage can't be smaller than the minimum storage."
                Me.Text = "Reservoir properties"
            Case Is = AcqIdioma.Español
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"
                Select Case AcqTkG.AcqIntervalo
                    Case Is = AcqTipoIntervalo.TI_Mensal
                        grpEvap.Text = "Tasa de evaporación (mm/mes)"
                    Case Is = AcqTipoIntervalo.TI_Diario
                        grpEvap.Text = "Tasa de evaporación (mm/dia)"
                    Case Is = AcqTipoIntervalo.TI_Horario
                        grpEvap.Text = "Tasa de evaporación (mm/hora)"
                End Select
                grpNome.Text = "Identificación"
                grpPrior.Text = "Prioridad del volumen meta"
                grpTabCAV.Text = "Tabla cota x área x volumen"
                grpVazNat.Text = "Caudal natural (m³/s)"
                grpVmeta.Text = "Volumen meta (fracción del volumen máximo)"
                grpVolumes.Text = "Volúmenes característicos"
                lblNome.Text = "Nombre:"
                lblVolIni.Text = "Volumen inicial (Mm³):"
                lblVolMax.Text = "Volumen máximo (Mm³):"
                lblVolMin.Text = "Volumen mínimo (Mm³):"
                TabPage1.Text = "Características físicas"
                TabPage2.Text = "Prioridad / Volumen meta"
                TabPage3.Text = "Caudal natural / Evaporación"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Es necesario proporcionar un nombre para el almacenamiento de agua."
                TxtIdioma(2) = "Por lo menos uno de los volúmenes característicos no es válido."
                TxtIdioma(3) = "El volumen mínimo no puede ser negativo."
                TxtIdioma(4) = "El volumen inicial no puede ser menor que el volumen mínimo."
                TxtIdioma(5) = "El volumen máximo no puede ser menor que el volumen inicial."
                TxtIdioma(6) = "El valor de la tabla cota x área x volumen no es válido."
                TxtIdioma(7) = "La tabla cota x área x volumen solo guardará hasta la línea"
                TxtIdioma(8) = "igualando a cero los valores debajo de ella. Desea continuar?"
                TxtIdioma(9) = "La prioridad no es válida."
                TxtIdioma(10) = "EH"
                TxtIdioma(11) = "El volumen meta no es válido."
                TxtIdioma(12) = "El caudal natural no es válido."
                TxtIdioma(13) = "La tasa de evaporación no es válida."
                TxtIdioma(14) = "El volumen meta no puede ser menor que el volumen mínimo."
                Me.Text = "Datos del almacenamiento de agua"
        End Select
    End Sub

    ''' <summary>
    ''' Only records the click. FormClosing acts only when this flag and Mudou are both True, so
    ''' closing through Cancel or the close box validates and saves nothing.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

    ''' <summary>
    ''' Runs the OK path: it validates the dirty sections in order, then rewrites them. Each
    ''' validation failure calls AcqMostraMensagem with the message, the tab control, the tab page
    ''' index (0, 1 or 2), the control and, for grids, the sheet, row and column. Text boxes pass -1
    ''' as the sheet. It then sets e.Cancel and returns before any database write.
    ''' </summary>
    Private Sub frmDadRes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim NumLin As Integer
        Dim BcoTrab As OleDbConnection = Nothing
        Try
            ' The flag is cleared at once, so after a failed check the form only validates and
            ' saves again if OK is pressed again. Any other way of closing will then discard the
            ' edits.
            If ClicouBotOk And Mudou Then
                ClicouBotOk = False
                ' An all-blank name is rejected. A name is trimmed, and anything longer than 100
                ' characters is cut to its first 100.
                If MudouNome Then
                    txtNome.Text = txtNome.Text.Trim
                    If txtNome.Text.Length = 0 Then
                        AcqMostraMensagem(TxtIdioma(1), tabRes, 0, txtNome, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    Else
                        If txtNome.Text.Length > 100 Then
                            txtNome.Text = txtNome.Text.Substring(0, 100)
                        End If
                    End If
                End If
                ' The checks run in this order: all three values must be numeric, minimum >= 0,
                ' initial >= minimum, and maximum >= initial. For example, minimum 10 with initial
                ' 5 fails the third check and the message points at txtVolIni.
                If MudouVolsCarac Then
                    If Not (FuncoesComuns.IsNumeric(txtVolMax.Text.Trim) And FuncoesComuns.IsNumeric(txtVolMin.Text.Trim) And _
                            FuncoesComuns.IsNumeric(txtVolIni.Text.Trim)) Then
                        AcqMostraMensagem(TxtIdioma(2), tabRes, 0, txtVolMax, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    ElseIf CSng(txtVolMin.Text) < 0 Then
                        AcqMostraMensagem(TxtIdioma(3), tabRes, 0, txtVolMin, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    ElseIf CSng(txtVolIni.Text) < CSng(txtVolMin.Text) Then
                        AcqMostraMensagem(TxtIdioma(4), tabRes, 0, txtVolIni, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    ElseIf CSng(txtVolMax.Text) < CSng(txtVolIni.Text) Then
                        AcqMostraMensagem(TxtIdioma(5), tabRes, 0, txtVolMax, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' Changing the volumes can break goal values that were accepted earlier, so
                    ' every goal sheet is checked again even if it was not edited. Goal values are
                    ' fractions of the maximum. With maximum 200 and minimum 30, a fraction of 0.1
                    ' gives 20 < 30 and is rejected with message 14 on tab 1.
                    Dim CellNum03 As NumberCellType = AcqCellNum03
                    For I = 0 To sprVmeta.Sheets.Count - 1
                        With sprVmeta.Sheets(I)
                            For J = 0 To .RowCount - 1
                                For K = 0 To .ColumnCount - 1
                                    ' Locked cells are skipped. Cells that are not numeric or are
                                    ' rejected by AcqCellNum03 are also skipped here, because the
                                    ' goal volume check further down reports them when that grid
                                    ' was edited.
                                    If Not .Cells(J, K).Locked Then
                                        If FuncoesComuns.IsNumeric(.Cells(J, K).Text) And CellNum03.IsValid(.Cells(J, K).Value) Then
                                            If CSng(.Cells(J, K).Value) * CSng(txtVolMax.Text) < _
                                                    CSng(txtVolMin.Text) Then
                                                AcqMostraMensagem(TxtIdioma(14), tabRes, 1, sprVmeta, I, J, K)
                                                e.Cancel = True
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                Next K
                            Next J
                        End With
                    Next I
                End If
                ' Every cell of the table must be numeric and accepted by AcqCellNum01. Unlike the
                ' other grids, locked cells are not exempt.
                If MudouTabCAV Then
                    Dim CellNum01 As NumberCellType = AcqCellNum01
                    With sprTabCAV.Sheets(0)
                        For I = 0 To .RowCount - 1
                            For J = 0 To .ColumnCount - 1
                                If Not (FuncoesComuns.IsNumeric(.Cells(I, J).Text) And CellNum01.IsValid(.Cells(I, J).Value)) Then
                                    AcqMostraMensagem(TxtIdioma(6), tabRes, 0, sprTabCAV, 0, I, J)
                                    e.Cancel = True
                                    Exit Sub
                                End If
                            Next J
                        Next I
                    End With
                    ' NumLin is the last row index that will be saved, since the insert loop later
                    ' writes rows 0 to NumLin inclusive.
                    NumLin = AcqCalcMaxRowTabCAV(sprTabCAV.Sheets(0), 0)
                    ' ZerouAlgum makes sure the question is asked at most once. When the user
                    ' agrees, Exit For leaves only the column loop, and this flag then leaves the
                    ' row loop.
                    Dim ZerouAlgum As Boolean
                    ZerouAlgum = False
                    With sprTabCAV.Sheets(0)
                        For I = NumLin + 1 To .RowCount - 1
                            For J = 0 To .ColumnCount - 1
                                ' Only a positive value below row NumLin triggers the question,
                                ' because zero and negative values there would be lost without
                                ' notice. The row number shown is one-based: NumLin 4 is shown as
                                ' row 5.
                                If CDbl(.Cells(I, J).Value) > 0 Then
                                    ZerouAlgum = True
                                    ' Any answer other than No accepts the truncation and
                                    ' validation goes on. No moves the active cell to the first
                                    ' positive value and cancels the close.
                                    If MessageBox.Show(TxtIdioma(7) & " " & CInt(NumLin + 1) & " " & _
                                            TxtIdioma(8), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> _
                                            System.Windows.Forms.DialogResult.No Then
                                        Exit For
                                    End If
                                    .SetActiveCell(I, J)
                                    e.Cancel = True
                                    Exit Sub
                                End If
                            Next J
                            If ZerouAlgum Then
                                Exit For
                            End If
                        Next I
                    End With
                End If
                ' Priorities are read from row 0 only, one per column. Each cell must be numeric
                ' and accepted by AcqCellNum02.
                If MudouPrior Then
                    Dim CellNum02 As NumberCellType = AcqCellNum02
                    With sprPrior.Sheets(0)
                        For I = 0 To .ColumnCount - 1
                            If Not (FuncoesComuns.IsNumeric(.Cells(0, I).Text) And CellNum02.IsValid(.Cells(0, I).Value)) Then
                                AcqMostraMensagem(TxtIdioma(9), tabRes, 1, sprPrior, 0, 0, I)
                                e.Cancel = True
                                Exit Sub
                            End If
                        Next I
                    End With
                End If
                ' Every unlocked cell on every goal sheet must be a valid fraction, and the
                ' fraction times txtVolMax must not fall below txtVolMin. This is the same bound
                ' that the volume block applies.
                If MudouVmeta Then
                    Dim CellNum03 As NumberCellType = AcqCellNum03
                    For I = 0 To sprVmeta.Sheets.Count - 1
                        With sprVmeta.Sheets(I)
                            For J = 0 To .RowCount - 1
                                For K = 0 To .ColumnCount - 1
                                    If Not .Cells(J, K).Locked Then
                                        If Not (FuncoesComuns.IsNumeric(.Cells(J, K).Text) And CellNum03.IsValid(.Cells(J, K).Value)) Then
                                            AcqMostraMensagem(TxtIdioma(11), tabRes, 1, sprVmeta, I, J, K)
                                            e.Cancel = True
                                            Exit Sub
                                        ElseIf CSng(.Cells(J, K).Value) * CSng(txtVolMax.Text) < _
                                                CSng(txtVolMin.Text) Then
                                            AcqMostraMensagem(TxtIdioma(14), tabRes, 1, sprVmeta, I, J, K)
                                            e.Cancel = True
                                            Exit Sub
                                        End If
                                    End If
                                Next K
                            Next J
                        End With
                    Next I
                End If
                ' Locked cells are skipped, and every other cell must pass AcqCellNum01. Errors
                ' are reported on tab page 2.
                If MudouVazNat Then
                    Dim CellNum01 As NumberCellType = AcqCellNum01
                    With sprVazNat.Sheets(0)
                        For I = 0 To .RowCount - 1
                            For J = 0 To .ColumnCount - 1
                                If Not .Cells(I, J).Locked Then
                                    If Not (FuncoesComuns.IsNumeric(.Cells(I, J).Text) And CellNum01.IsValid(.Cells(I, J).Value)) Then
                                        AcqMostraMensagem(TxtIdioma(12), tabRes, 2, sprVazNat, 0, I, J)
                                        e.Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next J
                        Next I
                    End With
                End If
                ' Same rule as natural flow, but checked with AcqCellNum04 and message 13.
                If MudouEvap Then
                    Dim CellNum04 As NumberCellType = AcqCellNum04
                    With sprEvap.Sheets(0)
                        For I = 0 To .RowCount - 1
                            For J = 0 To .ColumnCount - 1
                                If Not .Cells(I, J).Locked Then
                                    If Not (FuncoesComuns.IsNumeric(.Cells(I, J).Text) And CellNum04.IsValid(.Cells(I, J).Value)) Then
                                        AcqMostraMensagem(TxtIdioma(13), tabRes, 2, sprEvap, 0, I, J)
                                        e.Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next J
                        Next I
                    End With
                End If
                ' Writing starts only after every validation has passed. Each dirty section opens
                ' its own connection and transaction and commits separately. If a later section
                ' fails, the sections already committed stay in the database.
                Dim Comando As OleDbCommand
                Dim DbTrans As OleDbTransaction
                If MudouTabCAV Then
                    BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=SENHA_DO_BANCO")
                    BcoTrab.Open()
                    Comando = New OleDbCommand
                    Comando.Connection = BcoTrab
                    DbTrans = BcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
                    Comando.Transaction = DbTrans
                    ' Deleting first and then inserting replaces all rows stored for this point
                    ' with the grid contents, so removed rows do not survive.
                    Comando.CommandText = "DELETE * FROM AcqResCAV WHERE NumPto = @P"
                    Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
                    Comando.ExecuteNonQuery()
                    ' Values are passed as the cells' displayed text, and the provider converts
                    ' them to the column types.
                    Comando.CommandText = "INSERT INTO AcqResCAV (NumPto, Cota, Area, Volume) VALUES " & _
                            "(@A, @B, @C, @D)"
                    With sprTabCAV.Sheets(0)
                        ' Rows after NumLin are not inserted. This is the truncation the user
                        ' agreed to earlier.
                        For I = 0 To NumLin
                            ' Clear also removes the @P parameter added for DELETE. OleDb binds
                            ' parameters by position and not by name, so a leftover parameter
                            ' would shift every value by one.
                            Comando.Parameters.Clear()
                            Comando.Parameters.AddWithValue("@A", AcqPtoClicado)
                            Comando.Parameters.AddWithValue("@B", .Cells(I, 0).Text)
                            Comando.Parameters.AddWithValue("@C", .Cells(I, 1).Text)
                            Comando.Parameters.AddWithValue("@D", .Cells(I, 2).Text)
                            Comando.ExecuteNonQuery()
                        Next I
                    End With
                    DbTrans.Commit()
                    Comando.Dispose()
                    BcoTrab.Close()
                End If
                If MudouPrior Then
                    BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=SENHA_DO_BANCO")
                    BcoTrab.Open()
                    Comando = New OleDbCommand
                    Comando.Connection = BcoTrab
                    DbTrans = BcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
                    Comando.Transaction = DbTrans
                    ' Same replace pattern as the table: delete this point's priorities, then
                    ' insert one row per grid column.
                    Comando.CommandText = "DELETE * FROM AcqResPrior WHERE NumPto = @P"
                    Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
                    Comando.ExecuteNonQuery()
                    Comando.CommandText = "INSERT INTO AcqResPrior (NumPto, EstHidr, Valor) VALUES " & _
                            "(@A, @B, @C)"
                    With sprPrior.Sheets(0)
                        For I = 0 To .ColumnCount - 1
                            Comando.Parameters.Clear()
                            Comando.Parameters.AddWithValue("@A", AcqPtoClicado)
                            ' EstHidr stores the one-based column position, so column 0 is stored
                            ' as 1.
                            Comando.Parameters.AddWithValue("@B", I + 1)
                            Comando.Parameters.AddWithValue("@C", .Cells(0, I).Text)
                            Comando.ExecuteNonQuery()
                        Next I
                    End With
                    DbTrans.Commit()
                    Comando.Dispose()
                    BcoTrab.Close()
                End If
                If MudouVmeta Then
                    BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=SENHA_DO_BANCO")
                    BcoTrab.Open()
                    Comando = New OleDbCommand
                    Comando.Connection = BcoTrab
                    DbTrans = BcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
                    Comando.Transaction = DbTrans
                    Dim Valor As Integer
                    Dim DataHora As Date
                    ' The goal table depends on the simulation type. A continuous sequential
                    ' simulation stores a date per value. Any other type stores a value number.
                    If AcqTkG.AcqTipoSimul = AcqTipoSimulacao.TS_SeqCont Then
                        Comando.CommandText = "DELETE * FROM AcqResVmetaSC WHERE NumPto = @P"
                        Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
                        Comando.ExecuteNonQuery()
                        For I = 0 To sprVmeta.Sheets.Count - 1
                            ' Valor counts unlocked cells per sheet in row-major order, and
                            ' resetting it here makes each sheet start at AcqDataHoraIni. For a
                            ' monthly interval, the third unlocked cell (Valor 2) is dated two
                            ' months after the start.
                            Valor = 0
                            Comando.CommandText = "INSERT INTO AcqResVmetaSC (NumPto, EstHidr, Data, Valor) " & _
                                    "VALUES (@A, @B, @C, @D)"
                            With sprVmeta.Sheets(I)
                                For J = 0 To .RowCount - 1
                                    For K = 0 To .ColumnCount - 1
                                        If Not .Cells(J, K).Locked Then
                                            Comando.Parameters.Clear()
                                            Comando.Parameters.AddWithValue("@A", AcqPtoClicado)
                                            Comando.Parameters.AddWithValue("@B", I + 1)
                                            ' If the interval matches none of the three cases,
                                            ' DataHora keeps its previous value.
                                            Select Case AcqTkG.AcqIntervalo
                                                Case Is = AcqTipoIntervalo.TI_Mensal
                                                    DataHora = DateAdd(DateInterval.Month, Valor, AcqTkG.AcqDataHoraIni)
                                                Case Is = AcqTipoIntervalo.TI_Diario
                                                    DataHora = DateAdd(DateInterval.Day, Valor, AcqTkG.AcqDataHoraIni)
                                                Case Is = AcqTipoIntervalo.TI_Horario
                                                    DataHora = DateAdd(DateInterval.Hour, Valor, AcqTkG.AcqDataHoraIni)
                                            End Select
                                            Comando.Parameters.AddWithValue("@C", DataHora)
                                            Comando.Parameters.AddWithValue("@D", .Cells(J, K).Text)
                                            Comando.ExecuteNonQuery()
                                            Valor += 1
                                        End If
                                    Next K
                                Next J
                            End With
                        Next I
                    Else
                        Comando.CommandText = "DELETE * FROM AcqResVmetaPT WHERE NumPto = @P"
                        Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
                        Comando.ExecuteNonQuery()
                        For I = 0 To sprVmeta.Sheets.Count - 1
                            Comando.CommandText = "INSERT INTO AcqResVmetaPT (NumPto, EstHidr, NumValor, Valor) " & _
                                    "VALUES (@A, @B, @C, @D)"
                            With sprVmeta.Sheets(I)
                                For J = 0 To .RowCount - 1
                                    For K = 0 To .ColumnCount - 1
                                        If Not .Cells(J, K).Locked Then
                                            ' Each row is treated as 12 values, so NumValor = row
                                            ' * 12 + column + 1. Row 1, column 3 gives 16.
                                            Valor = (J * 12) + K + 1
                                            ' For monthly intervals, numbers past the horizon wrap
                                            ' around once. With AcqHorizonte 2 the limit is 24, so
                                            ' 28 becomes 4.
                                            If AcqTkG.AcqIntervalo = AcqTipoIntervalo.TI_Mensal AndAlso _
                                                    Valor > (AcqTkG.AcqHorizonte * 12) Then
                                                Valor = Valor - (AcqTkG.AcqHorizonte * 12)
                                            End If
                                            Comando.Parameters.Clear()
                                            Comando.Parameters.AddWithValue("@A", AcqPtoClicado)
                                            Comando.Parameters.AddWithValue("@B", I + 1)
                                            Comando.Parameters.AddWithValue("@C", Valor)
                                            Comando.Parameters.AddWithValue("@D", .Cells(J, K).Text)
                                            Comando.ExecuteNonQuery()
                                        End If
                                    Next K
                                Next J
                            End With
                        Next I
                    End If
                    DbTrans.Commit()
                    Comando.Dispose()
                    BcoTrab.Close()
                End If
                ' Natural flow is stored with a date. Tempo counts unlocked cells row by row
                ' across the whole sheet, and each step adds one interval to AcqDataHoraIni.
                If MudouVazNat Then
                    BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=SENHA_DO_BANCO")
                    BcoTrab.Open()
                    Comando = New OleDbCommand
                    Comando.Connection = BcoTrab
                    DbTrans = BcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
                    Comando.Transaction = DbTrans
                    Comando.CommandText = "DELETE * FROM AcqVazNat WHERE NumPto = @P"
                    Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
                    Comando.ExecuteNonQuery()
                    ' DataHora is declared separately in each section block, and it is assigned in
                    ' the Select before each insert.
                    Dim DataHora As Date
                    Dim Tempo As Integer = 0
                    Comando.CommandText = "INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES " & _
                            "(@A, @B, @C)"
                    With sprVazNat.Sheets(0)
                        For I = 0 To .RowCount - 1
                            For J = 0 To .ColumnCount - 1
                                If Not .Cells(I, J).Locked Then
                                    Comando.Parameters.Clear()
                                    Comando.Parameters.AddWithValue("@A", AcqPtoClicado)
                                    Select Case AcqTkG.AcqIntervalo
                                        Case Is = AcqTipoIntervalo.TI_Mensal
                                            DataHora = DateAdd(DateInterval.Month, Tempo, AcqTkG.AcqDataHoraIni)
                                        Case Is = AcqTipoIntervalo.TI_Diario
                                            DataHora = DateAdd(DateInterval.Day, Tempo, AcqTkG.AcqDataHoraIni)
                                        Case Is = AcqTipoIntervalo.TI_Horario
                                            DataHora = DateAdd(DateInterval.Hour, Tempo, AcqTkG.AcqDataHoraIni)
                                    End Select
                                    Comando.Parameters.AddWithValue("@B", DataHora)
                                    Comando.Parameters.AddWithValue("@C", .Cells(I, J).Text)
                                    Comando.ExecuteNonQuery()
                                    Tempo += 1
                                End If
                            Next J
                        Next I
                    End With
                    DbTrans.Commit()
                    Comando.Dispose()
                    BcoTrab.Close()
                End If
                If MudouEvap Then
                    BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=SENHA_DO_BANCO")
                    BcoTrab.Open()
                    Comando = New OleDbCommand
                    Comando.Connection = BcoTrab
                    DbTrans = BcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
                    Comando.Transaction = DbTrans
                    ' Evaporation is replaced the same way. Its NumValor is the one-based column
                    ' position (column 0 is stored as 1), and the row index is not stored.
                    Comando.CommandText = "DELETE * FROM AcqResEvap WHERE NumPto = @P"
                    Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
                    Comando.ExecuteNonQuery()
                    Comando.CommandText = "INSERT INTO AcqResEvap (NumPto, NumValor, Valor) VALUES " & _
                            "(@A, @B, @C)"
                    With sprEvap.Sheets(0)
                        For I = 0 To .RowCount - 1
                            For J = 0 To .ColumnCount - 1
                                If Not .Cells(I, J).Locked Then
                                    Comando.Parameters.Clear()
                                    Comando.Parameters.AddWithValue("@A", AcqPtoClicado)
                                    Comando.Parameters.AddWithValue("@B", J + 1)
                                    Comando.Parameters.AddWithValue("@C", .Cells(I, J).Text)
                                    Comando.ExecuteNonQuery()
                                End If
                            Next J
                        Next I
                    End With
                    DbTrans.Commit()
                    Comando.Dispose()
                    BcoTrab.Close()
                End If
                ' This runs only after OK, with something changed and every section validated and
                ' written.
                AcqApagaResultadosBco()
                AcqMudouRede = True
            End If
        Catch ExcPdr As Exception
            If BcoTrab IsNot Nothing Then BcoTrab.Close()
            Windows.Forms.MessageBox.Show(TxtIdioma(0) & " frmDadRes_FormClosing." & Environment.NewLine & ExcPdr.Message, "PelsaVex-AcquaNet", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Loads the reservoir and builds all grids. AcqMontaIdioma runs first, because Me.Text is set
    ''' there and the reservoir name is then appended to it.
    ''' </summary>
    Private Sub frmDadRes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AcqMontaIdioma()
        Dim BcoTrab As OleDbConnection = Nothing
        Dim RegComando As OleDbDataReader = Nothing
        Try
            BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                    AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=SENHA_DO_BANCO")
            BcoTrab.Open()
            ' If no row exists for the point, the text boxes stay empty and the grids are still
            ' built.
            Dim Comando As New OleDbCommand("SELECT Nome, VolMax, VolMin, VolIni FROM Tk_Res_FEA " & _
                    "WHERE NumPonto = @P", BcoTrab)
            Comando.Parameters.AddWithValue("@P", AcqPtoClicado)
            RegComando = Comando.ExecuteReader()
            If RegComando.Read Then
                txtNome.Text = RegComando.GetString(RegComando.GetOrdinal("Nome"))
                Me.Text &= " " & txtNome.Text
                ' The three volumes are shown with three decimals, for example 12.5 is shown as
                ' 12.500.
                txtVolMax.Text = RegComando.GetFloat(RegComando.GetOrdinal("VolMax")).ToString("0.000")
                txtVolMin.Text = RegComando.GetFloat(RegComando.GetOrdinal("VolMin")).ToString("0.000")
                txtVolIni.Text = RegComando.GetFloat(RegComando.GetOrdinal("VolIni")).ToString("0.000")
            End If
            RegComando.Close()
            RegComando = Nothing
            Comando.Dispose()
            BcoTrab.Close()
            AcqMontaPlanResTabCAV(sprTabCAV.Sheets(0))
            AcqMontaPlanPrior(sprPrior.Sheets(0), 0)
            ' There is one goal volume sheet per AcqNumEH. The designer's first sheet is reused
            ' and the rest are added. Names are set only when there is more than one sheet: with 3
            ' sheets they are prefix 1, prefix 2 and prefix 3.
            If AcqTkG.AcqNumEH > 1 Then
                For I = 1 To AcqTkG.AcqNumEH
                    If I > 1 Then
                        sprVmeta.Sheets.Add(New FarPoint.Win.Spread.SheetView)
                    End If
                    sprVmeta.Sheets(I - 1).SheetName = TxtIdioma(10) & " " & I
                Next I
            End If
            ' The goal grid layout depends on two settings. AcqCte_ResVmeta chooses the constant
            ' or the varying builder, and the simulation type chooses the duration builder (second
            ' argument 1) or the horizon builder (second argument 0).
            If AcqTkG.AcqCte_ResVmeta Then
                If AcqTkG.AcqTipoSimul = AcqTipoSimulacao.TS_SeqCont Then
                    For I = 0 To sprVmeta.Sheets.Count - 1
                        AcqMontaPlanDurCte(sprVmeta.Sheets(I), 1, I)
                    Next I
                Else
                    For I = 0 To sprVmeta.Sheets.Count - 1
                        AcqMontaPlanHorizCte(sprVmeta.Sheets(I), 0, I)
                    Next I
                End If
            Else
                If AcqTkG.AcqTipoSimul = AcqTipoSimulacao.TS_SeqCont Then
                    For I = 0 To sprVmeta.Sheets.Count - 1
                        AcqMontaPlanDur(sprVmeta.Sheets(I), 1, I)
                    Next I
                Else
                    For I = 0 To sprVmeta.Sheets.Count - 1
                        AcqMontaPlanHoriz(sprVmeta.Sheets(I), 0, I)
                    Next I
                End If
            End If
            ' Natural flow always uses the duration builders, with second argument 2. The constant
            ' or varying builder is chosen by AcqCte_ResQnat.
            If AcqTkG.AcqCte_ResQnat Then
                AcqMontaPlanDurCte(sprVazNat.Sheets(0), 2, 0)
            Else
                AcqMontaPlanDur(sprVazNat.Sheets(0), 2, 0)
            End If
            AcqMontaPlanResEvap(sprEvap.Sheets(0))
            ' Set last, so the edits made while filling the controls above do not mark anything
            ' dirty.
            Carregou = True
        Catch ExcPdr As Exception
            Windows.Forms.MessageBox.Show(TxtIdioma(0) & " frmDadRes_Load." & Environment.NewLine & ExcPdr.Message, "PelsaVex-AcquaNet", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            If RegComando IsNot Nothing Then RegComando.Close()
            If BcoTrab IsNot Nothing Then BcoTrab.Close()
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all five grids. The sender's Name selects which section flag to set, and Mudou
    ''' enables the OK path.
    ''' </summary>
    Private Sub Spr_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprEvap.Change, sprPrior.Change, sprTabCAV.Change, sprVazNat.Change, sprVmeta.Change
        If Carregou Then
            Mudou = True
            With CType(sender, FarPoint.Win.Spread.FpSpread)
                Select Case .Name
                    Case Is = sprTabCAV.Name
                        MudouTabCAV = True
                    Case Is = sprPrior.Name
                        MudouPrior = True
                    Case Is = sprVmeta.Name
                        MudouVmeta = True
                    Case Is = sprVazNat.Name
                        MudouVazNat = True
                    Case Is = sprEvap.Name
                        MudouEvap = True
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Keyboard actions are handled by AcqCopiaPlan on the active sheet. When it returns True, the
    ''' grid is treated as edited in the same way as in Spr_Change.
    ''' </summary>
    Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprEvap.KeyDown, sprPrior.KeyDown, sprTabCAV.KeyDown, sprVazNat.KeyDown, sprVmeta.KeyDown
        If AcqCopiaPlan(CType(sender, FarPoint.Win.Spread.FpSpread).ActiveSheet, e) Then
            Mudou = True
            With CType(sender, FarPoint.Win.Spread.FpSpread)
                Select Case .Name
                    Case Is = sprTabCAV.Name
                        MudouTabCAV = True
                    Case Is = sprPrior.Name
                        MudouPrior = True
                    Case Is = sprVmeta.Name
                        MudouVmeta = True
                    Case Is = sprVazNat.Name
                        MudouVazNat = True
                    Case Is = sprEvap.Name
                        MudouEvap = True
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the first input of the selected page. The second page focuses the priority
    ''' grid, not the goal volume grid.
    ''' </summary>
    Private Sub tabRes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabRes.Click
        If Carregou Then
            Select Case tabRes.SelectedTab.Name
                Case Is = TabPage1.Name
                    txtNome.Focus()
                Case Is = TabPage2.Name
                    sprPrior.Focus()
                Case Is = TabPage3.Name
                    sprVazNat.Focus()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets typing replace the whole value.
    ''' </summary>
    Private Sub Txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.GotFocus, txtVolIni.GotFocus, txtVolMax.GotFocus, _
    txtVolMin.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Setting e.Handled to True drops the key. The name box uses the Alfa filter and the three
    ''' volume boxes use the Num filter of AcqObjKeyPress.
    ''' </summary>
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNome.KeyPress, txtVolIni.KeyPress, txtVolMax.KeyPress, _
    txtVolMin.KeyPress
        With CType(sender, TextBox)
            Select Case .Name
                Case Is = txtNome.Name
                    e.Handled = AcqObjKeyPress(e.KeyChar, AcqCaract.Alfa)
                Case Is = txtVolMax.Name, txtVolMin.Name, txtVolIni.Name
                    e.Handled = AcqObjKeyPress(e.KeyChar, AcqCaract.Num)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The name sets MudouNome, and any of the three volumes sets MudouVolsCarac, so all three
    ''' volumes are validated together.
    ''' </summary>
    Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged, txtVolIni.TextChanged, txtVolMax.TextChanged, _
    txtVolMin.TextChanged
        If Carregou Then
            Mudou = True
            With CType(sender, TextBox)
                Select Case .Name
                    Case Is = txtNome.Name
                        MudouNome = True
                    Case Is = txtVolMax.Name, txtVolMin.Name, txtVolIni.Name
                        MudouVolsCarac = True
                End Select
            End With
        End If
    End Sub

End Class
