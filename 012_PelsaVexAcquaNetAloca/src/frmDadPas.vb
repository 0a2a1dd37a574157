' Edits the name, discharge series and natural flow series of the clicked passage node. Load reads
' the name from the working database and builds both spreadsheets to match the simulation type and
' the constant-value flags. Text and sheet events set dirty flags once loading has finished. On
' closing after Ok, all edited input is checked first. Then each changed series is replaced for
' AcqPtoClicado inside its own transaction, stored results are cleared, and AcqMudouRede is
' raised. Shared state read throughout is AcqPtoClicado, AcqTkG and AcqDirInst.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PelsaVex.Uteis
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports OleDb

Public Class frmDadPas

    ''' <summary>
    ''' Set True only at the end of a successful load, so sheet building and the name fill in Load
    ''' do not count as user edits.
    ''' </summary>
    Private Carregou As Boolean
    ''' <summary>
    ''' Raised by the Ok button and checked in FormClosing, so any other way of closing discards
    ''' edits.
    ''' </summary>
    Private ClicouBotOk As Boolean
    ''' <summary>
    ''' Mudou is the overall dirty flag. The three specific flags decide which checks and database
    ''' writes run when the form closes.
    ''' </summary>
    Private Mudou As Boolean
    Private MudouLanc As Boolean
    Private MudouNome As Boolean
    Private MudouVazNat As Boolean
    ''' <summary>
    ''' Localised message texts: index 0 is the error-routine prefix, 1 the empty name, 2 an invalid
    ''' discharge cell, 3 an invalid natural flow cell.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets captions and messages for the language in AcqQualIdioma. It must run before anything
    ''' reads TxtIdioma, which is why Load calls it first, even before its own error handler could
    ''' need index 0.
    ''' </summary>
    Private Sub AcqMontaIdioma()

        ' inicializações
        ReDim TxtIdioma(3)

        Select Case AcqQualIdioma
            Case AcqIdioma.AcqIdiPort

                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                grpLanc.Text = "Lançamento (m" & ChrW(179) & "/s)"
                grpNome.Text = "Identificação"
                grpVazNat.Text = "Vazão natural (m" & ChrW(179) & "/s)"

                lblNome.Text = "Nome:"

                TabPage1.Text = "Nome / Lançamento"
                TabPage2.Text = "Vazão natural"

                ' TxtIdioma
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "É necessário fornecer um nome para o nó de passagem."
                TxtIdioma(2) = "O lançamento não é válido."
                TxtIdioma(3) = "A vazão natural não é válida."

                Text = "Dados do nó de passagem"

            Case AcqIdioma.AcqIdiIngl

                botCanc.Text = "Cancel"
                botOk.Text = "Ok"

                grpNome.Text = "Identification"
                grpVazNat.Text = "Natural flow (m" & ChrW(179) & "/s)"

                lblNome.Text = "Name:"

                ' TxtIdioma
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "A name must be given for the node."
                TxtIdioma(2) = "The discharge is not valid."
                TxtIdioma(3) = "The natural flow is not valid."

                Text = "Node properties"

            Case AcqIdioma.AcqIdiEspa

                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                grpLanc.Text = "Lançamento (m" & ChrW(179) & "/s)"
                grpNome.Text = "Identificación"
                grpVazNat.Text = "Caudal natural (m" & ChrW(179) & "/s)"

                lblNome.Text = "Nombre:"

                ' TxtIdioma
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Es necesario proporcionar un nombre para el nudo."
                TxtIdioma(2) = "La descarga no es válida."
                TxtIdioma(3) = "El caudal natural no es válido."

                Text = "Datos del nudo"

        End Select

    End Sub

    ''' <summary>
    ''' Only records the click. The form closes through the button's dialog behaviour, and saving
    ''' happens in FormClosing.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click

        ClicouBotOk = True

    End Sub

    Private Sub frmDadPas_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Dim Cnx As OleDbConnection = Nothing

        Try
            ' Both flags are needed: Ok with no edits, or edits closed any other way, write
            ' nothing.
            If ClicouBotOk And Mudou Then

                ' Reset before validation, so if a check below cancels the close, the user must
                ' press Ok again to retry saving.
                ClicouBotOk = False

                ' alguma coisa há para gravar

                ' Nome
                If MudouNome Then

                    ' The trimmed text is written back into the box. A name of only spaces
                    ' therefore counts as empty.
                    txtNome.Text = txtNome.Text.Trim

                    If txtNome.Text.Length = 0 Then
                        ' AcqMostraMensagem receives tab 0 and the text box, presumably to bring
                        ' the user to the bad field. Cancelling keeps the form open with the edits
                        ' intact.
                        AcqMostraMensagem(TxtIdioma(1), tabPas, 0, txtNome, -1, 0, 0)
                        e.Cancel = True
                        Exit Sub
                    End If

                    If txtNome.Text.Length > 100 Then
                        ' Longer names are silently cut to their first 100 characters instead of
                        ' being rejected.
                        txtNome.Text = txtNome.Text.Substring(0, 100)
                    End If

                End If

                '--------------------------------------------------------------------------------------------------------

                ' Spreads

                Dim L, C As Integer
                Dim Num01 As NumberCellType

                ' Lanc
                If MudouLanc Then

                    ' Every unlocked cell must pass both FuncoesComuns.IsNumeric on its text and
                    ' the AcqCellNum01 cell type's IsValid on its value. Locked cells are skipped.
                    ' Or evaluates both sides, so both checks always run.
                    Num01 = AcqCellNum01

                    With sprLanc.Sheets(0)

                        For L = 0 To .RowCount - 1
                            For C = 0 To .ColumnCount - 1
                                If Not .Cells(L, C).Locked Then
                                    If Not FuncoesComuns.IsNumeric(.Cells(L, C).Text) Or Not Num01.IsValid(.Cells(L, C).Value) Then
                                        ' The first failing cell stops the close. Its row and
                                        ' column are passed so the message can point to it on tab
                                        ' 0.
                                        AcqMostraMensagem(TxtIdioma(2), tabPas, 0, sprLanc, 0, L, C)
                                        e.Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next
                        Next

                    End With

                End If

                ' VazNat
                If MudouVazNat Then

                    ' Both sheets are validated before any database write. A bad natural flow cell
                    ' therefore also blocks saving a valid discharge series.
                    Num01 = AcqCellNum01

                    With sprVazNat.Sheets(0)

                        For L = 0 To .RowCount - 1
                            For C = 0 To .ColumnCount - 1
                                If Not .Cells(L, C).Locked Then
                                    If Not FuncoesComuns.IsNumeric(.Cells(L, C).Text) Or Not Num01.IsValid(.Cells(L, C).Value) Then
                                        ' Natural flow lives on tab 1, hence the different tab
                                        ' index from the discharge check.
                                        AcqMostraMensagem(TxtIdioma(3), tabPas, 1, sprVazNat, 0, L, C)
                                        e.Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next
                        Next

                    End With

                End If

                '--------------------------------------------------------------------------------------------------------

                Dim Cmd As OleDbCommand
                Dim Trans As OleDbTransaction
                Dim Data As DateTime

                ' atualiza o banco de dados

                ' lançamentos
                If MudouLanc Then

                    ' Each changed series gets its own connection and transaction, so discharge
                    ' can be committed even if the natural flow save later fails.
                    Cnx = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
                    Cnx.Open()

                    Cmd = New OleDbCommand
                    Cmd.Connection = Cnx
                    Trans = Cnx.BeginTransaction(IsolationLevel.ReadCommitted)
                    Cmd.Transaction = Trans


                    ' AcqTipoSimul 0 stores discharge by date in AcqPasLancSC. Any other value
                    ' stores it by period number in AcqPasLancPT.
                    If AcqTkG.AcqTipoSimul = 0 Then

                        ' simulações de duração estendida

                        Cmd.CommandText = "DELETE * " & _
                                          "FROM AcqPasLancSC " & _
                                          "WHERE NumPto = @A"
                        Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)
                        ' Deleting all of the point's rows and reinserting every unlocked cell
                        ' replaces the whole series at commit, rather than updating rows one by
                        ' one.
                        Cmd.ExecuteNonQuery()

                        Dim J As Integer

                        ' J counts unlocked cells in row-major order. The k-th unlocked cell,
                        ' counting from 0, is dated k intervals after AcqDataHoraIni.
                        J = 0

                        Cmd.CommandText = "INSERT INTO AcqPasLancSC " & _
                                          "(NumPto, Data, Valor) " & _
                                          "VALUES " & _
                                          "(@A, @B, @C)"

                        With sprLanc.Sheets(0)

                            For L = 0 To .RowCount - 1
                                For C = 0 To .ColumnCount - 1
                                    If Not .Cells(L, C).Locked Then

                                        ' Clearing is required because the DELETE left @A in the
                                        ' collection. Parameters are then re-added in the same
                                        ' order as the placeholders in the INSERT.
                                        Cmd.Parameters.Clear()

                                        Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)

                                        Select Case AcqTkG.AcqIntervalo

                                            Case AcqIntervalo.AcqInterv_Mensal

                                                ' Example: with a monthly interval, the third
                                                ' unlocked cell has J = 2 and is stored at the start
                                                ' date plus two months.
                                                Data = DateAdd(DateInterval.Month, J, AcqTkG.AcqDataHoraIni)

                                            Case AcqIntervalo.AcqInterv_Diario

                                                Data = DateAdd(DateInterval.Day, J, AcqTkG.AcqDataHoraIni)

                                            Case AcqIntervalo.AcqInterv_Horario

                                                Data = DateAdd(DateInterval.Hour, J, AcqTkG.AcqDataHoraIni)

                                        End Select

                                        Cmd.Parameters.AddWithValue("@B", Data)
                                        ' The cell's displayed text is stored, not its Value, so
                                        ' the database receives the value as formatted in the
                                        ' sheet.
                                        Cmd.Parameters.AddWithValue("@C", .Cells(L, C).Text)

                                        Cmd.ExecuteNonQuery()

                                        J = J + 1

                                    End If
                                Next
                            Next

                        End With

                    Else

                        ' simulações de período extendido

                        Cmd.CommandText = "DELETE * " & _
                                          "FROM AcqPasLancPT " & _
                                          "WHERE NumPto = @A"
                        Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)
                        Cmd.ExecuteNonQuery()

                        Dim J As Integer

                        Cmd.CommandText = "INSERT INTO AcqPasLancPT " & _
                                          "(NumPto, NumValor, Valor) " & _
                                          "VALUES " & _
                                          "(@A, @B, @C)"

                        With sprLanc.Sheets(0)

                            For L = 0 To .RowCount - 1
                                For C = 0 To .ColumnCount - 1
                                    If Not .Cells(L, C).Locked Then

                                        ' The period number assumes twelve cells per row: row L,
                                        ' column C gives L*12 + C + 1. For example, row 1, column
                                        ' 0 gives 13, and row 0, column 11 gives 12.
                                        J = L * 12 + (C + 1)

                                        If AcqTkG.AcqIntervalo = AcqIntervalo.AcqInterv_Mensal Then
                                            ' Monthly numbers wrap past the horizon. With
                                            ' AcqHorizonte = 1, row 1, column 0 gives 13, which
                                            ' exceeds 12 and becomes 1. Other intervals keep the
                                            ' raw number.
                                            If J > AcqTkG.AcqHorizonte * 12 Then J = J - AcqTkG.AcqHorizonte * 12
                                        End If

                                        Cmd.Parameters.Clear()

                                        Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)
                                        Cmd.Parameters.AddWithValue("@B", J)
                                        Cmd.Parameters.AddWithValue("@C", .Cells(L, C).Text)

                                        Cmd.ExecuteNonQuery()

                                    End If
                                Next
                            Next

                        End With

                    End If

                    ' Committing only after every row is inserted makes the delete and the inserts
                    ' apply together. An exception jumps to the Catch before commit.
                    Trans.Commit()
                    Cmd.Dispose()
                    Cnx.Close()

                End If

                ' vazão natural
                If MudouVazNat Then

                    ' The same delete-and-reinsert pattern as the dated discharge branch, on
                    ' AcqVazNat. It is always keyed by date, whatever AcqTipoSimul is.
                    Cnx = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
                    Cnx.Open()

                    Cmd = New OleDbCommand
                    Cmd.Connection = Cnx
                    Trans = Cnx.BeginTransaction(IsolationLevel.ReadCommitted)
                    Cmd.Transaction = Trans

                    Cmd.CommandText = "DELETE * " & _
                                      "FROM AcqVazNat " & _
                                      "WHERE NumPto = @A"
                    Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)
                    Cmd.ExecuteNonQuery()

                    Dim J As Integer

                    ' As with discharge, each unlocked cell's position among unlocked cells, not
                    ' its row and column, sets the offset from AcqDataHoraIni.
                    J = 0

                    Cmd.CommandText = "INSERT INTO AcqVazNat " & _
                                      "(NumPto, Data, Valor) " & _
                                      "VALUES " & _
                                      "(@A, @B, @C)"

                    With sprVazNat.Sheets(0)

                        For L = 0 To .RowCount - 1
                            For C = 0 To .ColumnCount - 1
                                If Not .Cells(L, C).Locked Then

                                    Cmd.Parameters.Clear()

                                    Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)

                                    Select Case AcqTkG.AcqIntervalo

                                        Case AcqIntervalo.AcqInterv_Mensal

                                            Data = DateAdd(DateInterval.Month, J, AcqTkG.AcqDataHoraIni)

                                        Case AcqIntervalo.AcqInterv_Diario

                                            Data = DateAdd(DateInterval.Day, J, AcqTkG.AcqDataHoraIni)

                                        Case AcqIntervalo.AcqInterv_Horario

                                            Data = DateAdd(DateInterval.Hour, J, AcqTkG.AcqDataHoraIni)

                                    End Select

                                    Cmd.Parameters.AddWithValue("@B", Data)
                                    Cmd.Parameters.AddWithValue("@C", .Cells(L, C).Text)

                                    Cmd.ExecuteNonQuery()

                                    J = J + 1

                                End If
                            Next
                        Next

                    End With

                    Trans.Commit()
                    Cmd.Dispose()
                    Cnx.Close()

                End If

                ' Reached only after validation and all requested writes succeed. The changed name
                ' is checked and trimmed above but no statement here writes it.
                AcqApagaResultadosBco()
                AcqMudouRede = True

            End If


        Catch ex As Exception
            ' Any database or conversion error keeps the form open and closes the last connection
            ' opened.
            MessageBox.Show(TxtIdioma(0) & " frmDadPas_FormClosing." & _
                            Environment.NewLine & ex.Message, _
                            "PelsaVex-AcquaNet", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            e.Cancel = True
            If Cnx IsNot Nothing Then Cnx.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Localises first, then reads the node's name. It builds the discharge sheet in one of four
    ''' layouts and the natural flow sheet in one of two, then marks the form loaded.
    ''' </summary>
    Private Sub frmDadPas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AcqMontaIdioma()

        Dim Cnx As OleDbConnection = Nothing
        Dim Dr As OleDbDataReader = Nothing

        Try

            Dim Cmd As OleDbCommand

            ' carrega os dados do ponto

            Cnx = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            Cnx.Open()

            Cmd = New OleDbCommand("SELECT Nome " & _
                                   "FROM Tk_Pas_FEA " & _
                                   "WHERE NumPonto = @A", Cnx)
            Cmd.Parameters.AddWithValue("@A", AcqPtoClicado)
            Dr = Cmd.ExecuteReader()

            ' If the point has no row in Tk_Pas_FEA, the name box stays empty and the caption is
            ' left unchanged.
            If Dr.Read Then

                txtNome.Text = Dr.GetString(Dr.GetOrdinal("Nome"))
                ' The node name is appended to the localised caption, for example "Node
                ' properties" followed by the name.
                Text += " " & txtNome.Text

            End If
            Dr.Close()
            Dr = Nothing
            Cmd.Dispose()

            ' The connection is closed before the sheets are built, since the AcqMonta routines
            ' receive only the sheet and two numbers.
            Cnx.Close()

            ' dados A FEA adequados
            If AcqTkG.AcqCte_PasLanc Then
                If AcqTkG.AcqTipoSimul = 0 Then
                    AcqMontaPlanDurCte(sprLanc.Sheets(0), 6, 0)
                Else
                    AcqMontaPlanHorizCte(sprLanc.Sheets(0), 3, 0)
                End If
            Else
                If AcqTkG.AcqTipoSimul = 0 Then
                    AcqMontaPlanDur(sprLanc.Sheets(0), 6, 0)
                Else
                    AcqMontaPlanHoriz(sprLanc.Sheets(0), 3, 0)
                End If
            End If

            ' Natural flow always uses a duration layout, which matches its date-keyed save in
            ' FormClosing.
            If AcqTkG.AcqCte_PasQnat Then
                AcqMontaPlanDurCte(sprVazNat.Sheets(0), 0, 0)
            Else
                AcqMontaPlanDur(sprVazNat.Sheets(0), 0, 0)
            End If

            ' fim do carregamento do formulário
            Carregou = True


        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDadPas_Load." & _
                             Environment.NewLine & ex.Message, _
                             "PelsaVex-AcquaNet", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
            If Dr IsNot Nothing Then Dr.Close()
            If Cnx IsNot Nothing Then Cnx.Close()
            ' A failed load closes the form. Carregou stays False and no flag is raised, so
            ' closing saves nothing.
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Both sheets share this handler. The sender's name tells which specific dirty flag to raise.
    ''' </summary>
    Private Sub Spr_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprLanc.Change, sprVazNat.Change

        ' Mudou alguma coisa no spread
        If Carregou Then '(formulário já foi carregado)

            Mudou = True

            ' processa qual Spr
            Select Case CType(sender, FpSpread).Name

                Case sprLanc.Name
                    MudouLanc = True

                Case sprVazNat.Name
                    MudouVazNat = True

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Unlike Spr_Change, this is not gated by Carregou. A True result from AcqCopiaPlan for the
    ''' active sheet and key is taken as a change to that sheet.
    ''' </summary>
    Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprLanc.KeyDown, sprVazNat.KeyDown

        ' Mudou alguma coisa no spread
        If AcqCopiaPlan(CType(sender, FpSpread).ActiveSheet, e) Then

            Mudou = True

            ' processa qual Spr
            Select Case CType(sender, FpSpread).Name

                Case sprLanc.Name
                    MudouLanc = True

                Case sprVazNat.Name
                    MudouVazNat = True

            End Select

        End If

    End Sub

    ''' <summary>
    ''' After loading, switching tabs moves focus to the main editable control of the newly selected
    ''' tab.
    ''' </summary>
    Private Sub tabPas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPas.Click

        If Carregou Then

            Select Case tabPas.SelectedTab.Name

                Case TabPage1.Name
                    txtNome.Focus()

                Case TabPage2.Name
                    sprVazNat.Focus()

            End Select

        End If

    End Sub

    Private Sub Txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.GotFocus
        ' Selecting the whole text on focus lets typing replace the name at once.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNome.KeyPress
        ' When AcqObjKeyPress returns True, the keystroke is marked handled and the character does
        ' not reach the box.
        e.Handled = AcqObjKeyPress(e.KeyChar, 2)
    End Sub

    Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged

        ' Ignored during Load, so the name read from the database does not mark the form dirty.
        If Carregou Then
            Mudou = True
            MudouNome = True
        End If

    End Sub

End Class
