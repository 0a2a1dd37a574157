''' <summary>
''' Edits the water-quality data of one network point, identified by AcqPtoClicado, on three grids:
''' eleven-sheet discharge concentrations in sprLanc, treatment percentages in sprTrat and
''' natural-flow concentrations in sprCondOrig. Load builds the grids and fills treatment and
''' natural-flow values from the point table chosen by the constructor argument. Grid edits set
''' Mudou, but only once Carregou is true. When the form closes after the OK click with changes,
''' FormClosing checks every editable cell and then rewrites the point's concentration rows in one
''' transaction. Any failure cancels the close, so the user's edits stay on screen.
''' </summary>
Public Class frmDadDem

  ''' <summary>
  ''' Set only at the very end of a successful Load, so the Change events raised while Load fills
  ''' the grids do not count as user edits.
  ''' </summary>
  Private Carregou As Boolean

  ''' <summary>
  ''' Set by the OK click and reset when the save starts. Closing without it skips both validation
  ''' and writing.
  ''' </summary>
  Private ClicouBotOk As Boolean
  ''' <summary>
  ''' Set by Spr_Change after loading or by a True result in Spr_KeyDown. Without it, OK closes the
  ''' form without touching the database.
  ''' </summary>
  Private Mudou As Boolean
  ''' <summary>
  ''' Selects the point table in Load: 0 Tk_Dem_FEA, 1 Tk_Rsl_FEA, 2 Tk_Pas_FEA. Any other value
  ''' leaves Tabela unset, so the SELECT fails and Load takes its error path.
  ''' </summary>
  Private QuemChama As Integer

  ''' <summary>
  ''' Indexes: 0 is the error prefix used by both Catch blocks, 1 is the concentration message, 2
  ''' the treatment message and 3 the original-condition message.
  ''' </summary>
  Private TxtIdioma() As String

  ''' <summary>
  ''' Picks captions and messages from the language in AcqQualIdioma. If no case matches, the
  ''' captions keep their designer text and the TxtIdioma entries stay Nothing.
  ''' </summary>
  Private Sub AcqMontaIdioma()

    ' Upper bound 3 gives the four message slots used elsewhere.
    ReDim TxtIdioma(3)

    Select Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqQualIdioma

      Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIdioma.Port

        Me.botCanc.Text = "Cancelar"
        Me.botOk.Text = "Ok"

        Me.grpCondOrig.Text = "Condição original - vazões naturais"
        Me.grpLanc.Text = "Lançamento - concentração"
        Me.grpTrat.Text = "Tratamento (%)"

        TxtIdioma(0) = "Erro na rotina"
        TxtIdioma(1) = "O valor da concentração do lançamento não é válido."
        TxtIdioma(2) = "O valor do tratamento não é válido."
        TxtIdioma(3) = "O valor da condição original da vazão natural não é válido."

        Me.Text = "Dados do lançamento"

      Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIdioma.Ing

        Me.botCanc.Text = "Cancel"
        Me.botOk.Text = "Ok"

        Me.grpCondOrig.Text = "Original condition - natural flows"
        Me.grpLanc.Text = "Discharge - concentration"
        Me.grpTrat.Text = "Treatment (%)"

        TxtIdioma(0) = "Error in the routine"
        TxtIdioma(1) = "The discharge concentration value is not valid."
        TxtIdioma(2) = "The treatment value is not valid."
        TxtIdioma(3) = "The original condition value of the natural flow is not valid."

        Me.Text = "Discharge data"

      Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIdioma.Esp

        Me.botCanc.Text = "Cancelar"
        Me.botOk.Text = "Ok"

        Me.grpCondOrig.Text = "Condición original - caudales naturales"
        Me.grpLanc.Text = "Lanzamiento - concentración"
        Me.grpTrat.Text = "Tratamiento (%)"

        TxtIdioma(0) = "Error en la rutina"
        TxtIdioma(1) = "El valor de la concentración del lanzamiento no es válido."
        TxtIdioma(2) = "El valor del tratamiento no es válido."
        TxtIdioma(3) = "El valor de la condición original del caudal natural no es válido."

        Me.Text = "Datos del lanzamiento"

    End Select


  End Sub

  ''' <summary>
  ''' Only records the click. Validation and saving run in FormClosing when the form closes after
  ''' this flag is set.
  ''' </summary>
  Private Sub botOk_Click(sender As System.Object, e As System.EventArgs) Handles botOk.Click

    ClicouBotOk = True

  End Sub

  Private Sub frmDadDem_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    Dim Comando As OleDb.OleDbCommand = Nothing
    Dim Conn As OleDb.OleDbConnection = Nothing

    Try

      ' Both flags are required, so a close after OK with no edits writes nothing.
      If ClicouBotOk And Mudou Then

        ' Cleared before validating, so a failed check that cancels the close needs a new OK click
        ' before the next save attempt.
        ClicouBotOk = False

        Dim DataAux As Date

        Dim Delta As Integer
        Dim i As Integer
        Dim j As Integer

        Dim NumTipoCel As Integer
        Dim NumValor As Integer

        Dim Transaction As OleDb.OleDbTransaction

        Dim TipoC0 As FarPoint.Win.Spread.CellType.NumberCellType

        'Cálculos de verificação - consistência
        '--------------------------------------
        TipoC0 = PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqCellNum01
        ' Checks all eleven concentration sheets. Locked cells are skipped. The first unlocked
        ' cell whose text is not numeric or fails the AcqCellNum01 range shows its message at that
        ' sheet, row and column, cancels the close and leaves before anything is written.
        For i = 1 To 11
          With Me.sprLanc.Sheets(i - 1)

            For Delta = 0 To .RowCount - 1
              For j = 0 To .ColumnCount - 1
                If Not .Cells(Delta, j).Locked Then
                  If Not PelsaVex.Uteis.FuncoesComuns.IsNumeric(.Cells(Delta, j).Text) Or Not TipoC0.IsValid(.Cells(Delta, j).Value) Then
                    PelsaVex.AcquaNetComum.modRotinasAcquaNetComum.AcqMostraMensagem(Me.TxtIdioma(1), Nothing, 0, Me.sprLanc, i - 1, Delta, j)
                    e.Cancel = True
                    Exit Sub
                  End If
                End If
              Next
            Next

          End With
        Next

        'Tratamento
        Dim TratNum As FarPoint.Win.Spread.CellType.NumberCellType
        ' Treatment cells use the AcqCellNum07 range instead of the concentration range, and only
        ' column 0 is checked.
        TratNum = PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqCellNum07
        With Me.sprTrat.Sheets(0)

          For Delta = 0 To .RowCount - 1
            If Not PelsaVex.Uteis.FuncoesComuns.IsNumeric(.Cells(Delta, 0).Text) Or Not TratNum.IsValid(.Cells(Delta, 0).Value) Then
              PelsaVex.AcquaNetComum.modRotinasAcquaNetComum.AcqMostraMensagem(TxtIdioma(2), Nothing, 0, Me.sprTrat, 0, Delta, 0)
              e.Cancel = True
              Exit Sub
            End If
          Next

        End With

        'Condição original
        Dim CondOrigNum As FarPoint.Win.Spread.CellType.NumberCellType
        ' Natural-flow concentrations share the AcqCellNum01 range with the discharge
        ' concentrations.
        CondOrigNum = PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqCellNum01
        With Me.sprCondOrig.Sheets(0)

          For Delta = 0 To .RowCount - 1
            If Not PelsaVex.Uteis.FuncoesComuns.IsNumeric(.Cells(Delta, 0).Text) Or Not CondOrigNum.IsValid(.Cells(Delta, 0).Value) Then
              PelsaVex.AcquaNetComum.modRotinasAcquaNetComum.AcqMostraMensagem(TxtIdioma(3), Nothing, 0, Me.sprCondOrig, 0, Delta, 0)
              e.Cancel = True
              Exit Sub
            End If
          Next

        End With

        'Gravando no banco
        Conn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        Conn.Open()

        Comando = New OleDb.OleDbCommand
        Comando.Connection = Conn

        ' The delete and all inserts share this transaction, so the point's rows are replaced
        ' completely or not at all.
        Transaction = Conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Comando.Transaction = Transaction

        ' The branch follows the same simulation type that chose the grid layout in Load. Rows for
        ' AcqTipoSim.Me go to AcqQualConcSC keyed by date. Other types go to AcqQualConcPT keyed
        ' by a sequence number.
        If PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqTipoSimul = PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTipoSim.Me Then
          ' Deleting every row of the point first lets the inserts rebuild its full series, so no
          ' stale periods remain.
          Comando.CommandText = "DELETE * FROM AcqQualConcSC WHERE NumPto = @NumPto"
          Comando.Parameters.Clear()
          Comando.Parameters.AddWithValue("@NumPto", PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqPtoClicado)
          Comando.ExecuteNonQuery()
          Comando.CommandText = "INSERT INTO AcqQualConcSC (NumPto, Data, Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp) VALUES (@A, @B, @C, @D, @E, @F, @G, @H, @I, @J, @K, @L, @M)"

          ' Counts the unlocked cells in row-major order. That count is the period offset from
          ' AcqDataHoraIni.
          NumValor = 0
          With Me.sprLanc.Sheets(1)

            ' The lock pattern of sheet 1 decides which cells are saved, and each insert reads the
            ' same (i, j) from all eleven sheets. All sheets must therefore share one layout.
            For i = 0 To .RowCount - 1
              For j = 0 To .ColumnCount - 1
                If Not .Cells(i, j).Locked Then
                  Comando.Parameters.Clear()
                  Comando.Parameters.AddWithValue("@A", PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqPtoClicado)
                  ' With a monthly interval, the third unlocked cell (NumValor 2) is dated two
                  ' months after AcqDataHoraIni. If the interval matches no case, DataAux keeps
                  ' its previous value.
                  Select Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqIntervalo
                    Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIntervBal.Mes
                      DataAux = DateAdd(Microsoft.VisualBasic.DateInterval.Month, NumValor, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqDataHoraIni)
                    Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIntervBal.Dia
                      DataAux = DateAdd(Microsoft.VisualBasic.DateInterval.Day, NumValor, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqDataHoraIni)
                    Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIntervBal.hora
                      DataAux = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, NumValor, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqDataHoraIni)
                  End Select
                  ' OleDb binds parameters by position, not by name, so the order of these calls
                  ' must match @A to @M in the INSERT text.
                  Comando.Parameters.AddWithValue("@B", DataAux)
                  ' Sheets 0 to 10 map in order to the eleven Qual_Conc columns. Values are passed
                  ' as cell text, and the provider converts them to the column types.
                  Comando.Parameters.AddWithValue("@C", Me.sprLanc.Sheets(0).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@D", Me.sprLanc.Sheets(1).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@E", Me.sprLanc.Sheets(2).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@F", Me.sprLanc.Sheets(3).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@G", Me.sprLanc.Sheets(4).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@H", Me.sprLanc.Sheets(5).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@I", Me.sprLanc.Sheets(6).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@J", Me.sprLanc.Sheets(7).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@K", Me.sprLanc.Sheets(8).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@L", Me.sprLanc.Sheets(9).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@M", Me.sprLanc.Sheets(10).Cells(i, j).Text)

                  Comando.ExecuteNonQuery()

                  NumValor += 1

                End If
              Next
            Next

          End With

        Else
          Comando.CommandText = "DELETE * FROM AcqQualConcPT WHERE NumPto = @NumPto"
          Comando.Parameters.Clear()
          Comando.Parameters.AddWithValue("@NumPto", PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqPtoClicado)
          Comando.ExecuteNonQuery()
          ' The rows here are keyed by a cell number instead of a date, and that number is
          ' computed for every unlocked cell below.
          Comando.CommandText = "INSERT INTO AcqQualConcPT (NumPto, NumValor, Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp) VALUES (@A, @B, @C, @D, @E, @F, @G, @H, @I, @J, @K, @L, @M)"

          With Me.sprLanc.Sheets(1)

            For i = 0 To .RowCount - 1
              For j = 0 To .ColumnCount - 1
                If Not .Cells(i, j).Locked Then
                  ' Assumes twelve columns per row. For example, row 2 and column 4 give 2*12+5 =
                  ' 29.
                  NumTipoCel = i * 12 + (j + 1)
                  ' With a monthly interval, numbers past the horizon wrap once. With AcqHorizonte
                  ' 2 the limit is 24, so 29 becomes 5. Only one subtraction is made.
                  If PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqIntervalo = PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqIntervBal.Mes Then
                    If NumTipoCel > PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqHorizonte * 12 Then
                      NumTipoCel -= PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqHorizonte * 12
                    End If
                  End If
                  Comando.Parameters.Clear()
                  Comando.Parameters.AddWithValue("@A", PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqPtoClicado)
                  Comando.Parameters.AddWithValue("@B", NumTipoCel)
                  Comando.Parameters.AddWithValue("@C", Me.sprLanc.Sheets(0).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@D", Me.sprLanc.Sheets(1).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@E", Me.sprLanc.Sheets(2).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@F", Me.sprLanc.Sheets(3).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@G", Me.sprLanc.Sheets(4).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@H", Me.sprLanc.Sheets(5).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@I", Me.sprLanc.Sheets(6).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@J", Me.sprLanc.Sheets(7).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@K", Me.sprLanc.Sheets(8).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@L", Me.sprLanc.Sheets(9).Cells(i, j).Text)
                  Comando.Parameters.AddWithValue("@M", Me.sprLanc.Sheets(10).Cells(i, j).Text)

                  Comando.ExecuteNonQuery()

                End If
              Next
            Next

          End With

        End If

        ' Committed only after every insert succeeds. An exception before this point goes to the
        ' Catch, where the connection is closed.
        Transaction.Commit()

        Comando.Dispose()
        Conn.Close()

        ' This call and the AcqMudouRede flag run only after a successful commit. A failed save
        ' reaches neither of them.
        PelsaVex.AcquaNetComum.modRotinasAcquaNetComum.AcqApagaResultadosBco()

        PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMudouRede = True

      End If

    Catch ex As Exception

      ' Shows the routine name with the exception text, then cancels the close below so the
      ' entered data is not lost.
      MessageBox.Show(Me.TxtIdioma(0) & " frmDadDem_FormClosing." & Environment.NewLine & ex.Message, _
                            "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

      ' Closing the connection rolls back any pending transaction.
      If Comando IsNot Nothing Then Comando.Dispose()
      If Conn IsNot Nothing Then Conn.Close()

      e.Cancel = True

    End Try


  End Sub

  ''' <summary>
  ''' Builds the grid layouts, then reads the treatment and natural-flow values of the clicked
  ''' point. Only a full pass sets Carregou. Any exception closes the form.
  ''' </summary>
  Private Sub frmDadDem_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    Dim Comando As OleDb.OleDbCommand = Nothing
    Dim Conn As OleDb.OleDbConnection = Nothing
    Dim DbReader As OleDb.OleDbDataReader = Nothing

    Dim Tabela As String = Nothing

    ' Runs before the Try so that TxtIdioma(0) is ready for the Catch message.
    AcqMontaIdioma()

    Try

      Conn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
      Conn.Open()

      ' The concentration layout depends on the simulation type. FormClosing relies on the lock
      ' pattern built here to decide which cells to save.
      If PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTkG.AcqTipoSimul = PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqTipoSim.Me Then
        PelsaVex.AcquaNetQual.modRotinasAcquaNetQual.AcqMontaPlanConcVarDur(Me.sprLanc)
      Else
        PelsaVex.AcquaNetQual.modRotinasAcquaNetQual.AcqMontaPlanConcVarHoriz(Me.sprLanc)
      End If
      ' The treatment grid must be built before rows 0 to 3 are filled below.
      PelsaVex.AcquaNetQual.modRotinasAcquaNetQual.AcqMontaPlanTrat(Me.sprTrat.Sheets(0))

      Select Case QuemChama
        Case 0
          Tabela = "Tk_Dem_FEA"
        Case 1
          Tabela = "Tk_Rsl_FEA"
        Case 2
          Tabela = "Tk_Pas_FEA"
      End Select

      Comando = New OleDb.OleDbCommand("SELECT * FROM " & Tabela & " WHERE NumPonto = @NumPonto", Conn)
      Comando.Parameters.AddWithValue("@NumPonto", PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqPtoClicado)
      DbReader = Comando.ExecuteReader()
      ' Only the first matching row is read. If there is none, the title and cells keep their
      ' defaults. GetString throws on a null Nome, which sends Load to its Catch.
      If DbReader.Read Then
        Me.Text = Me.Text & " " & DbReader.GetString(DbReader.GetOrdinal("Nome"))
        Me.sprTrat.Sheets(0).Cells(0, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_TratColi"))
        Me.sprTrat.Sheets(0).Cells(1, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_TratFosf"))
        Me.sprTrat.Sheets(0).Cells(2, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_TratDBO"))
        Me.sprTrat.Sheets(0).Cells(3, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_TratNitro"))
      End If
      DbReader.Close()
      DbReader = Nothing
      Comando.Dispose()

      PelsaVex.AcquaNetQual.modRotinasAcquaNetQual.AcqMontaPlanConc(Me.sprCondOrig.Sheets(0))

      ' Repeats the same table choice, so both queries read the same point table.
      Select Case QuemChama
        Case 0
          Tabela = "Tk_Dem_FEA"
        Case 1
          Tabela = "Tk_Rsl_FEA"
        Case 2
          Tabela = "Tk_Pas_FEA"
      End Select

      ' The eleven natural-flow columns fill rows 0 to 10 in the same parameter order as the
      ' concentration sheets.
      Comando = New OleDb.OleDbCommand("SELECT Nome, Qual_QnatConcColi, Qual_QnatConcFosf, Qual_QnatConcDBO, Qual_QnatConcOD, Qual_QnatConcTDS, Qual_QnatConcAlgas, Qual_QnatConcNitro, Qual_QnatConcAmonia, Qual_QnatConcNitri, Qual_QnatConcNitra, Qual_QnatConcTemp FROM " & Tabela & " WHERE NumPonto = @NumPonto", Conn)
      Comando.Parameters.AddWithValue("@NumPonto", PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqPtoClicado)
      DbReader = Comando.ExecuteReader()
      If DbReader.Read Then
        Me.sprCondOrig.Sheets(0).Cells(0, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcColi"))
        Me.sprCondOrig.Sheets(0).Cells(1, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcFosf"))
        Me.sprCondOrig.Sheets(0).Cells(2, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcDBO"))
        Me.sprCondOrig.Sheets(0).Cells(3, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcOD"))
        Me.sprCondOrig.Sheets(0).Cells(4, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcTDS"))
        Me.sprCondOrig.Sheets(0).Cells(5, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcAlgas"))
        Me.sprCondOrig.Sheets(0).Cells(6, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcNitro"))
        Me.sprCondOrig.Sheets(0).Cells(7, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcAmonia"))
        Me.sprCondOrig.Sheets(0).Cells(8, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcNitri"))
        Me.sprCondOrig.Sheets(0).Cells(9, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcNitra"))
        Me.sprCondOrig.Sheets(0).Cells(10, 0).Value = DbReader.GetValue(DbReader.GetOrdinal("Qual_QnatConcTemp"))
      End If
      DbReader.Close()
      DbReader = Nothing
      Comando.Dispose()

      Conn.Close()

      ' Set last, after all programmatic cell writes, so that only later edits mark the form as
      ' changed.
      Carregou = True

    Catch ex As Exception

      MessageBox.Show(Me.TxtIdioma(0) & " frmDadDem_Load." & Environment.NewLine & ex.Message, _
                            "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

      If DbReader IsNot Nothing Then DbReader.Close()
      If Comando IsNot Nothing Then Comando.Dispose()
      If Conn IsNot Nothing Then Conn.Close()

      ' Closing from inside Load leaves Carregou false. Mudou can still be set by Spr_KeyDown, but
      ' ClicouBotOk stays false, so FormClosing skips the save.
      Me.Close()

    End Try

  End Sub

  ''' <summary>
  ''' QuemChamaTmp must be 0, 1 or 2 for Load to find its table.
  ''' </summary>
  Public Sub New(QuemChamaTmp As Integer)

    MyBase.New()

    'Esta chamada é exigida pelo Windows Form Designer.
    Me.InitializeComponent()

    'Colocar o código de inicialização adicional aqui.
    QuemChama = QuemChamaTmp

  End Sub

  ''' <summary>
  ''' Shared by all three grids. Change events before Carregou is set come from Load filling the
  ''' cells and are ignored.
  ''' </summary>
  Private Sub Spr_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprTrat.Change, sprLanc.Change, sprCondOrig.Change

    If Carregou Then
      Mudou = True
    End If

  End Sub

  ''' <summary>
  ''' AcqCopiaPlan receives the active sheet of the grid that raised the event. A True result marks
  ''' the form as changed, and unlike Spr_Change this is not gated by Carregou.
  ''' </summary>
  Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprTrat.KeyDown, sprLanc.KeyDown, sprCondOrig.KeyDown

    If PelsaVex.AcquaNetComum.modRotinasAcquaNetComum.AcqCopiaPlan(CType(sender, FarPoint.Win.Spread.FpSpread).ActiveSheet, e) Then
      Mudou = True
    End If

  End Sub

End Class
