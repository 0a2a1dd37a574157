' Lets the user edit one network link and saves its maximum capacities. On load, the form reads
' the record for AcqLnkClicado from Tk_Lnk_FEA, fills the text boxes and labels, and builds one
' capacity sheet per AcqTkG.AcqNumEH. Change handlers raise dirty flags, but only after Carregou
' is set at the end of a successful load. When the form closes after the OK handler has run,
' FormClosing checks each changed group in a fixed order. It cancels the close at the first bad
' value. If capacities changed, it replaces that link's rows in AcqLnkCmaxSC or AcqLnkCmaxPT
' inside one transaction.
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.Uteis
Imports OleDb
Imports FarPoint.Win.Spread
''' <summary>
''' The form's state is a load-finished flag, an OK-pressed flag and one dirty flag per group of
''' inputs, plus the localized message table filled at load.
''' </summary>
Public Class frmDadLnk
    ''' <summary>
    ''' Set to True only as the last step of a successful Load. Every change handler checks it, so
    ''' values written while loading never count as user edits.
    ''' </summary>
    Private Carregou As Boolean
    ''' <summary>
    ''' Set by the OK click and cleared as FormClosing starts validating. After a rejected value,
    ''' closing again without OK skips all checks and saves.
    ''' </summary>
    Private ClicouBotOk As Boolean
    ''' <summary>
    ''' Raised by any edit. FormClosing does nothing unless this flag and ClicouBotOk are both True.
    ''' </summary>
    Private Mudou As Boolean
    ''' <summary>
    ''' Raised by the routing check box or by the computed length, K and X boxes. It is what causes
    ''' those three values to be validated on close.
    ''' </summary>
    Private MudouAmort As Boolean
    ''' <summary>
    ''' Raised by the minimum capacity, cost or loss coefficient boxes. A new minimum is rechecked
    ''' against every capacity cell on close.
    ''' </summary>
    Private MudouCarac As Boolean
    ''' <summary>
    ''' Raised by cell edits in sprCmax or by a True result from AcqCopiaPlan. It triggers full
    ''' validation of the grid and the rewrite of the capacity table.
    ''' </summary>
    Private MudouCmax As Boolean
    ''' <summary>
    ''' Raised only by txtNome. It makes FormClosing trim the name, reject an empty one and cut it
    ''' to 100 characters.
    ''' </summary>
    Private MudouNome As Boolean

    ''' <summary>
    ''' Holds entries 0 to 12 filled by AcqMontaIdioma. Entry 9 is the prefix for sheet names; the
    ''' other entries are messages picked by index in FormClosing and the catch blocks.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets the captions and the TxtIdioma table for the language in AcqQualIdioma. Load calls it
    ''' before anything else, so the error paths can already use TxtIdioma(0). If AcqQualIdioma
    ''' matches none of the three cases, the array keeps its Nothing entries from the ReDim.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        '
        ReDim TxtIdioma(12)
        '
        Select Case AcqQualIdioma
            '
            Case AcqIdioma.Português
                '
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"
                chkAmort.Text = "Amortece no link"
                grpAmort.Text = "Dados"
                grpCarac.Text = "Características"
                grpCmax.Text = "Capacidade máxima (m³/s)"
                grpIdent.Text = "Identificação"
                lblCmin.Text = "Capacidade mínima (m³/s):"
                lblCoef.Text = "Coeficiente de perda:"
                ' After this caption, the K travel-time label takes its unit from
                ' AcqTkG.AcqIntervalo. This is the same monthly, daily or hourly step that
                ' FormClosing uses to date the saved capacity rows.
                lblCost.Text = "Custo unitário:"
                '
                Select Case AcqTkG.AcqIntervalo
                    '
                    Case 0  'Mensal
                        '
                        lblK.Text = "Tempo de deslocamento K (mês(es)):"
                        '
                    Case 1  'Diário
                        '
                        lblK.Text = "Tempo de deslocamento K (dia(s)):"
                        '
                    Case 2  'Horário
                        '
                        lblK.Text = "Tempo de deslocamento K (hora(s)):"
                        '
                End Select
                '
                lblNome.Text = "Nome:"
                lblTxtComprCalc.Text = "Comprimento de cálculo (km):"
                lblTxtComprGeo.Text = "Comprimento geográfico (km):"
                lblTxtNoFim.Text = "Nó final:"
                lblTxtNoIni.Text = "Nó inicial:"
                lblX.Text = "Coeficiente de amortecimento X:"
                TabPage1.Text = "Características"
                TabPage2.Text = "Amortecimento"
                '
                TxtIdioma(0) = "Erro na rotina"
                ' Index layout: 1 is the name, 2 to 5 the characteristics, 6 to 8 and 12 the
                ' routing data, 10 and 11 the capacity grid. FormClosing relies on the same
                ' positions in every language.
                TxtIdioma(1) = "É necessário fornecer um nome para o link."
                TxtIdioma(2) = "Pelo menos uma das características não é válida."
                TxtIdioma(3) = "A capacidade mínima não pode ser negativa."
                TxtIdioma(4) = "O custo unitário não pode ser negativo."
                TxtIdioma(5) = "O coeficiente de perda deve estar entre zero e um."
                TxtIdioma(6) = "Pelo menos um dos dados do amortecimento não é válido."
                TxtIdioma(7) = "O tempo de deslocamento K não pode ser negativo e nem nulo."
                ' Matches the range checked on close: X is accepted from 0 up to and including
                ' 0.5.
                TxtIdioma(8) = "O coeficiente de amortecimento deve estar entre zero e 0.5."
                ' Not a message. Load puts it in front of each sheet number to name the capacity
                ' sheets.
                TxtIdioma(9) = "EH"
                TxtIdioma(10) = "A capacidade máxima não é válida."
                TxtIdioma(11) = "A capacidade máxima não pode ser menor que a capacidade mínima."
                TxtIdioma(12) = "O comprimento de cálculo do link não pode ser negativo e nem nulo."
                '
                Me.Text = "Dados do link"
                '
            Case AcqIdioma.English
                '
                botCanc.Text = "Cancel"
                ' Uses the same TxtIdioma positions as the Portuguese branch, so validation code
                ' can pick messages by index alone.
                botOk.Text = "Ok"
                grpAmort.Text = "Data"
                grpCarac.Text = "Characteristics"
                grpCmax.Text = "Maximum capacity (m³/s)"
                grpIdent.Text = "Identification"
                lblCmin.Text = "Minimum capacity (m³/s):"
                lblCoef.Text = "Loss coefficient:"
                lblCost.Text = "Unitary cost:"
                '
                Select Case AcqTkG.AcqIntervalo
                    '
                    Case 0  'Mensal
                        '
                    Case 1  'Diário
                        '
                    Case 2  'Horário
                        '
                End Select
                '
                lblNome.Text = "Name:"
                lblTxtNoFim.Text = "Final node:"
                lblTxtNoIni.Text = "Initial node:"
                TabPage1.Text = "Characteristics"
                '
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "A name must be given for the link."
                TxtIdioma(2) = "At least one of the characteristics is not valid."
                TxtIdioma(3) = "The minimum capacity can't be negative."
                TxtIdioma(4) = "The unitary cost can't be negative."
                TxtIdioma(5) = "The loss coefficient must be between zero and one."
                TxtIdioma(6) = "At least one of the routing data is not valid."
                TxtIdioma(7) = "The travel time K can't be negative or zero."
                TxtIdioma(8) = "The routing coefficient must be between zero and 0.5."
                TxtIdioma(9) = "HS"
                TxtIdioma(10) = "The maximum capacity is not valid."
                TxtIdioma(11) = "The maximum capacity can't be smaller than the minimum capacity."
                TxtIdioma(12) = "The calculation length of the link can't be negative or zero."
                '
                Me.Text = "Link properties"
                '
            Case AcqIdioma.Español
                '
                botCanc.Text = "Cancelar"
                ' Spanish captions and messages, in the same index layout as the other two
                ' languages.
                botOk.Text = "Ok"
                grpAmort.Text = "Datos"
                grpCarac.Text = "Características"
                grpCmax.Text = "Capacidad máxima (m³/s)"
                grpIdent.Text = "Identificación"
                lblCmin.Text = "Capacidad mínima (m³/s):"
                lblCoef.Text = "Coeficiente de pérdida:"
                lblCost.Text = "Costo unitario:"
                '
                Select Case AcqTkG.AcqIntervalo
                    '
                    Case 0  'Mensal
                        '
                    Case 1  'Diário
                        '
                    Case 2  'Horário
                        '
                End Select
                '
                lblNome.Text = "Nombre:"
                lblTxtNoFim.Text = "Nudo final:"
                lblTxtNoIni.Text = "Nudo inicial:"
                TabPage1.Text = "Características"
                '
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Es necesario proporcionar un nombre para el vínculo."
                TxtIdioma(2) = "Por lo menos una de las características no es válida."
                TxtIdioma(3) = "La capacidad mínima no puede ser negativa."
                TxtIdioma(4) = "El costo unitario no puede ser negativo."
                TxtIdioma(5) = "El coeficiente de pérdida debe estar entre 0 y 1."
                TxtIdioma(6) = "Por lo menos uno de los datos del amortiguamiento no es válido."
                TxtIdioma(7) = "El tiempo de desplazamiento K no puede ser negativo ni nulo."
                TxtIdioma(8) = "El coeficiente de amortiguamiento debe estar entre 0 y 0.5."
                TxtIdioma(9) = "EH"
                TxtIdioma(10) = "La capacidad máxima no es válida."
                TxtIdioma(11) = "La capacidad máxima no puede ser menor que la capacidad mínima."
                TxtIdioma(12) = "La longitud de cálculo del vínculo no puede ser negativa ni nula."
                '
                Me.Text = "Datos del vínculo"
                '
        End Select
    End Sub

    ''' <summary>
    ''' Only records that OK was pressed. Validation and saving run in FormClosing, which tests and
    ''' then clears this flag.
    ''' </summary>
    Private Sub botOk_Click(sender As Object, e As EventArgs) Handles botOk.Click
        '
        Me.ClicouBotOk = True
        '
    End Sub

    ''' <summary>
    ''' Keeps grpAmort enabled only while the box is checked, and marks the routing data for
    ''' validation. In monthly mode, Load disables the box, so this handler has no effect then.
    ''' </summary>
    Private Sub chkAmort_Click(sender As Object, e As EventArgs) Handles chkAmort.Click
        '
        If Me.Carregou Then
            '
            Me.Mudou = True
            ' Any toggle, even one back to the original state, still forces the routing values to
            ' be checked on close.
            Me.MudouAmort = True
            '
            grpAmort.Enabled = chkAmort.Checked
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Validates and saves when the form closes after OK with edits pending. The order is: name,
    ''' characteristics, capacity grid, routing data, then the database write. Each failure shows
    ''' its message, points at the control and tab, sets e.Cancel and returns before anything is
    ''' written. After a pass, AcqApagaResultadosBco is called and AcqMudouRede is set. Any
    ''' exception closes the connection, reports the error and keeps the dialog open.
    ''' </summary>
    Private Sub frmDadLnk_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        Dim SQLBco As OleDbConnection = Nothing
        '
        Try
            '
            If Me.ClicouBotOk And Me.Mudou Then
                '
                Me.ClicouBotOk = False
                '
                If Me.MudouNome Then
                    '
                    txtNome.Text = txtNome.Text.Trim
                    '
                    If txtNome.Text.Length = 0 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(1), tabLnk, 0, txtNome, -1, 0, 0)
                        ' An all-blank name is rejected here after being trimmed back into the
                        ' box. A name longer than 100 characters is instead cut to its first 100
                        ' without a message.
                        e.Cancel = True
                        ' Returning keeps the form open with nothing written. Because ClicouBotOk
                        ' is already False, OK must be pressed again to retry.
                        Exit Sub
                        '
                    Else
                        '
                        If txtNome.Text.Length > 100 Then
                            '
                            txtNome.Text = txtNome.Text.Substring(0, 100)
                            '
                        End If
                        '
                    End If
                    '
                End If
                '
                Dim Contador1 As Integer
                ' In the validation loops, Contador1 is the sheet, Contador2 the row and Contador3
                ' the column. In the save loops, Contador4 is the column and Contador3 becomes the
                ' running date index or the NumValor.
                Dim Contador2 As Integer
                Dim Contador3 As Integer
                Dim Contador4 As Integer
                ' Date stored with each row of the AcqLnkCmaxSC table, derived from
                ' AcqTkG.AcqDataHoraIni.
                Dim DataHora As Date
                Dim IntCmd As OleDbCommand
                ' Shared by the delete and all inserts, so the capacity table changes only as a
                ' whole.
                Dim Trans As OleDbTransaction
                '
                If Me.MudouCarac Then
                    '
                    If Not (FuncoesComuns.IsNumeric(txtCmin.Text.Trim) And FuncoesComuns.IsNumeric(txtCost.Text.Trim) And FuncoesComuns.IsNumeric(txtCoef.Text.Trim)) Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(2), tabLnk, 0, txtCmin, -1, 0, 0)
                        ' All three boxes must be numeric before any CSng conversion. The checks
                        ' then run in this order: minimum capacity, cost, coefficient. Only the
                        ' first failure is reported, on tab 0.
                        e.Cancel = True
                        Exit Sub
                        '
                    ElseIf CSng(txtCmin.Text) < 0 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(3), tabLnk, 0, txtCmin, -1, 0, 0)
                        ' A minimum capacity of exactly 0 is accepted; only values below zero
                        ' fail.
                        e.Cancel = True
                        Exit Sub
                        '
                    ElseIf CSng(txtCost.Text) < 0 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(4), tabLnk, 0, txtCost, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                        '
                    ElseIf CSng(txtCoef.Text) < 0 Or CSng(txtCoef.Text) > 1 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(5), tabLnk, 0, txtCoef, -1, 0, 0)
                        ' The coefficient must lie from 0 to 1 inclusive; for example, 1.2 fails
                        ' here with message 5.
                        e.Cancel = True
                        Exit Sub
                        '
                    Else
                        '
                        With Me.sprCmax
                            '
                            For Contador1 = 0 To .Sheets.Count - 1
                                '
                                With .Sheets(Contador1)
                                    '
                                    For Contador2 = 0 To .RowCount - 1
                                        '
                                        For Contador3 = 0 To .ColumnCount - 1
                                            '
                                            If Not .Cells(Contador2, Contador3).Locked Then
                                                '
                                                If FuncoesComuns.IsNumeric(.Cells(Contador2, Contador3).Text) And AcqCellNum01.IsValid(.Cells(Contador2, Contador3).Value) Then
                                                    '
                                                    If CSng(.Cells(Contador2, Contador3).Value) < CSng(txtCmin.Text) Then
                                                        '
                                                        AcqMostraMensagem(Me.TxtIdioma(11), tabLnk, 0, sprCmax, Contador1, Contador2, Contador3)
                                                        ' Reached when a new minimum exceeds an existing
                                                        ' capacity, for example a minimum of 5.000 and a
                                                        ' cell holding 3. Locked cells and cells that fail
                                                        ' the numeric or IsValid test are skipped here; the
                                                        ' capacity block flags those when the grid itself
                                                        ' was edited. The message gets the sheet, row and
                                                        ' column so it can point at the cell.
                                                        e.Cancel = True
                                                        Exit Sub
                                                        '
                                                    End If
                                                    '
                                                End If
                                                '
                                            End If
                                            '
                                        Next Contador3
                                        '
                                    Next Contador2
                                    '
                                End With
                                '
                            Next Contador1
                            '
                        End With
                        '
                    End If
                    '
                End If
                '
                If Me.MudouCmax Then
                    '
                    With Me.sprCmax
                        '
                        For Contador1 = 0 To .Sheets.Count - 1
                            '
                            With .Sheets(Contador1)
                                '
                                For Contador2 = 0 To .RowCount - 1
                                    '
                                    For Contador3 = 0 To .ColumnCount - 1
                                        '
                                        If Not .Cells(Contador2, Contador3).Locked Then
                                            '
                                            If Not FuncoesComuns.IsNumeric(.Cells(Contador2, Contador3).Text) Or Not AcqCellNum01.IsValid(.Cells(Contador2, Contador3).Value) Then
                                                '
                                                AcqMostraMensagem(Me.TxtIdioma(10), tabLnk, 0, sprCmax, Contador1, Contador2, Contador3)
                                                ' When the grid was edited, every unlocked cell on
                                                ' every sheet must be numeric and pass
                                                ' AcqCellNum01.IsValid. The first failing cell, in
                                                ' sheet, row and column order, stops the close with
                                                ' message 10.
                                                e.Cancel = True
                                                Exit Sub
                                                '
                                            Else
                                                '
                                                If CSng(.Cells(Contador2, Contador3).Value) < CSng(txtCmin.Text) Then
                                                    '
                                                    AcqMostraMensagem(Me.TxtIdioma(11), tabLnk, 0, sprCmax, Contador1, Contador2, Contador3)
                                                    ' txtCmin is numeric at this point: it is either
                                                    ' unchanged since Load or was validated in the block
                                                    ' above. A capacity equal to the minimum is allowed.
                                                    e.Cancel = True
                                                    Exit Sub
                                                    '
                                                End If
                                                '
                                            End If
                                            '
                                        End If
                                        '
                                    Next Contador3
                                    '
                                Next Contador2
                                '
                            End With
                            '
                        Next Contador1
                        '
                    End With
                    '
                End If
                '
                If AcqTkG.AcqIntervalo > 0 And Me.MudouAmort Then
                    '
                    If Not (FuncoesComuns.IsNumeric(txtComprCalc.Text.Trim) And FuncoesComuns.IsNumeric(txtK.Text.Trim) And FuncoesComuns.IsNumeric(txtX.Text.Trim)) Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(6), tabLnk, 1, txtComprCalc, -1, 0, 0)
                        ' Routing data is checked only when AcqIntervalo is above 0 (monthly mode
                        ' disables routing) and the routing group was touched. This happens
                        ' whether or not the check box is ticked. Failures are reported on tab 1.
                        e.Cancel = True
                        Exit Sub
                        '
                    ElseIf CSng(txtComprCalc.Text) <= 0 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(12), tabLnk, 1, txtComprCalc, -1, 0, 0)
                        ' The computed length must be strictly positive; 0 fails with message 12.
                        e.Cancel = True
                        Exit Sub
                        '
                    ElseIf CSng(txtK.Text) <= 0 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(7), tabLnk, 1, txtK, -1, 0, 0)
                        ' K must be strictly positive, in the unit shown on lblK.
                        e.Cancel = True
                        Exit Sub
                        '
                    ElseIf CSng(txtX.Text) < 0 Or CSng(txtX.Text) > 0.5 Then
                        '
                        AcqMostraMensagem(Me.TxtIdioma(8), tabLnk, 1, txtX, -1, 0, 0)
                        ' X outside 0 to 0.5, for example 0.6, fails with message 8.
                        e.Cancel = True
                        Exit Sub
                        '
                    End If
                    '
                End If
                '
                If Me.MudouCmax Then
                    '
                    SQLBco = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
                    SQLBco.Open()
                    '
                    IntCmd = New OleDbCommand()
                    IntCmd.Connection = SQLBco
                    '
                    Trans = SQLBco.BeginTransaction(IsolationLevel.ReadCommitted)
                    IntCmd.Transaction = Trans
                    '
                    If AcqTkG.AcqTipoSimul = 0 Then
                        '
                        IntCmd.CommandText = "DELETE * FROM AcqLnkCmaxSC" & " WHERE NumLnk = @A"
                        IntCmd.Parameters.Clear()
                        ' OleDb binds parameters by position, not by name. The AddWithValue calls
                        ' must therefore follow the order of the placeholders in the command text.
                        IntCmd.Parameters.AddWithValue("@A", AcqLnkClicado)
                        '
                        IntCmd.ExecuteNonQuery()
                        '
                        With Me.sprCmax
                            '
                            For Contador1 = 0 To .Sheets.Count - 1
                                '
                                Contador3 = 0
                                '
                                IntCmd.CommandText = "INSERT INTO AcqLnkCmaxSC" & " (NumLnk, EstHidr, Data, Valor)" & " VALUES (@A, @B, @C, @D)"
                                '
                                With .Sheets(Contador1)
                                    '
                                    For Contador2 = 0 To .RowCount - 1
                                        '
                                        For Contador4 = 0 To .ColumnCount - 1
                                            '
                                            If Not .Cells(Contador2, Contador4).Locked Then
                                                '
                                                IntCmd.Parameters.Clear()
                                                ' Parameters are cleared for each cell because the
                                                ' same command object is reused for every insert.
                                                IntCmd.Parameters.AddWithValue("@A", AcqLnkClicado)
                                                ' EstHidr is the 1-based sheet number, so sheet
                                                ' index 0 is stored as 1.
                                                IntCmd.Parameters.AddWithValue("@B", Contador1 + 1)
                                                '
                                                Select Case AcqTkG.AcqIntervalo
                                                    '
                                                    Case 0  'Mensal
                                                        '
                                                        DataHora = DateAdd(DateInterval.Month, Contador3, AcqTkG.AcqDataHoraIni)
                                                        '
                                                    Case 1  'Diário
                                                        '
                                                        DataHora = DateAdd(DateInterval.Day, Contador3, AcqTkG.AcqDataHoraIni)
                                                        '
                                                    Case 2  'Horário
                                                        '
                                                        DataHora = DateAdd(DateInterval.Hour, Contador3, AcqTkG.AcqDataHoraIni)
                                                        '
                                                End Select
                                                '
                                                IntCmd.Parameters.AddWithValue("@C", DataHora)
                                                ' The value is taken from the cell's displayed text,
                                                ' not from its Value.
                                                IntCmd.Parameters.AddWithValue("@D", .Cells(Contador2, Contador4).Text)
                                                '
                                                Call IntCmd.ExecuteNonQuery()
                                                '
                                                Contador3 = Contador3 + 1
                                                '
                                            End If
                                            '
                                        Next Contador4
                                        '
                                    Next Contador2
                                    '
                                End With
                                '
                            Next Contador1
                            '
                        End With
                        '
                    Else
                        '
                        IntCmd.CommandText = "DELETE * FROM AcqLnkCmaxPT" & " WHERE NumLnk = @A"
                        IntCmd.Parameters.Clear()
                        IntCmd.Parameters.AddWithValue("@A", AcqLnkClicado)
                        '
                        IntCmd.ExecuteNonQuery()
                        '
                        With Me.sprCmax
                            '
                            For Contador1 = 0 To .Sheets.Count - 1
                                '
                                IntCmd.CommandText = "INSERT INTO AcqLnkCmaxPT" & " (NumLnk, EstHidr, NumValor, Valor)" & " VALUES (@A, @B, @C, @D)"
                                '
                                With .Sheets(Contador1)
                                    '
                                    For Contador2 = 0 To .RowCount - 1
                                        '
                                        For Contador4 = 0 To .ColumnCount - 1
                                            '
                                            If Not .Cells(Contador2, Contador4).Locked Then
                                                '
                                                Contador3 = Contador2 * 12 + (Contador4 + 1)
                                                '
                                                If AcqTkG.AcqIntervalo = 0 Then
                                                    '
                                                    If Contador3 > AcqTkG.AcqHorizonte * 12 Then
                                                        '
                                                        Contador3 = Contador3 - AcqTkG.AcqHorizonte * 12
                                                        '
                                                    End If
                                                    '
                                                End If
                                                '
                                                IntCmd.Parameters.Clear()
                                                IntCmd.Parameters.AddWithValue("@A", AcqLnkClicado)
                                                IntCmd.Parameters.AddWithValue("@B", Contador1 + 1)
                                                ' NumValor is row times 12 plus the 1-based column,
                                                ' so each row is treated as twelve slots. In monthly
                                                ' mode, a number beyond AcqHorizonte times 12 is
                                                ' reduced once by that amount. For example, with a
                                                ' horizon of 2, row 2 and column 3 give 2*12+4 = 28,
                                                ' which is above 24 and becomes 4.
                                                IntCmd.Parameters.AddWithValue("@C", Contador3)
                                                IntCmd.Parameters.AddWithValue("@D", .Cells(Contador2, Contador4).Text)
                                                Call IntCmd.ExecuteNonQuery()
                                                '
                                            End If
                                            '
                                        Next Contador4
                                        '
                                    Next Contador2
                                    '
                                End With
                                '
                            Next Contador1
                            '
                        End With
                        '
                    End If
                    '
                    Trans.Commit()
                    IntCmd.Dispose()
                    ' After this block, whichever groups changed, a successful validation always
                    ' ends with AcqApagaResultadosBco and AcqMudouRede set to True.
                    SQLBco.Close()
                    '
                End If
                '
                Call AcqApagaResultadosBco()
                '
                AcqMudouRede = True
                '
            End If
            '
        Catch excThr As System.Exception
            '
            If SQLBco IsNot Nothing Then SQLBco.Close()
            '
            System.Windows.Forms.MessageBox.Show( _
                Me.TxtIdioma(0) & " frmDadLnk_FormClosing." & Environment.NewLine & excThr.Message, "PelsaVex-AcquaNet", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            ' Keeps the dialog open after the error. Since ClicouBotOk was cleared, the next close
            ' without OK skips saving.
            e.Cancel = True
            '
        End Try
        '
    End Sub

    ''' <summary>
    ''' Builds the localized captions first, then loads the link record, then creates and fills the
    ''' capacity sheets. Carregou is set last, so none of these assignments raise dirty flags.
    ''' </summary>
    Private Sub frmDadLnk_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '
        Call AcqMontaIdioma()
        '
        Dim SqlBco As OleDbConnection = Nothing
        ' Declared outside the Try so the catch block can close the reader and connection if a
        ' read fails.
        Dim SqlRead As OleDbDataReader = Nothing
        '
        Try
            '
            Dim Contador1 As Integer
            Dim SqlStr As OleDbCommand
            '
            SqlBco = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
            SqlBco.Open()
            '
            SqlStr = New OleDbCommand("SELECT Nome, NoIni, NoFim, ComprGeo, Cmin, Cost, Coef, ComprCalc," &
                                    " Amort, K, X FROM Tk_Lnk_FEA WHERE UID = @A", SqlBco)
            ' The record is selected by UID = AcqLnkClicado. If no row matches, the controls keep
            ' their designer values and the sheets are still built.
            SqlStr.Parameters.AddWithValue("@A", AcqLnkClicado)
            '
            SqlRead = SqlStr.ExecuteReader
            '
            If SqlRead.Read Then
                '
                'Carrega os dados pai.
                '
                Me.txtNome.Text = SqlRead.GetString(SqlRead.GetOrdinal("Nome"))
                Me.Text = Me.Text & " " & Me.txtNome.Text
                ' Node numbers are stored in the record and shown as names through
                ' AcqNumPontoToNome.
                Me.lblNoIni.Text = AcqNumPontoToNome(CInt(SqlRead.GetValue(SqlRead.GetOrdinal("NoIni"))))
                Me.lblNoFim.Text = AcqNumPontoToNome(CInt(SqlRead.GetValue(SqlRead.GetOrdinal("NoFim"))))
                ' ComprGeo is read as a Double while the other numeric columns are read as Single.
                ' A column type that does not match its getter throws and ends in the catch block.
                Me.lblComprGeo.Text = SqlRead.GetDouble(SqlRead.GetOrdinal("ComprGeo")).ToString("0.000")
                '
                'Carrega os dados de características.
                '
                Me.txtCmin.Text = SqlRead.GetFloat(SqlRead.GetOrdinal("Cmin")).ToString("0.000")
                Me.txtCost.Text = SqlRead.GetFloat(SqlRead.GetOrdinal("Cost")).ToString("0")
                Me.txtCoef.Text = SqlRead.GetFloat(SqlRead.GetOrdinal("Coef")).ToString("0.00")
                '
                'Carrega os dados de amortecimento.
                '
                If AcqTkG.AcqIntervalo = 0 Then
                    '
                    chkAmort.Checked = False
                    chkAmort.Enabled = False
                    grpAmort.Enabled = False
                    '
                ElseIf CInt(SqlRead.GetValue(SqlRead.GetOrdinal("Amort"))) = 0 Then
                    '
                    chkAmort.Checked = False
                    grpAmort.Enabled = False
                    '
                Else
                    '
                    chkAmort.Checked = True
                    '
                End If
                '
                Me.txtComprCalc.Text = SqlRead.GetFloat(SqlRead.GetOrdinal("ComprCalc")).ToString("0.000")
                Me.txtK.Text = SqlRead.GetFloat(SqlRead.GetOrdinal("K")).ToString("0.00")
                Me.txtX.Text = SqlRead.GetFloat(SqlRead.GetOrdinal("X")).ToString("0.00")
                '
            End If
            '
            SqlRead.Close()
            ' Cleared so the catch block does not close a reader that is already closed.
            SqlRead = Nothing
            SqlStr.Dispose()
            ' When AcqNumEH is above 1, sheet 0 is reused and one sheet is added for each further
            ' count. Each sheet is named with TxtIdioma(9) and its 1-based number; for example, 3
            ' gives sheets numbered 1, 2 and 3. Each sheet is then filled by one of four builders,
            ' chosen by AcqCte_LnkCmax and by the same AcqTipoSimul that picks the table on save.
            SqlBco.Close()
            '
            If AcqTkG.AcqNumEH > 1 Then
                '
                For Contador1 = 1 To AcqTkG.AcqNumEH
                    '
                    If Contador1 > 1 Then
                        '
                        Me.sprCmax.Sheets.Add(New SheetView)
                        '
                    End If
                    '
                    Me.sprCmax.Sheets(Contador1 - 1).SheetName = TxtIdioma(9) & " " & CStr(Contador1)
                    '
                Next Contador1
                '
            End If
            '
            If AcqTkG.AcqCte_LnkCmax Then
                '
                If AcqTkG.AcqTipoSimul = 0 Then
                    '
                    For Contador1 = 0 To Me.sprCmax.Sheets.Count - 1
                        '
                        Call AcqMontaPlanDurCte(Me.sprCmax.Sheets(Contador1), 5, Contador1)
                        '
                    Next Contador1
                    '
                Else
                    '
                    For Contador1 = 0 To Me.sprCmax.Sheets.Count - 1
                        '
                        Call AcqMontaPlanHorizCte(Me.sprCmax.Sheets(Contador1), 2, Contador1)
                        '
                    Next Contador1
                    '
                End If
                '
            Else
                '
                If AcqTkG.AcqTipoSimul = 0 Then
                    '
                    For Contador1 = 0 To Me.sprCmax.Sheets.Count - 1
                        '
                        Call AcqMontaPlanDur(Me.sprCmax.Sheets(Contador1), 5, Contador1)
                        '
                    Next Contador1
                    '
                Else
                    '
                    For Contador1 = 0 To Me.sprCmax.Sheets.Count - 1
                        '
                        Call AcqMontaPlanHoriz(Me.sprCmax.Sheets(Contador1), 2, Contador1)
                        '
                    Next Contador1
                    '
                End If
                '
            End If
            '
            Me.Carregou = True
            '
        Catch excThr As Exception
            '
            If SqlRead IsNot Nothing AndAlso Not SqlRead.IsClosed Then SqlRead.Close()
            If SqlBco IsNot Nothing Then SqlBco.Close()
            '
            System.Windows.Forms.MessageBox.Show( _
                Me.TxtIdioma(0) & " frmDadLnk_Load." & Environment.NewLine & excThr.Message, "PelsaVex-AcquaNet", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            ' Closing here runs FormClosing, which does nothing because ClicouBotOk is False.
            ' Carregou also stays False.
            Me.Close()
            '
        End Try
        '
    End Sub

    ''' <summary>
    ''' Cell edits count only after loading, because the sheet builders run before Carregou is set.
    ''' </summary>
    Private Sub Spr_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprCmax.Change
        '
        If Me.Carregou Then
            '
            Me.Mudou = True
            Me.MudouCmax = True
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' AcqCopiaPlan receives the active sheet and the key event. A True result is treated as an
    ''' edit of the grid, like a cell change.
    ''' </summary>
    Private Sub Spr_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles sprCmax.KeyDown
        '
        If AcqCopiaPlan(Me.sprCmax.ActiveSheet, e) Then
            '
            Me.Mudou = True
            Me.MudouCmax = True
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Moves focus to the first input of the chosen tab: the name on the first tab, the computed
    ''' length on the second.
    ''' </summary>
    Private Sub tabLnk_Click(sender As Object, e As EventArgs) Handles tabLnk.Click
        '
        If Me.Carregou Then
            '
            Select Case Me.tabLnk.SelectedTab.Name
                '
                Case TabPage1.Name
                    '
                    txtNome.Focus()
                    '
                Case TabPage2.Name
                    '
                    txtComprCalc.Focus()
                    '
            End Select
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Selects the whole content on entry, so typing replaces the value instead of appending to it.
    ''' </summary>
    Private Sub Txt_GotFocus(sender As Object, e As EventArgs) Handles txtNome.GotFocus, txtCmin.GotFocus, txtCost.GotFocus, txtCoef.GotFocus, txtComprCalc.GotFocus, txtK.GotFocus, txtX.GotFocus
        '
        CType(sender, TextBox).SelectAll()
        '
    End Sub

    ''' <summary>
    ''' The name, the cost and the other numeric boxes each pass a different mode to AcqObjKeyPress.
    ''' When it returns True, the key is discarded.
    ''' </summary>
    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNome.KeyPress, txtCmin.KeyPress, txtCost.KeyPress, txtCoef.KeyPress, txtComprCalc.KeyPress, txtK.KeyPress, txtX.KeyPress
        '
        Select Case CType(sender, TextBox).Name
            '
            Case Me.txtNome.Name
                '
                e.Handled = AcqObjKeyPress(e.KeyChar, 2)
                '
            Case Me.txtCmin.Name, Me.txtCoef.Name, Me.txtComprCalc.Name, Me.txtK.Name, Me.txtX.Name
                '
                e.Handled = AcqObjKeyPress(e.KeyChar, 1)
                '
            Case Me.txtCost.Name
                '
                e.Handled = AcqObjKeyPress(e.KeyChar, 0)
                '
        End Select
        '
    End Sub

    ''' <summary>
    ''' Maps each box to its group flag, which decides which blocks FormClosing validates. The name
    ''' box maps to MudouNome, the characteristics boxes to MudouCarac and the routing boxes to
    ''' MudouAmort.
    ''' </summary>
    Private Sub Txt_TextChanged(sender As Object, e As EventArgs) Handles txtNome.TextChanged, txtCmin.TextChanged, txtCost.TextChanged, txtCoef.TextChanged, txtComprCalc.TextChanged, txtK.TextChanged, txtX.TextChanged
        '
        If Me.Carregou Then
            '
            Me.Mudou = True
            '
            Select Case CType(sender, TextBox).Name
                '
                Case Me.txtNome.Name
                    '
                    Me.MudouNome = True
                    '
                Case Me.txtCmin.Name, Me.txtCost.Name, Me.txtCoef.Name
                    '
                    Me.MudouCarac = True
                    '
                Case Me.txtComprCalc.Name, Me.txtK.Name, Me.txtX.Name
                    '
                    Me.MudouAmort = True
                    '
            End Select
            '
        End If
        '
    End Sub

End Class
