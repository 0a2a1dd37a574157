' Lets the user mark which reservoirs belong to the subsystem and edit an ordered list of border
' values, then saves both to the working Access database when the dialog closes with OK. The
' constructor stores TotRes and NumEH, Load sets the captions for the current language and fills
' both grids from those counts, and edits or pastes in either grid raise dirty flags for that
' grid. FormClosing reads the flags: it validates the border grid first and cancels the close on
' the first bad row, then writes the subsystem flags and the borders in separate transactions.
' After each write it clears stored results and sets the shared network-changed flag.
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports System.ComponentModel
Imports OleDb
Imports PelsaVex.Uteis.FuncoesComuns
Public Class frmSubsist
    ''' <summary>
    ''' Set only after both grids are filled, so Change events raised while loading don't count as
    ''' user edits.
    ''' </summary>
    Private Carregou As Boolean
    Private ClicouBotOk As Boolean
    ''' <summary>
    ''' Mudou means any edit; the next two flags say which grid changed, so closing writes only that
    ''' grid's table.
    ''' </summary>
    Private Mudou As Boolean
    Private MudouFront As Boolean
    Private MudouSubsist As Boolean

    Private NumEH As Integer
    Private TotRes As Integer

    ''' <summary>
    ''' Holds the routine-error prefix (0), the non-numeric message (1), the range message (2) and
    ''' the ordering message (3).
    ''' </summary>
    Private TxtIdioma() As String

    Private Sub AcqMontaIdioma()

        ' Four slots, 0 to 3. If AcqQualIdioma matches none of the cases, the strings stay Nothing
        ' and the captions keep their designer text.
        ReDim TxtIdioma(3)
        Select Case AcqQualIdioma
            Case AcqIdioma.Port
                Me.botCanc.Text = "Cancelar"
                Me.botOk.Text = "Ok"
                Me.grpFront.Text = "Fronteiras"
                Me.grpSubsist.Text = "Subsistema"
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "O valor da fronteira não é válido."
                TxtIdioma(2) = "O valor da fronteira deve ser maior que zero e menor que um."
                TxtIdioma(3) = "Os valores das fronteiras devem ser crescentes."
                Me.Text = "Subsistema de Reservatórios"
            Case AcqIdioma.Engl
                Me.botCanc.Text = "Cancel"
                Me.botOk.Text = "Ok"
                Me.grpFront.Text = "Borders"
                Me.grpSubsist.Text = "Subsystem"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "The border value is not valid."
                TxtIdioma(2) = "The border value must be greater than zero and less than one."
                TxtIdioma(3) = "The border values must be increasing."
                Me.Text = "Reservoirs Subsystem"
            Case AcqIdioma.Span
                Me.botCanc.Text = "Cancelar"
                Me.botOk.Text = "Ok"
                Me.grpFront.Text = "Fronteras"
                Me.grpSubsist.Text = "Subsistema"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "El valor de la frontera no es válido."
                TxtIdioma(2) = "El valor de la frontera debe ser mayor que cero y menor que uno."
                TxtIdioma(3) = "Los valores de las fronteras deben ser crecientes."
                Me.Text = "Subsistema de Almacenamientos"
        End Select
    End Sub
    Private Sub botOk_Click(sender As Object, e As EventArgs) Handles botOk.Click
        ' Only records the click; saving happens in FormClosing, which the close after OK
        ' triggers.
        ClicouBotOk = True
    End Sub
    Private Sub frmSubsist_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim CnBco As OleDbConnection = Nothing
        Try
            'Se clicou OK e mudou algum valor
            ' Under Mono the OK button's DialogResult closes the form before its Click sets ClicouBotOk.
            If (ClicouBotOk = True Or DialogResult = DialogResult.OK) And Mudou = True Then
                ' Reset so that a later close attempt does not reuse an old click.
                ClicouBotOk = False

                Dim i As Integer
                Dim Plan As FarPoint.Win.Spread.SheetView

                Dim CmBco As OleDbCommand
                Dim TrnBco As OleDbTransaction

                Dim Cell02 As FarPoint.Win.Spread.CellType.NumberCellType

                If MudouFront = True Then
                    ' The shared numeric cell type is used here only for its IsValid check.
                    Cell02 = AcqCellNum03

                    'Verifica se as fronteiras são válidas
                    Dim SheetFron As FarPoint.Win.Spread.SheetView
                    SheetFron = sprFront.Sheets(0)
                    For i = 0 To SheetFron.RowCount - 1
                        ' Each check stops at the first failing row, points the message at that
                        ' cell of sprFront and cancels the close so the user can correct it.
                        ' Nothing is written until all three checks pass.
                        If IsNumeric(SheetFron.Cells(i, 0).Text) = False Or Cell02.IsValid(SheetFron.Cells(i, 0).Value) = False Then
                            AcqMostraMensagem(TxtIdioma(1), Nothing, 0, sprFront, 0, i, 0)
                            e.Cancel = True
                            Exit Sub
                        End If
                    Next i

                    'Verifica se as fronteiras são maiores que zero e menores que um
                    For i = 0 To SheetFron.RowCount - 1
                        ' Only a value that converts to exactly 0 or exactly 1 is rejected here.
                        ' For example, 0 and 1 fail and 0.35 passes.
                        If CSng(SheetFron.Cells(i, 0).Text) = 0 Or CSng(SheetFron.Cells(i, 0).Text) = 1 Then
                            AcqMostraMensagem(TxtIdioma(2), Nothing, 0, sprFront, 0, i, 0)
                            e.Cancel = True
                            Exit Sub
                        End If
                    Next i

                    'Verifica se os valores são crescentes
                    For i = 0 To SheetFron.RowCount - 2
                        ' Compares each row with the next, so the loop ends at RowCount - 2. Equal
                        ' neighbours also fail: 0.2, 0.5, 0.5 stops at row 1. With zero or one row
                        ' the loop does not run.
                        If CSng(SheetFron.Cells(i, 0).Text) >= CSng(SheetFron.Cells(i + 1, 0).Text) Then
                            AcqMostraMensagem(TxtIdioma(3), Nothing, 0, sprFront, 0, i, 0)
                            e.Cancel = True
                            Exit Sub
                        End If
                    Next i
                    SheetFron = Nothing
                End If

                'Grava o subsistema
                If MudouSubsist = True Then
                    ' Each write opens its own connection and transaction on the working database
                    ' in the install folder.
                    CnBco = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                    CnBco.Open()
                    CmBco = New OleDbCommand
                    CmBco.Connection = CnBco
                    TrnBco = CnBco.BeginTransaction(IsolationLevel.ReadCommitted)
                    CmBco.Transaction = TrnBco

                    ' OleDb binds parameters by position, so @A must be added before @B for each
                    ' row.
                    CmBco.CommandText = "UPDATE Tk_Res_FEA SET SubSist = @A WHERE Nome = @B"

                    Plan = sprSubsist.Sheets(0)
                    For i = 0 To Plan.RowCount - 1
                        CmBco.Parameters.Clear()
                        ' A checked cell is stored as 1 and an unchecked cell as 0. The row header
                        ' text supplies Nome.
                        If CBool(Plan.Cells(i, 0).Value) Then
                            CmBco.Parameters.AddWithValue("@A", 1)
                        Else
                            CmBco.Parameters.AddWithValue("@A", 0)
                        End If
                        CmBco.Parameters.AddWithValue("@B", Plan.RowHeader.Cells(i, 0).Text)
                        CmBco.ExecuteNonQuery()
                    Next i
                    Plan = Nothing

                    ' Commits only after every row has updated. An exception before this point
                    ' goes to the catch, which closes the connection without committing.
                    TrnBco.Commit()
                    CmBco.Dispose()
                    CnBco.Close()
                    ' Earlier results are cleared after each committed write, so a failed
                    ' boundary write below leaves none of them stale.
                    AcqApagaResultadosBco()
                    AcqMudouRede = True
                End If

                ' Runs after the subsystem transaction has committed. If this write fails, the
                ' subsystem changes stay saved while the close is cancelled.
                If MudouFront = True Then
                    CnBco = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                    CnBco.Open()
                    CmBco = New OleDbCommand
                    CmBco.Connection = CnBco
                    TrnBco = CnBco.BeginTransaction(IsolationLevel.ReadCommitted)
                    CmBco.Transaction = TrnBco

                    ' The table is emptied and refilled, so its rows match the grid row for row.
                    CmBco.CommandText = "DELETE * FROM AcqFrontEH"
                    CmBco.ExecuteNonQuery()

                    CmBco.CommandText = "INSERT INTO AcqFrontEH (NumFront, Valor) VALUES (@A, @B)"

                    Plan = sprFront.Sheets(0)
                    For i = 0 To Plan.RowCount - 1
                        CmBco.Parameters.Clear()
                        ' NumFront is 1-based: grid row 0 is stored as border 1 and row 2 as
                        ' border 3.
                        CmBco.Parameters.AddWithValue("@A", i + 1)
                        ' Stores the cell text that the checks above validated.
                        CmBco.Parameters.AddWithValue("@B", Plan.Cells(i, 0).Text)
                        CmBco.ExecuteNonQuery()
                    Next i
                    Plan = Nothing

                    TrnBco.Commit()
                    CmBco.Dispose()
                    CnBco.Close()
                    AcqApagaResultadosBco()
                    'Mudou DP
                    AcqMudouRede = True
                End If
            End If

        Catch ex As Exception
            ' Any failure, whether in a conversion during validation or in a database write, shows
            ' the message, closes an open connection and keeps the form open.
            MessageBox.Show(TxtIdioma(0) & " frmSubsist_FormClosing." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If CnBco IsNot Nothing Then CnBco.Close()
            e.Cancel = True
        End Try
    End Sub

    Private Sub frmSubsist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Monta o idioma
        AcqMontaIdioma()
        Try
            ' Both grid builders take the sheet and a count; TotRes and NumEH come from the
            ' constructor.
            AcqMontaPlanSubsist(sprSubsist.Sheets(0), TotRes)
            AcqMontaPlanFront(sprFront.Sheets(0), NumEH)

            Carregou = True

        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDadPas_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A load failure closes the dialog.
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Only stores the counts; the grids are built later in Load.
    ''' </summary>
    Public Sub New(ByVal TotResTmp As Integer, ByVal NumEHTmp As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TotRes = TotResTmp
        NumEH = NumEHTmp

    End Sub
    Private Sub Spr_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprFront.Change, sprSubsist.Change
        ' Ignores changes raised while Load fills the grids.
        If Carregou = True Then
            Mudou = True
            Dim NomePlan As String
            ' The sender's Name tells which grid changed, so one handler serves both grids.
            NomePlan = CType(sender, FarPoint.Win.Spread.FpSpread).Name

            If NomePlan = sprSubsist.Name Then
                MudouSubsist = True
            ElseIf NomePlan = sprFront.Name Then
                MudouFront = True
            End If
        End If
    End Sub
    Private Sub Spr_KeyDown(sender As Object, e As KeyEventArgs) Handles sprSubsist.KeyDown, sprFront.KeyDown

        'Se usuário utilizou as teclas ctrl c ctrl v
        If AcqCopiaPlan(CType(sender, FarPoint.Win.Spread.FpSpread).ActiveSheet, e) Then
            Mudou = True
            Dim NomePlan As String
            NomePlan = CType(sender, FarPoint.Win.Spread.FpSpread).Name

            If NomePlan = sprSubsist.Name Then
                MudouSubsist = True
            ElseIf NomePlan = sprFront.Name Then
                MudouFront = True
            End If
        End If
    End Sub
End Class
