' Shows and edits two sets of eleven concentration values for the point stored in AcqPtoClicado.
' Load reads them from one Tk_Res_FEA row into two single-column grids. Spr_Change and Spr_KeyDown
' mark edits once loading has finished. FormClosing validates both grids only when the OK button
' was clicked and something changed. On success it calls AcqApagaResultadosBco and sets
' AcqMudouRede.
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.Uteis

Public Class frmDadRes

  ''' <summary>
  ''' Becomes True only at the end of a successful Load, so Change events raised while Load fills
  ''' the cells do not count as user edits.
  ''' </summary>
  Private Carregou As Boolean
  ''' <summary>
  ''' Set by the OK button. Closing with Cancel, the window box or Me.Close leaves it False, so
  ''' FormClosing skips validation and discards nothing.
  ''' </summary>
  Private ClicouBotOk As Boolean
  ''' <summary>
  ''' True once either grid is edited after loading, or when a keystroke is accepted by
  ''' AcqCopiaPlan.
  ''' </summary>
  Private Mudou As Boolean
  ''' <summary>
  ''' Localized messages: 0 is the error prefix, 1 is the first-grid message, 2 is the second-grid
  ''' message.
  ''' </summary>
  Private TxtIdioma() As String

  Private Sub AcqMontaIdioma()
    ' Three slots, 0 to 2. If AcqQualIdioma matches no case, they stay Nothing and the controls
    ' keep their designer text.
    ReDim TxtIdioma(2)
    Select Case AcqQualIdioma
      Case AcqIdioma.Port
        botCanc.Text = "Cancelar"
        botOk.Text = "Ok"
        grpCond.Text = "Condição inicial"
        grpCondOrig.Text = "Condição original - vazões naturais"
        TxtIdioma(0) = "Erro na rotina"
        TxtIdioma(1) = "O valor da condição inicial não é válido."
        TxtIdioma(2) = "O valor da condição original da vazão natural não é válido."
        Me.Text = "Dados do reservatório"
      Case AcqIdioma.Eng
        botCanc.Text = "Cancel"
        botOk.Text = "Ok"
        grpCond.Text = "Initial condition"
        grpCondOrig.Text = "Original condition - natural flows"
        TxtIdioma(0) = "Error in the routine"
        TxtIdioma(1) = "The initial condition value is not valid."
        TxtIdioma(2) = "The natural flow original condition value is not valid."
        Me.Text = "Reservoir properties"
      Case AcqIdioma.Esp
        botCanc.Text = "Cancelar"
        botOk.Text = "Ok"
        grpCond.Text = "Condición inicial"
        grpCondOrig.Text = "Condición original - caudales naturales"
        TxtIdioma(0) = "Error en la rutina"
        TxtIdioma(1) = "El valor de la condición inicial no es válido."
        TxtIdioma(2) = "El valor de la condición original del caudal natural no es válido."
        Me.Text = "Datos del almacenamiento de agua"
    End Select
  End Sub

  Private Sub botOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botOk.Click
    ClicouBotOk = True
  End Sub

  Private Sub frmDadRes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    'Verifica alguma coisa inválida
    Dim Lin As Integer
    Try
      ' Editing without clicking OK, or clicking OK without editing, closes without validating and
      ' without deleting results.
      If ClicouBotOk And Mudou Then
        ' Cleared first, so a rejected close must be followed by another OK click before
        ' validation runs again.
        ClicouBotOk = False
        With sprCond.Sheets(0)
          For Lin = 0 To .RowCount - 1
            ' A cell fails if either check fails, since both Or operands are always evaluated. The
            ' first bad row is reported and the form stays open, so sprCondOrig is checked only
            ' once all of sprCond passes.
            If Not FuncoesComuns.IsNumeric(.Cells(Lin, 0).Text) Or Not AcqCellNum01.IsValid(.Cells(Lin, 0).Value) Then
              AcqMostraMensagem(TxtIdioma(1), Nothing, 0, sprCond, 0, Lin, 0)
              e.Cancel = True
              Exit Sub
            End If
          Next Lin
        End With
        With sprCondOrig.Sheets(0)
          For Lin = 0 To .RowCount - 1
            If Not FuncoesComuns.IsNumeric(.Cells(Lin, 0).Text) Or Not AcqCellNum01.IsValid(.Cells(Lin, 0).Value) Then
              AcqMostraMensagem(TxtIdioma(2), Nothing, 0, sprCondOrig, 0, Lin, 0)
              e.Cancel = True
              Exit Sub
            End If
          Next Lin
        End With
        ' Reached only when every row of both grids passed.
        AcqApagaResultadosBco()
        AcqMudouRede = True
      End If
    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) & " frmDadRes_FormClosing." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Any unexpected error also keeps the dialog open.
      e.Cancel = True
    End Try
  End Sub

  Private Sub frmDadRes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim BcoAcq As New OleDb.OleDbConnection
    Dim DbCmd As OleDb.OleDbCommand
    Dim DbReader As OleDb.OleDbDataReader

    ' Runs before the Try so that TxtIdioma(0) is filled for the Catch message.
    AcqMontaIdioma()
    Try
      'Monta planilha
      BcoAcq.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<password>"
      BcoAcq.Open()
      ' Both sheets are laid out before any value is written into them.
      Call modRotinasAcquaNetQual.AcqMontaPlanConc(sprCond.Sheets(0))
      Call modRotinasAcquaNetQual.AcqMontaPlanConc(sprCondOrig.Sheets(0))
      DbCmd = New OleDb.OleDbCommand("SELECT Nome, Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, " & _
                                     "Qual_ConcNitro, Qual_ConcAmonia, Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp, " & _
                                     "Qual_QnatConcColi, Qual_QnatConcFosf, Qual_QnatConcDBO, Qual_QnatConcOD, Qual_QnatConcTDS, Qual_QnatConcAlgas, " & _
                                     "Qual_QnatConcNitro, Qual_QnatConcAmonia, Qual_QnatConcNitri, Qual_QnatConcNitra, Qual_QnatConcTemp " & _
                                     "FROM Tk_Res_FEA WHERE NumPonto = ?", BcoAcq)
      ' OleDb binds the ? marker by position, so the parameter name has no effect.
      DbCmd.Parameters.AddWithValue("@NumPonto", AcqPtoClicado)
      DbReader = DbCmd.ExecuteReader
      With DbReader
        ' With no matching row, the grids stay as built and the title gets no name, but Carregou
        ' still becomes True.
        If .Read Then
          Me.Text &= " " & .GetString(.GetOrdinal("Nome"))
          ' Row i of each grid takes the i-th concentration column of its set. Coli is row 0 and
          ' Temp is row 10, and the order is the same in both grids.
          sprCond.Sheets(0).Cells(0, 0).Value = .GetValue(.GetOrdinal("Qual_ConcColi"))
          sprCond.Sheets(0).Cells(1, 0).Value = .GetValue(.GetOrdinal("Qual_ConcFosf"))
          sprCond.Sheets(0).Cells(2, 0).Value = .GetValue(.GetOrdinal("Qual_ConcDBO"))
          sprCond.Sheets(0).Cells(3, 0).Value = .GetValue(.GetOrdinal("Qual_ConcOD"))
          sprCond.Sheets(0).Cells(4, 0).Value = .GetValue(.GetOrdinal("Qual_ConcTDS"))
          sprCond.Sheets(0).Cells(5, 0).Value = .GetValue(.GetOrdinal("Qual_ConcAlgas"))
          sprCond.Sheets(0).Cells(6, 0).Value = .GetValue(.GetOrdinal("Qual_ConcNitro"))
          sprCond.Sheets(0).Cells(7, 0).Value = .GetValue(.GetOrdinal("Qual_ConcAmonia"))
          sprCond.Sheets(0).Cells(8, 0).Value = .GetValue(.GetOrdinal("Qual_ConcNitri"))
          sprCond.Sheets(0).Cells(9, 0).Value = .GetValue(.GetOrdinal("Qual_ConcNitra"))
          sprCond.Sheets(0).Cells(10, 0).Value = .GetValue(.GetOrdinal("Qual_ConcTemp"))
          sprCondOrig.Sheets(0).Cells(0, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcColi"))
          sprCondOrig.Sheets(0).Cells(1, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcFosf"))
          sprCondOrig.Sheets(0).Cells(2, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcDBO"))
          sprCondOrig.Sheets(0).Cells(3, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcOD"))
          sprCondOrig.Sheets(0).Cells(4, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcTDS"))
          sprCondOrig.Sheets(0).Cells(5, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcAlgas"))
          sprCondOrig.Sheets(0).Cells(6, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcNitro"))
          sprCondOrig.Sheets(0).Cells(7, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcAmonia"))
          sprCondOrig.Sheets(0).Cells(8, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcNitri"))
          sprCondOrig.Sheets(0).Cells(9, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcNitra"))
          sprCondOrig.Sheets(0).Cells(10, 0).Value = .GetValue(.GetOrdinal("Qual_QnatConcTemp"))
        End If
        .Close()
      End With
      DbReader = Nothing
      DbCmd.Dispose()

      BcoAcq.Close()
      Carregou = True
    Catch ex As Exception
      ' DbReader is Nothing if the failure happened before ExecuteReader. It may also already have
      ' been closed and cleared.
      If DbReader IsNot Nothing Then DbReader.Close()
      BcoAcq.Close()
      MessageBox.Show(TxtIdioma(0) & " frmDadRes_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Closing from Load goes through FormClosing with ClicouBotOk False, so no validation runs.
      Me.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Shared by both grids; edits before Carregou is set are ignored.
  ''' </summary>
  Private Sub Spr_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprCond.Change, sprCondOrig.Change
    If Carregou Then
      Mudou = True
    End If
  End Sub

  Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprCond.KeyDown, sprCondOrig.KeyDown
    ' A keystroke marks the data as changed only when AcqCopiaPlan returns True for the active
    ' sheet of the grid that raised the event.
    If AcqCopiaPlan(CType(sender, FarPoint.Win.Spread.FpSpread).ActiveSheet, e) Then
      Mudou = True
    End If
  End Sub

End Class
