' Fills a spreadsheet sheet with one checkbox column listing subsystems. The sheet is first sized
' to the given row count, cleared, styled and given a checkbox cell type. Rows are then read from
' a Jet database table in name order, each name going to a row header and its flag to the
' checkbox.
Imports OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports PelsaVex.AcquaNetRelax

Public Module modRotinasAcquaNetComum

    ' Vetor com os textos das mensagens
    Dim TxtIdioma() As String

    ''' <summary>
    ''' TotRes sets the row count; when it is zero or less, the formatting is skipped but the table
    ''' is still read.
    ''' </summary>
    Public Sub AcqMontaPlanSubsist(ByVal QualPlanSheet As SheetView, ByVal TotRes As Integer)

        ' Vetor com os textos das mensagens
        AcqMontaIdioma()

        Dim iSeq As Integer
        Dim i As Integer
        Dim SQLStmt As String
        Dim Con As OleDbConnection
        Dim Cmd As OleDbCommand
        Dim RSFEA As OleDbDataReader

        With QualPlanSheet

            ' Configura numero de colunas e linhas
            .ColumnCount = 1
            .RowCount = TotRes

            ' Estabelece as colunas da planilha de subsistemas
            If .RowCount > 0 Then
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                ' The column caption is entry 20 of TxtIdioma.
                .ColumnHeader.Cells(0, 0).Text = TxtIdioma(20)
                .RowHeader.Columns(0).Width = 140
                For iSeq = 0 To .ColumnCount - 1
                    .Columns(iSeq).Width = 140
                Next

                ' The range runs from cell (0,0) to the last row and column, so with one column it
                ' covers the whole sheet.
                With .Cells(0, 0, .RowCount - 1, .ColumnCount - 1)
                    .HorizontalAlignment = CellHorizontalAlignment.Center
                    .VerticalAlignment = CellVerticalAlignment.Center
                    .BackColor = Color.White
                End With

                ' Cria campo do tipo caixa de selecao
                .Cells(0, 0, .RowCount - 1, 0).CellType = AcqCellChkSubsist
            End If
        End With

        ' Abre tabela de subsistemas
        Con = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & _
            "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        Con.Open()
        Try
            SQLStmt = "SELECT Nome, Subsist FROM Tk_Res_FEA ORDER BY Nome"
            Cmd = New OleDbCommand(SQLStmt, Con)
            RSFEA = Cmd.ExecuteReader

            ' Coloca na lista
            i = 0
            With RSFEA
                Do While .Read
                    QualPlanSheet.RowHeader.Cells(i, 0).Text = .GetString(.GetOrdinal("Nome"))
                    ' Any nonzero Subsist, such as 1 or -1, ticks the box; only 0 leaves it clear.
                    If CInt(.GetValue(.GetOrdinal("Subsist"))) = 0 Then
                        QualPlanSheet.Cells(i, 0).Value = False
                    Else
                        QualPlanSheet.Cells(i, 0).Value = True
                    End If
                    ' i is the row index, so row i holds the i-th name in alphabetical order.
                    i = i + 1
                Loop
                .Close()
            End With
        Finally
            ' The Finally block runs even when the query throws, so the connection is always
            ' closed.
            If RSFEA IsNot Nothing Then RSFEA.Close()
            If Cmd IsNot Nothing Then Cmd.Dispose()
            Con.Close()
        End Try

    End Sub

End Module
