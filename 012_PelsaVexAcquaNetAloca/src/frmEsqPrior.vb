' Shows a localized window whose spreadsheet AcqMontaPlanEsqPrior fills from two row counts. The
' load handler first runs AcqMontaIdioma, so that the error text exists. It then opens the Access
' database under AcqDirInst and counts the rows of the "_FEA" tables named by AcqNomeTabela(2) and
' AcqNomeTabela(3). It passes both counts, with the first sheet, to build the plan; any failure
' shows a message and closes the form.
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Public Class frmEsqPrior
    ''' <summary>
    ''' Only index 0 is filled; it holds the error prefix used by the load handler's message box.
    ''' </summary>
    Private TxtIdioma() As String

    Private Sub AcqMontaIdioma()
        ReDim Me.TxtIdioma(0)
        ' If AcqQualIdioma matches no case, the captions stay unchanged and TxtIdioma(0) stays
        ' Nothing, which concatenates as an empty string.
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPortugues
                Me.botSair.Text = "Sair"
                Me.TxtIdioma(0) = "Erro na rotina"
                Me.Text = "Ordem de prioridades"
            Case AcqIdioma.AcqIngles
                Me.botSair.Text = "Exit"
                Me.TxtIdioma(0) = "Error in the routine"
                Me.Text = "Priorities order"
            Case AcqIdioma.AcqEspanhol
                Me.botSair.Text = "Salir"
                Me.TxtIdioma(0) = "Error en la rutina"
                Me.Text = "Orden de prioridades"
        End Select
    End Sub

    Private Sub frmEsqPrior_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is called before Try so that the error text exists if the database step fails.
        Call AcqMontaIdioma()
        Try
            Dim QtdEsq, QtdTuBElB, Cont As Integer
            Dim OleDbConnAcq As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & _
                "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DATABASE_PASSWORD>")
            Dim OleDbComAcq As OleDb.OleDbCommand
            OleDbConnAcq.Open()
            'Le as tabelas temporarias e monta o plano com as duas 
            'encanadas parectipando
            For Cont = 2 To 3
                OleDbComAcq = New OleDb.OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(Cont) & "_FEA", OleDbConnAcq)
                Dim OleDbReadAcq As OleDb.OleDbDataReader
                OleDbReadAcq = OleDbComAcq.ExecuteReader()
                ' If no row comes back, the matching count keeps its default of 0.
                If OleDbReadAcq.Read() Then
                    Select Case Cont
                        Case 2
                            QtdEsq = CInt(OleDbReadAcq(0))
                        Case 3
                            QtdTuBElB = CInt(OleDbReadAcq(0))
                    End Select
                End If
                OleDbReadAcq.Close()
                OleDbReadAcq = Nothing
                OleDbComAcq.Dispose()
            Next
            OleDbConnAcq.Close()
            ' This runs only after both counts are read and the connection is closed.
            Call AcqMontaPlanEsqPrior(Me.sprEsqPrior.Sheets.Item(0), QtdEsq, QtdTuBElB)
        Catch expAcq As System.Exception
            Windows.Forms.MessageBox.Show(Me.TxtIdioma(0) & " frmEsqPrior_Load." _
                                          & Environment.NewLine & expAcq.Message, "PelsaVex-AcquaNet", _
                                          System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            ' Closing here keeps the form from staying open with an unfilled sheet.
            Me.Close()
        End Try
    End Sub

End Class
