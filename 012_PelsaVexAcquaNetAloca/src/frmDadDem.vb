' Edits one demand point's data in a tabbed dialog: its name, demand values per sheet, priorities,
' return nodes with their fractions, and natural flow. On load it reads the name of the clicked
' point and builds each spreadsheet's layout. Change and key events then raise a dirty flag per
' group, but only after loading has finished. When the form closes after Ok, every changed group
' is validated first; only if all pass is each changed group rewritten in the working database, by
' deleting the point's rows and inserting the grid contents inside its own transaction. Messages
' come from a language table that must be filled before any error can be reported.
Option Strict On
Option Explicit On 

Imports FarPoint.Win.Spread
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.Uteis

Public Class frmDadDem

#Region " Windows Form Designer generated code "

  ''' <summary>
  ''' The argument selects the source table for the name when the form loads: 3 and 4 are the only
  ''' values that create a query, so any other value fails there and the form closes.
  ''' </summary>
  Public Sub New(ByVal TipoTmp As Integer)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Tipo = TipoTmp
  End Sub

#End Region

  ''' <summary>
  ''' Sets captions for the active language and fills TxtIdioma, whose ten entries are indexed by
  ''' number in the validation and error messages. It must run before anything reads TxtIdioma,
  ''' which is why Load calls it first. If the language matches none of the three cases, every entry
  ''' stays Nothing.
  ''' </summary>
  Private Sub AcqMontaIdioma()
    ' ReDim with an upper bound of 9 gives indexes 0 through 9, one for each message assigned
    ' below.
    ReDim TxtIdioma(9)

    Select Case modVariaveisAcquaNetComum.AcqQualIdioma
      Case modVariaveisAcquaNetComum.AcqIdioma.AcqIdiomaPadrao
        botCanc.Text = "Cancelar"
        botOk.Text = "Ok"

        grpDem.Text = "Demanda (m³/s)"
        grpNome.Text = "Identificação"
        grpPrior.Text = "Prioridade da demanda"
        grpLanc.Text = "Lançamento"
        grpVazNat.Text = "Vazão natural (m³/s)"

        lblNome.Text = "Nome:"

        TabPage1.Text = "Demanda"
        TabPage2.Text = "Prioridade / Lançamento"
        TabPage3.Text = "Vazão natural"

        TxtIdioma(0) = "Erro na rotina"
        TxtIdioma(1) = "É necessário fornecer um nome para a demanda."
        ' Used only as the prefix of the extra sheet names built in Load, followed by a space and
        ' the sheet number.
        TxtIdioma(2) = "EH"
        TxtIdioma(3) = "A demanda não é válida."
        TxtIdioma(4) = "A prioridade não é válida."
        TxtIdioma(5) = "A fração de lançamento não é válida."
        TxtIdioma(6) = "Uma demanda não pode ter mais de um lançamento para o mesmo nó."
        TxtIdioma(7) = "A soma das frações de lançamento deve ser menor ou igual a 1."
        TxtIdioma(8) = "A vazão natural não é válida."
        TxtIdioma(9) = "O nó de lançamento não pode ser o próprio nó."

        Me.Text = "Dados da demanda"
      Case modVariaveisAcquaNetComum.AcqIdioma.AcqIdiomaIng
        botCanc.Text = "Cancel"
        botOk.Text = "Ok"

        grpDem.Text = "Demand (m³/s)"
        grpNome.Text = "Identification"
        grpPrior.Text = "Demand's priority"

        grpVazNat.Text = "Natural flow (m³/s)"

        lblNome.Text = "Name:"

        TabPage1.Text = "Demand"

        TabPage3.Text = "Natural flow"

        TxtIdioma(0) = "Error in the routine"
        TxtIdioma(1) = "A name must be provided for the demand."
        TxtIdioma(2) = "HS"
        TxtIdioma(3) = "The demand is not valid."
        TxtIdioma(4) = "The priority is not valid."
        TxtIdioma(5) = "The return fraction is not valid."
        TxtIdioma(6) = "A demand cannot have more than one return for the same node."
        TxtIdioma(7) = "The sum of the return fractions must be less than or equal to 1."
        TxtIdioma(8) = "The natural flow is not valid."
        TxtIdioma(9) = "The return node cannot be the node itself."

        Me.Text = "Demand properties"
      Case modVariaveisAcquaNetComum.AcqIdioma.AcqIdiomaEsp
        botCanc.Text = "Cancelar"
        botOk.Text = "Ok"

        grpDem.Text = "Demanda (m³/s)"
        grpNome.Text = "Identificación"
        grpPrior.Text = "Prioridad de la demanda"

        grpVazNat.Text = "Caudal natural (m³/s)"

        lblNome.Text = "Nombre:"

        TabPage1.Text = "Demanda"

        TabPage3.Text = "Caudal natural"

        TxtIdioma(0) = "Error en la rutina"
        TxtIdioma(1) = "Es necesario proporcionar un nombre para la demanda."
        TxtIdioma(2) = "EH"
        TxtIdioma(3) = "La demanda no es válida."
        TxtIdioma(4) = "La prioridad no es válida."
        TxtIdioma(5) = "La fracción de retorno no es válida."
        TxtIdioma(6) = "Una demanda no puede tener más de un retorno para el mismo nodo."
        TxtIdioma(7) = "La suma de las fracciones de retorno debe ser menor o igual a 1."
        TxtIdioma(8) = "El caudal natural no es válido."
        TxtIdioma(9) = "El nodo de retorno no puede ser el propio nodo."

        Me.Text = "Datos de la demanda"
    End Select
  End Sub

  ''' <summary>
  ''' Only records the click, so FormClosing can tell an Ok close from any other close; the button's
  ''' own closing behaviour is set outside this file.
  ''' </summary>
  Private Sub botOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles botOk.Click
    ClicouBotOk = True
  End Sub

  ''' <summary>
  ''' Validation and saving run only for a close that follows Ok and only if something changed;
  ''' closing any other way discards the edits. Every check runs before any write, so a rejected
  ''' value leaves the database untouched.
  ''' </summary>
  Private Sub frmDadDem_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
    Dim OleDbBDAux As OleDb.OleDbConnection = Nothing
    Try
      If ClicouBotOk And Mudou Then
        ' Reset before validating so that, if a check cancels the close, the user must press Ok
        ' again to retry; a later close by other means then skips saving.
        ClicouBotOk = False

        If MudouNome Then
          ' Trimming writes back into the box. A name of only spaces becomes empty and is
          ' rejected; a name over 100 characters is cut to its first 100.
          txtNome.Text = txtNome.Text.Trim
          If txtNome.Text.Length = 0 Then
            ' The arguments pass the tab page index (0, 1 and 2 match the three pages) and the
            ' offending control with sheet, row and column, so the message can point at the bad
            ' cell.
            modRotinasAcquaNetComum.AcqMostraMensagem(TxtIdioma(1), tabDem, 0, txtNome, -1, 0, 0)
            e.Cancel = True
            Exit Sub
          ElseIf txtNome.Text.Length > 100 Then
            txtNome.Text = txtNome.Text.Substring(0, 100)
          End If
        End If

        Dim CellNum As FarPoint.Win.Spread.CellType.NumberCellType

        If MudouDem Then
          CellNum = AcqCellNum01
          For Plan As Integer = 0 To sprDem.Sheets.Count - 1
            With sprDem.Sheets(Plan)
              For Row As Integer = 0 To .RowCount - 1
                For Col As Integer = 0 To .ColumnCount - 1
                  ' Locked cells are layout or fixed cells and are skipped. An editable cell fails
                  ' when its text is not numeric or when the number cell type rejects its value.
                  If Not .Cells(Row, Col).Locked AndAlso (Not FuncoesComuns.IsNumeric(.Cells(Row, Col).Text) Or Not CellNum.IsValid(.Cells(Row, Col).Value)) Then
                    AcqMostraMensagem(TxtIdioma(3), tabDem, 0, sprDem, Plan, Row, Col)
                    e.Cancel = True
                    Exit Sub
                  End If
                Next
              Next
            End With
          Next
        End If

        If MudouPrior Then
          ' Prioridade da demanda
          CellNum = AcqCellNum02
          With Me.sprPrior.Sheets(0)
            For Col As Integer = 0 To .ColumnCount - 1
              ' The priority grid is read as a single row; each column is checked.
              If Not FuncoesComuns.IsNumeric(.Cells(0, Col).Text) Or Not CellNum.IsValid(.Cells(0, Col).Value) Then
                AcqMostraMensagem(TxtIdioma(4), tabDem, 1, sprPrior, 0, 0, Col)
                e.Cancel = True
                Exit Sub
              End If
            Next
          End With
        End If

        ' NumLanc is the index of the last accepted return row, so -1 means there are none. HLanc,
        ' FLanc and RowLanc grow in step and share that index: node number, fraction, and grid row
        ' for messages.
        Dim NumLanc As Integer = -1
        Dim HLanc() As Integer
        Dim SomHLanc As Single
        Dim FLanc() As Single
        Dim RowLanc() As Integer

        If MudouLanc Then
          ' Lançamento
          CellNum = AcqCellNum03
          With Me.sprLanc.Sheets(0)
            For Row As Integer = 0 To .RowCount - 1
              ' Rows with an empty node cell are ignored, so blank rows neither fail nor count.
              If .Cells(Row, 0).Text <> "" Then
                ' A return must not point back to the point being edited; the name is resolved
                ' with second argument 3 and compared with AcqPtoClicado.
                If modRotinasAcquaNetComum.AcqNomeToNumPonto(.Cells(Row, 0).Text, 3) = AcqPtoClicado Then
                  AcqMostraMensagem(TxtIdioma(9), tabDem, 1, sprLanc, 0, Row, 0)
                  e.Cancel = True
                  Exit Sub
                ElseIf Not FuncoesComuns.IsNumeric(.Cells(Row, 1).Text) Or Not CellNum.IsValid(.Cells(Row, 1).Value) Then
                  AcqMostraMensagem(TxtIdioma(5), tabDem, 1, sprLanc, 0, Row, 1)
                  e.Cancel = True
                  Exit Sub
                Else
                  NumLanc += 1
                  ReDim Preserve HLanc(NumLanc)
                  ReDim Preserve FLanc(NumLanc)
                  ReDim Preserve RowLanc(NumLanc)
                  RowLanc(NumLanc) = Row
                  ' Tries second argument values 1 to 4 in order and keeps the first positive
                  ' number the name resolves to. If none is positive, the entry stays 0.
                  For Col As Integer = 1 To 4
                    If modRotinasAcquaNetComum.AcqNomeToNumPonto(.Cells(Row, 0).Text, Col) > 0 Then
                      HLanc(NumLanc) = modRotinasAcquaNetComum.AcqNomeToNumPonto(.Cells(Row, 0).Text, Col)
                      Exit For
                    End If
                  Next
                  FLanc(NumLanc) = CSng(.Cells(Row, 1).Text)
                End If
              End If
            Next
          End With

          ' Pairwise check: for nodes 5, 8, 5 the pair at positions 0 and 2 matches, and the
          ' message points at the grid row of the first of them.
          If NumLanc >= 0 Then
            ' Verifica se o mesmo nó de lançamento se repete para lançamentos distintos
            For Row As Integer = 0 To NumLanc
              For Row1 As Integer = Row + 1 To NumLanc
                If HLanc(Row) = HLanc(Row1) Then
                  AcqMostraMensagem(TxtIdioma(6), tabDem, 1, sprLanc, 0, RowLanc(Row), 0)
                  e.Cancel = True
                  Exit Sub
                End If
              Next
            Next

            ' Verifica se soma das frações de lançamento é maior do que um
            SomHLanc = 0
            Dim RowSom As Integer
            For RowSom = 0 To NumLanc
              SomHLanc += FLanc(RowSom)
            Next

            ' The fractions must add up to at most 1. With 0.4, 0.5 and 0.3 the sum is 1.2, so the
            ' close is cancelled and the message points at the fraction of the last accepted row.
            If SomHLanc > 1 Then
              AcqMostraMensagem(TxtIdioma(7), tabDem, 1, sprLanc, 0, RowLanc(NumLanc), 1)
              e.Cancel = True
              Exit Sub
            End If
          End If
        End If

        If MudouVazNat Then
          CellNum = AcqCellNum01
          With sprVazNat.Sheets(0)
            For Row As Integer = 0 To .RowCount - 1
              For Col As Integer = 0 To .ColumnCount - 1
                If Not .Cells(Row, Col).Locked AndAlso (Not FuncoesComuns.IsNumeric(.Cells(Row, Col).Text) Or Not CellNum.IsValid(.Cells(Row, Col).Value)) Then
                  AcqMostraMensagem(TxtIdioma(8), tabDem, 2, sprVazNat, 0, Row, Col)
                  e.Cancel = True
                  Exit Sub
                End If
              Next
            Next
          End With
        End If

        Dim OleDbComando As OleDb.OleDbCommand
        Dim OleDbTrans As OleDb.OleDbTransaction

        ' Every changed group gets its own connection and transaction. A failure in a later group
        ' leaves the groups already committed in place.
        If MudouDem Then
          OleDbBDAux = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                      AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
          OleDbBDAux.Open()
          OleDbComando = New OleDb.OleDbCommand
          OleDbComando.Connection = OleDbBDAux
          OleDbTrans = OleDbBDAux.BeginTransaction(IsolationLevel.ReadCommitted)
          OleDbComando.Transaction = OleDbTrans

          Dim Col As Integer
          Dim Data As DateTime
          ' AcqTipoSimul picks the storage form: 0 stores each value with a date in AcqDemDemSC;
          ' any other value stores it with a sequence number in AcqDemDemPT.
          If AcqTkG.AcqTipoSimul = 0 Then
            ' All existing rows for the point are deleted first, so the inserts below replace the
            ' stored series completely instead of merging with it.
            OleDbComando.CommandText = "DELETE * FROM AcqDemDemSC WHERE NumPto = " & CStr(AcqPtoClicado)
            OleDbComando.ExecuteNonQuery()

            For Plan As Integer = 0 To sprDem.Sheets.Count - 1
              ' Col counts unlocked cells in reading order and restarts for each sheet. For
              ' example, the third unlocked cell has Col 2, so with AcqIntervalo 0 its date is the
              ' start date plus two months.
              Col = 0
              OleDbComando.CommandText = "INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) " & _
                  "VALUES (@A, @B, @C, @D)"
              With sprDem.Sheets(Plan)
                For Row As Integer = 0 To .RowCount - 1
                  For Col1 As Integer = 0 To .ColumnCount - 1
                    If Not .Cells(Row, Col1).Locked Then
                      OleDbComando.Parameters.Clear()
                      OleDbComando.Parameters.AddWithValue("@A", AcqPtoClicado)
                      ' EstHidr is the 1-based sheet number, so sheet 0 is stored as 1.
                      OleDbComando.Parameters.AddWithValue("@B", Plan + 1)
                      ' AcqIntervalo 0, 1 and 2 step the date by months, days or hours; with any
                      ' other value Data keeps its earlier value.
                      Select Case AcqTkG.AcqIntervalo
                        Case 0
                          Data = DateAdd(DateInterval.Month, Col, AcqTkG.AcqDataHoraIni)
                        Case 1
                          Data = DateAdd(DateInterval.Day, Col, AcqTkG.AcqDataHoraIni)
                        Case 2
                          Data = DateAdd(DateInterval.Hour, Col, AcqTkG.AcqDataHoraIni)
                      End Select
                      OleDbComando.Parameters.AddWithValue("@C", Data)
                      OleDbComando.Parameters.AddWithValue("@D", .Cells(Row, Col1).Text)
                      OleDbComando.ExecuteNonQuery()
                      Col += 1
                    End If
                  Next
                Next
              End With
            Next
          Else
            OleDbComando.CommandText = "DELETE * FROM AcqDemDemPT WHERE NumPto = " & CStr(AcqPtoClicado)
            OleDbComando.ExecuteNonQuery()

            For Plan As Integer = 0 To sprDem.Sheets.Count - 1
              OleDbComando.CommandText = "INSERT INTO AcqDemDemPT (NumPto, EstHidr, NumValor, Valor) " & _
                  "VALUES (@A, @B, @C, @D)"
              With sprDem.Sheets(Plan)
                For Row As Integer = 0 To .RowCount - 1
                  For Col1 As Integer = 0 To .ColumnCount - 1
                    If Not .Cells(Row, Col1).Locked Then
                      ' Each grid row stands for 12 values. For row 2 and column 3 the number is
                      ' 2*12+3+1 = 28. With AcqIntervalo 0 and AcqHorizonte 2 the limit is 24, so
                      ' 28 becomes 4 and numbering restarts from 1 after the horizon.
                      Col = Row * 12 + Col1 + 1
                      If AcqTkG.AcqIntervalo = 0 AndAlso Col > AcqTkG.AcqHorizonte * 12 Then
                        Col -= AcqTkG.AcqHorizonte * 12
                      End If

                      OleDbComando.Parameters.Clear()
                      OleDbComando.Parameters.AddWithValue("@A", AcqPtoClicado)
                      OleDbComando.Parameters.AddWithValue("@B", Plan + 1)
                      OleDbComando.Parameters.AddWithValue("@C", Col)
                      OleDbComando.Parameters.AddWithValue("@D", .Cells(Row, Col1).Text)
                      OleDbComando.ExecuteNonQuery()
                    End If
                  Next
                Next
              End With
            Next
          End If

          ' The commit comes only after every insert of this group has succeeded. An exception
          ' skips it and jumps to the Catch, which closes the connection.
          OleDbTrans.Commit()
          OleDbComando.Dispose()
          OleDbBDAux.Close()
        End If

        If MudouPrior Then
          OleDbBDAux = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                        AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
          OleDbBDAux.Open()
          OleDbComando = New OleDb.OleDbCommand
          OleDbComando.Connection = OleDbBDAux
          OleDbTrans = OleDbBDAux.BeginTransaction(IsolationLevel.ReadCommitted)
          OleDbComando.Transaction = OleDbTrans

          OleDbComando.CommandText = "DELETE * FROM AcqDemPrior WHERE NumPto = " & CStr(AcqPtoClicado)
          OleDbComando.ExecuteNonQuery()

          OleDbComando.CommandText = "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) " & _
                  "VALUES (@A, @B, @C)"
          With sprPrior.Sheets(0)
            For Col As Integer = 0 To .ColumnCount - 1
              OleDbComando.Parameters.Clear()
              OleDbComando.Parameters.AddWithValue("@A", AcqPtoClicado)
              ' Column n of the single priority row is stored under EstHidr n+1, matching the
              ' sheet numbering of the demand grids.
              OleDbComando.Parameters.AddWithValue("@B", Col + 1)
              OleDbComando.Parameters.AddWithValue("@C", .Cells(0, Col).Text)
              OleDbComando.ExecuteNonQuery()
            Next
          End With

          OleDbTrans.Commit()
          OleDbComando.Dispose()
          OleDbBDAux.Close()
        End If

        If MudouLanc Then
          OleDbBDAux = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                        AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
          OleDbBDAux.Open()
          OleDbComando = New OleDb.OleDbCommand
          OleDbComando.Connection = OleDbBDAux
          OleDbTrans = OleDbBDAux.BeginTransaction(IsolationLevel.ReadCommitted)
          OleDbComando.Transaction = OleDbTrans

          OleDbComando.CommandText = "DELETE * FROM AcqDemLanc WHERE NumPto = " & CStr(AcqPtoClicado)
          OleDbComando.ExecuteNonQuery()

          OleDbComando.CommandText = "INSERT INTO AcqDemLanc (NumPto, NumNoLanc, FracLanc) " & _
                  "VALUES (@A, @B, @C)"
          ' Writes the arrays built during validation rather than re-reading the grid. With
          ' NumLanc at -1 the loop does not run, so the delete leaves the point with no returns.
          For Row As Integer = 0 To NumLanc
            OleDbComando.Parameters.Clear()
            OleDbComando.Parameters.AddWithValue("@A", AcqPtoClicado)
            OleDbComando.Parameters.AddWithValue("@B", HLanc(Row))
            OleDbComando.Parameters.AddWithValue("@C", FLanc(Row))
            OleDbComando.ExecuteNonQuery()
          Next

          OleDbTrans.Commit()
          OleDbComando.Dispose()
          OleDbBDAux.Close()
        End If

        If MudouVazNat Then
          OleDbBDAux = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                        AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
          OleDbBDAux.Open()
          OleDbComando = New OleDb.OleDbCommand
          OleDbComando.Connection = OleDbBDAux
          OleDbTrans = OleDbBDAux.BeginTransaction(IsolationLevel.ReadCommitted)
          OleDbComando.Transaction = OleDbTrans

          OleDbComando.CommandText = "DELETE * FROM AcqVazNat WHERE NumPto = " & CStr(AcqPtoClicado)
          OleDbComando.ExecuteNonQuery()

          Dim Col As Integer
          Dim Data As Date
          ' Numbered once for the single sheet; dates follow the same interval rule as the dated
          ' demand values.
          Col = 0

          OleDbComando.CommandText = "INSERT INTO AcqVazNat (NumPto, Data, Valor) " & _
                  "VALUES (@A, @B, @C)"
          With sprVazNat.Sheets(0)
            For Row As Integer = 0 To .RowCount - 1
              For Col1 As Integer = 0 To .ColumnCount - 1
                If Not .Cells(Row, Col1).Locked Then
                  OleDbComando.Parameters.Clear()
                  OleDbComando.Parameters.AddWithValue("@A", AcqPtoClicado)
                  Select Case AcqTkG.AcqIntervalo
                    Case 0
                      Data = DateAdd(DateInterval.Month, Col, AcqTkG.AcqDataHoraIni)
                    Case 1
                      Data = DateAdd(DateInterval.Day, Col, AcqTkG.AcqDataHoraIni)
                    Case 2
                      Data = DateAdd(DateInterval.Hour, Col, AcqTkG.AcqDataHoraIni)
                  End Select
                  OleDbComando.Parameters.AddWithValue("@B", Data)
                  OleDbComando.Parameters.AddWithValue("@C", .Cells(Row, Col1).Text)
                  OleDbComando.ExecuteNonQuery()
                  Col += 1
                End If
              Next
            Next
          End With

          OleDbTrans.Commit()
          OleDbComando.Dispose()
          OleDbBDAux.Close()
        End If

        ' Runs only after every changed group has been written, and not when the Ok press found no
        ' change.
        modRotinasAcquaNetComum.AcqApagaResultadosBco()
        AcqMudouRede = True
      End If
    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) & " frmDadDem_FormClosing." & Environment.NewLine & ex.Message, _
              "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Closing the connection here matters because the normal Close calls inside the save blocks
      ' are skipped once an exception is thrown.
      If OleDbBDAux IsNot Nothing Then OleDbBDAux.Close()
      ' Keeps the form open after any failure so the user can retry or cancel.
      e.Cancel = True
    End Try
  End Sub

  Private Sub frmDadDem_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    AcqMontaIdioma()

    Dim OleDbBDProj As OleDb.OleDbConnection = Nothing
    Dim OleDbComando As OleDb.OleDbCommand
    OleDbComando = Nothing
    Dim OleDbDataReader As OleDb.OleDbDataReader = Nothing
    Dim Plan As Integer

    Try
      OleDbBDProj = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                  AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
      OleDbBDProj.Open()

      ' Tipo 3 reads the name from Tk_Dem_FEA. Tipo 4 reads it from Tk_Rsl_FEA and disables the
      ' name box, so its name cannot be edited here.
      Select Case Tipo
        Case 3
          OleDbComando = New OleDb.OleDbCommand("SELECT Nome FROM Tk_Dem_FEA WHERE NumPonto = " & _
              CStr(AcqPtoClicado), OleDbBDProj)
        Case 4
          OleDbComando = New OleDb.OleDbCommand("SELECT Nome FROM Tk_Rsl_FEA WHERE NumPonto = " & _
              CStr(AcqPtoClicado), OleDbBDProj)
          txtNome.Enabled = False
      End Select

      OleDbDataReader = OleDbComando.ExecuteReader()

      ' If no row is found, the name stays as the designer left it and the title gets no suffix.
      If OleDbDataReader.Read Then
        txtNome.Text = OleDbDataReader.GetString(OleDbDataReader.GetOrdinal("Nome"))
        Me.Text = Me.Text & " " & txtNome.Text
      End If
      OleDbDataReader.Close()
      OleDbDataReader = Nothing
      OleDbComando.Dispose()
      OleDbBDProj.Close()

      ' Sheet 1 is the designer's sheet; sheets 2 and onward are added. With AcqNumEH 3 there are
      ' three sheets named with the prefix and 1, 2 and 3. With 1, the single sheet keeps its
      ' designer name.
      If AcqTkG.AcqNumEH > 1 Then
        For Plan = 1 To AcqTkG.AcqNumEH
          If Plan > 1 Then sprDem.Sheets.Add(New FarPoint.Win.Spread.SheetView)
          sprDem.Sheets(Plan - 1).SheetName = TxtIdioma(2) & " " & CStr(Plan)
        Next
      End If

      ' AcqCte_DemDem and AcqTipoSimul together choose one of four layout builders for each demand
      ' sheet. The layout decides which cells are locked, and FormClosing relies on that when it
      ' skips locked cells.
      If AcqTkG.AcqCte_DemDem Then
        If AcqTkG.AcqTipoSimul = 0 Then
          For Plan = 0 To sprDem.Sheets.Count - 1
            AcqMontaPlanDurCte(sprDem.Sheets(Plan), 3, Plan)
          Next
        Else
          For Plan = 0 To sprDem.Sheets.Count - 1
            AcqMontaPlanHorizCte(sprDem.Sheets(Plan), 1, Plan)
          Next
        End If
      Else
        If AcqTkG.AcqTipoSimul = 0 Then
          For Plan = 0 To sprDem.Sheets.Count - 1
            AcqMontaPlanDur(sprDem.Sheets(Plan), 3, Plan)
          Next
        Else
          For Plan = 0 To sprDem.Sheets.Count - 1
            AcqMontaPlanHoriz(sprDem.Sheets(Plan), 1, Plan)
          Next
        End If
      End If

      AcqMontaPlanPrior(sprPrior.Sheets(0), 1)
      AcqMontaPlanDemLanc(sprLanc.Sheets(0))

      If AcqTkG.AcqCte_DemQnat Then
        AcqMontaPlanDurCte(sprVazNat.Sheets(0), 4, 0)
      Else
        AcqMontaPlanDur(sprVazNat.Sheets(0), 4, 0)
      End If

      ' Set last so that change events raised while the grids and name are filled are not taken as
      ' user edits.
      Carregou = True
   Catch ex As Exception
      ' Cleanup is repeated here because an exception can occur while the reader, command or
      ' connection is still open.
      If OleDbDataReader IsNot Nothing Then OleDbDataReader.Close()
      If OleDbComando IsNot Nothing Then OleDbComando.Dispose()
      If OleDbBDProj IsNot Nothing Then OleDbBDProj.Close()
      MessageBox.Show(TxtIdioma(0) & " frmDadDem_Load." & Environment.NewLine & ex.Message, _
         "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Close()
    End Try
  End Sub

  ''' <summary>
  ''' Shared by all four grids; the sender's Name decides which group flag to raise, so a grid
  ''' renamed without updating these cases would change only the general flag.
  ''' </summary>
  Private Sub Spr_Change(ByVal sender As Object, ByVal e As ChangeEventArgs) Handles sprLanc.Change, sprPrior.Change, sprVazNat.Change, sprDem.Change
    If Carregou Then
      Mudou = True

      Select Case CType(sender, FarPoint.Win.Spread.FpSpread).Name
        Case sprDem.Name
          MudouDem = True
        Case sprPrior.Name
          MudouPrior = True
        Case sprLanc.Name
          MudouLanc = True
        Case sprVazNat.Name
          MudouVazNat = True
      End Select
    End If
  End Sub

  Private Sub Spr_ComboCloseUp(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles sprLanc.ComboCloseUp
    ' After a choice in a node combo, the cursor moves one column to the right, to the fraction of
    ' the same row.
    sprLanc.Sheets(0).SetActiveCell(e.Row, e.Column + 1)
  End Sub

  Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles sprDem.KeyDown, sprLanc.KeyDown, sprVazNat.KeyDown, sprPrior.KeyDown
    ' AcqCopiaPlan receives the active sheet and the key; when it returns True, the sheet counts
    ' as changed, the same as an edit through the Change event.
    If AcqCopiaPlan(CType(sender, FarPoint.Win.Spread.FpSpread).ActiveSheet, e) Then
      Mudou = True

      Select Case CType(sender, FarPoint.Win.Spread.FpSpread).Name
        Case sprDem.Name
          MudouDem = True
        Case sprPrior.Name
          MudouPrior = True
        Case sprLanc.Name
          MudouLanc = True
        Case sprVazNat.Name
          MudouVazNat = True
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Moves focus to the first control of the newly selected page: the name box, the priority grid
  ''' or the natural flow grid.
  ''' </summary>
  Private Sub tabDem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tabDem.Click
    If Carregou Then
      Select Case tabDem.SelectedTab.Name
        Case TabPage1.Name
          txtNome.Focus()
        Case TabPage2.Name
          sprPrior.Focus()
        Case TabPage3.Name
          sprVazNat.Focus()
      End Select
    End If
  End Sub

  Private Sub Txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.GotFocus
    CType(sender, TextBox).SelectAll()
  End Sub

  Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNome.KeyPress
    ' Setting Handled to True discards the keystroke, so whatever AcqObjKeyPress rejects for mode
    ' 2 never reaches the name box.
    e.Handled = AcqObjKeyPress(e.KeyChar, 2)
  End Sub

  ''' <summary>
  ''' Only user typing counts: before Carregou is set, the text loaded from the database raises no
  ''' flag.
  ''' </summary>
  Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged
    If Carregou Then
      Mudou = True
      MudouNome = True
    End If
  End Sub

  ' Declaração de variáveis
  Private Carregou, ClicouBotOk, Mudou, MudouDem, MudouNome, MudouPrior, MudouLanc, MudouVazNat As Boolean
  ''' <summary>
  ''' Set only by the constructor; chooses the table the name is read from and whether the name can
  ''' be edited.
  ''' </summary>
  Private Tipo As Integer
  ''' <summary>
  ''' Filled by AcqMontaIdioma with indexes 0 to 9. Empty (Nothing) until then, so it must be built
  ''' before any message is shown.
  ''' </summary>
  Private TxtIdioma As String()

End Class
