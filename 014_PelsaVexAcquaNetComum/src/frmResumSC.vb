' Shows a demand summary in a spreadsheet grid and, for one kind of summary, exports the grid rows
' to an Access database. The constructor stores the summary type. On load, AcqMontaPlanResumSC
' fills sheet 0 according to that type and decides whether the export button appears. Export
' copies a template database into a working file in the install folder, appends one record per
' grid row through ADO, copies the result to the chosen path and deletes the working file. The
' chosen folder and name stay in shared variables, so the next export proposes them again.
Imports FarPoint.Win.Spread
Imports ADODB

Public Class frmResumSC
    'Tipo de resumo
    Dim TipoResum As Integer
    ''' <summary>
    ''' Five localized messages, indexed 0 to 4: error prefix, file filter description, dialog
    ''' title, reserved-name warning and success message.
    ''' </summary>
    Dim TxtIdioma() As String

    ''' <summary>
    ''' Fills captions and TxtIdioma from AcqQualIdioma; both the load and export handlers call it
    ''' first so the messages exist before any can be shown.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(4)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt
                'Português
                botExpResumDem.Text = "Exportar resumo"
                botSair.Text = "Sair"
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Banco de dados com o resumo das demandas"
                TxtIdioma(2) = "Exporta resumo das demandas"
                TxtIdioma(3) = "O nome escolhido para o banco de dados com o resumo das demandas é inválido porque pertence ao PelsaVex-AcquaNet."
                TxtIdioma(4) = "Resumo das demandas exportado com sucesso."
                Me.Text = "Resumo"
            Case AcqIdioma.AcqEng
                'Inglês
                botExpResumDem.Text = "Export summary"
                botSair.Text = "Exit"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "Database with the demand summary"
                TxtIdioma(2) = "Export demand summary"
                TxtIdioma(3) = "The name chosen for the database with the demand summary is invalid because it belongs to PelsaVex-AcquaNet."
                TxtIdioma(4) = "Demand summary exported successfully."
                Me.Text = "Summary"
            Case AcqIdioma.AcqEsp
                'Espanhol
                botExpResumDem.Text = "Exportar resumen"
                botSair.Text = "Salir"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Base de datos con el resumen de las demandas"
                TxtIdioma(2) = "Exporta resumen de las demandas"
                TxtIdioma(3) = "El nombre elegido para la base de datos con el resumen de las demandas no es válido porque pertenece a PelsaVex-AcquaNet."
                TxtIdioma(4) = "Resumen de las demandas exportado con éxito."
                Me.Text = "Resumen"
        End Select
    End Sub

    Private Sub botExpResumDem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botExpResumDem.Click
        Dim TrocouNomeBcoDemResum As Boolean
        Dim EscolheuOuCancelou As Boolean
        Dim SalvaDialog As New System.Windows.Forms.SaveFileDialog
        Dim BcoResum As Connection
        Dim RsBcoResum As Recordset
        Dim BcoResumVaz() As Object
        Dim BcoResumTmp() As Object
        Dim i, j As Integer
        Dim NomeBcoDemResum As String
        Dim DirBcoDemResum As String

        AcqMontaIdioma()
        Try
            ' With no previous export name, the project name is proposed instead.
            If AcqNomeBcoDemResum = "" Then
                AcqNomeBcoDemResum = AcqNomePrj
            End If
            With SalvaDialog
                .Filter = TxtIdioma(1) & " (*.mdb)|*.mdb"
                .Title = TxtIdioma(2)
                .DefaultExt = "mdb"
                .FileName = AcqNomeBcoDemResum
                .CheckFileExists = False
                ' The dialog reopens after a reserved name is rejected, and stops only on an
                ' accepted name or on cancel.
                Do
                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        NomeBcoDemResum = AcqNomeArq_Rota(.FileName, "Nome")
                        DirBcoDemResum = AcqNomeArq_Rota(.FileName, "Rota")
                        ' Only the file-name part is compared, ignoring case, against four
                        ' database names the program uses, so "acqbcotrab.MDB" in any folder is
                        ' refused.
                        If Not String.Equals(NomeBcoDemResum, "AcqBcoTrab.mdb", StringComparison.OrdinalIgnoreCase) And Not String.Equals(NomeBcoDemResum, "AcqBcoVazio.mdb", StringComparison.OrdinalIgnoreCase) And Not String.Equals(NomeBcoDemResum, "AcqBcoGis.mdb", StringComparison.OrdinalIgnoreCase) And Not String.Equals(NomeBcoDemResum, "AcqBcoDemResum.mdb", StringComparison.OrdinalIgnoreCase) Then
                            AcqDirBcoDemResum = DirBcoDemResum
                            AcqNomeBcoDemResum = NomeBcoDemResum
                            TrocouNomeBcoDemResum = True
                            EscolheuOuCancelou = True
                        Else
                            System.Windows.Forms.MessageBox.Show(TxtIdioma(3))
                        End If
                    Else
                        EscolheuOuCancelou = True
                    End If

                Loop Until EscolheuOuCancelou
            End With

            ' Cancel leaves this flag False, so nothing is written.
            If TrocouNomeBcoDemResum = True Then
                'Inicializa um objeto do tipo BcoResum de ADO.
                BcoResum = New Connection
                ' Overwrites any leftover working copy; setting the attributes to Archive alone
                ' also clears a read-only flag inherited from the template.
                System.IO.File.Copy((AcqDirInst & "AcqBcoDemResum.mdb"), AcqDirInst & "AcqBcoDemResumTrab.mdb", True)
                System.IO.File.SetAttributes((AcqDirInst & "AcqBcoDemResumTrab.mdb"), IO.FileAttributes.Archive)
                'Abre a conexão com o Banco de dados.
                BcoResum.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoDemResumTrab.mdb" & ";Jet OLEDB:Database Password=" & "YOUR_DATABASE_PASSWORD"
                BcoResum.Open()
                RsBcoResum = New Recordset
                ' A keyset cursor with optimistic locking allows the AddNew and Update calls
                ' below.
                RsBcoResum.Open("AcqDemResum", BcoResum, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                'Grava os dados selecionados no arquivo temporario
                ReDim BcoResumVaz(8)
                ReDim BcoResumTmp(8)
                BcoResumVaz(0) = "Demanda"
                BcoResumVaz(1) = "tAbaixo"
                BcoResumVaz(2) = "fAbaixo"
                BcoResumVaz(3) = "VolDef"
                BcoResumVaz(4) = "DemNec"
                BcoResumVaz(5) = "QmedVaz"
                BcoResumVaz(6) = "QmedPor"
                BcoResumVaz(7) = "QmedFal"
                BcoResumVaz(8) = "QMinFal"
                With sprResum.Sheets(0)
                    ' Row 0 is the header row, as the sort handler also assumes, so a sheet with
                    ' RowCount 5 writes 4 records.
                    For i = 1 To .RowCount - 1
                        For j = 0 To .ColumnCount - 1
                            BcoResumTmp(j) = .Cells(i, j).Value
                        Next
                        RsBcoResum.AddNew(BcoResumVaz, BcoResumTmp)
                        RsBcoResum.Update()
                    Next
                End With
                ' Closed before copying so the working file is no longer held open.
                BcoResum.Close()

                ' Overwrites any existing file at the destination, then removes the working copy.
                System.IO.File.Copy(AcqDirInst & "AcqBcoDemResumTrab.mdb", AcqDirBcoDemResum & AcqNomeBcoDemResum, True)
                System.IO.File.Delete(AcqDirInst & "AcqBcoDemResumTrab.mdb")
                System.Windows.Forms.MessageBox.Show(TxtIdioma(4), "PelsaVex-AcquaNet", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Any failure in the export is reported with the routine name and the exception text.
            System.Windows.Forms.MessageBox.Show(TxtIdioma(0) & " botExpResumDem_Click." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmResumSC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        AcqMontaIdioma()

        Try
            ' Fills sheet 0 according to the summary type given to the constructor.
            AcqMontaPlanResumSC(sprResum.Sheets(0), TipoResum)

            ' Export is offered only for type 3 when AcqEstaComparando and AcqResulSist are both
            ' False.
            If TipoResum = 3 And AcqEstaComparando = False And AcqResulSist = False Then botExpResumDem.Visible = True
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(TxtIdioma(0) & " frmResumSC_Load." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            ' If the grid cannot be filled, the form closes instead of showing a partial summary.
            Me.Close()
        End Try

    End Sub

    Public Sub New(ByVal TipoResumTmp As Integer)

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent().
        TipoResum = TipoResumTmp

    End Sub

    Private Sub sprResum_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprResum.CellClick
        Dim sum() As FarPoint.Win.Spread.SortInfo

        ' Only a click on the header row sorts; clicks on data rows are ignored.
        If e.Row = 0 Then
            ReDim sum(0)
            ' Column 0 sorts ascending and every other column sorts descending.
            If e.Column = 0 Then
                sum(0) = New FarPoint.Win.Spread.SortInfo(e.Column, True)
            Else
                sum(0) = New FarPoint.Win.Spread.SortInfo(e.Column, False)
            End If
            With sprResum.Sheets(0)
                ' Starts at row 1 and spans RowCount - 1 rows, so the header stays in place; with
                ' RowCount 5, rows 1 to 4 are sorted.
                .SortRange(1, 0, .RowCount - 1, .ColumnCount, True, sum)
            End With
        End If
    End Sub
End Class
