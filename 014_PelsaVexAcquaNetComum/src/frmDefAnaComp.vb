' Lets the user build a list of network database files (.mdb) to analyse or compare. The list can
' then be confirmed or cancelled. On load, the drive, folder and file controls open at AcqDirPrj
' and are chained so that picking a drive or folder refreshes the files below it. The include and
' exclude handlers validate and edit lstEsc. When the form closes after OK, the list is copied
' into the 1-based AcqVarAnaComp array and passed to AcqPodeComparar. Each entry then gets an open
' connection and its element counts. ClicouBotOk is set by the OK click and read and cleared by
' FormClosing.
Imports PelsaVex.Uteis

Public Class frmDefAnaComp
    ''' <summary>
    ''' Set only by botOk_Click so FormClosing can tell an OK close from any other close.
    ''' </summary>
    Private ClicouBotOk As Boolean
    ''' <summary>
    ''' Message texts at indices 0 to 7, filled by AcqMontaIdioma; the handlers show them by index.
    ''' </summary>
    Private TxtIdioma() As String

    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(7)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt
                botExclui.Text = "Exclui rede"
                botInclui.Text = "Inclui rede"
                botOk.Text = "Ok"
                botCanc.Text = "Cancelar"

                ' These captions must be set before messages 1 to 4 are built, because those
                ' messages quote the label text in double quotes via CHR(34).
                lblEsc.Text = "Redes AcquaNet escolhidas"
                lblExist.Text = "Redes AcquaNet existentes"

                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Para remover uma rede da análise/comparação é necessário escolher alguma no quadro " & FuncoesComuns.CHR(34) & lblEsc.Text & FuncoesComuns.CHR(34) & "."
                TxtIdioma(2) = "Não existe nenhuma rede no quadro " & FuncoesComuns.CHR(34) & lblEsc.Text & FuncoesComuns.CHR(34) & "."
                TxtIdioma(3) = "Para incluir uma rede na análise/comparação é necessário escolher alguma no quadro " & FuncoesComuns.CHR(34) & lblExist.Text & FuncoesComuns.CHR(34) & "."
                TxtIdioma(4) = "Não existe nenhuma rede no quadro " & FuncoesComuns.CHR(34) & lblExist.Text & FuncoesComuns.CHR(34) & "."
                TxtIdioma(5) = "A rede escolhida já está na análise/comparação."
                TxtIdioma(6) = "A rede escolhida é inválida porque pertence ao PelsaVex-AcquaNet."
                TxtIdioma(7) = "A rede escolhida não possui resultados e portanto não pode ser incluída na análise/comparação."

                Me.Text = "Análise/Comparação"
            Case AcqIdioma.AcqEng
                botOk.Text = "Ok"
                botCanc.Text = "Cancel"
                TxtIdioma(0) = "Error in the routine"
                Me.Text = "Analysis/Comparison"
            Case AcqIdioma.AcqEsp
                botOk.Text = "Ok"
                botCanc.Text = "Cancelar"
                TxtIdioma(0) = "Error en la rutina"
                Me.Text = "Análisis/Comparación"
        End Select
    End Sub

    ''' <summary>
    ''' Removes only the first selected entry of lstEsc. It shows message 1 when entries exist but
    ''' none is selected, and message 2 when the list is empty.
    ''' </summary>
    Private Sub botExclui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botExclui.Click
        Dim i As Integer

        With lstEsc
            If .Items.Count > 0 Then
                For i = 0 To .Items.Count - 1
                    If .GetSelected(i) Then
                        ' Leaving right after RemoveAt means the loop never reads the shifted
                        ' indices, so one click removes one entry.
                        .Items.RemoveAt(i)
                        Exit Sub
                    End If
                Next
                MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks run in order: a file is picked, it is not already listed, its name is not reserved,
    ''' its version update succeeds, and it has results. Only then is its full path appended.
    ''' </summary>
    Private Sub botInclui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botInclui.Click
        Try
            If flelstExist.Items.Count > 0 Then
                If flelstExist.FileName = "" Then
                    MessageBox.Show(TxtIdioma(3), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Else
                MessageBox.Show(TxtIdioma(4), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            With lstEsc
                If .Items.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Items.Count - 1
                        ' Entries are compared against the same directory-backslash-file string
                        ' that is added below, so the same file picked twice is caught.
                        If .Items(i).ToString = dirlstExist.Path & "\" & flelstExist.FileName Then
                            MessageBox.Show(TxtIdioma(5), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                    Next
                End If
            End With

            ' The name part from AcqNomeArq_Rota is tested against five fixed database names; any
            ' match rejects the file.
            If AcqNomeArq_Rota(flelstExist.FileName, "Nome") = "AcqBcoTrab.mdb" Or AcqNomeArq_Rota(flelstExist.FileName, "Nome") = "AcqBcoVazio.mdb" Or AcqNomeArq_Rota(flelstExist.FileName, "Nome") = "AcqBcoGis.mdb" Or AcqNomeArq_Rota(flelstExist.FileName, "Nome") = "AcqBcoDemResumTrab.mdb" Or AcqNomeArq_Rota(flelstExist.FileName, "Nome") = "AcqBcoDemResum.mdb" Then
                MessageBox.Show(TxtIdioma(6), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' When the update returns False the handler just leaves, showing nothing here.
            If Not AcqAtualizaVersaoBcoAcquaNet(dirlstExist.Path & "\", flelstExist.FileName) Then
                Exit Sub
            End If

            If Not AcqLeTabTkGeraisResul(dirlstExist.Path & "\", flelstExist.FileName) Then
                MessageBox.Show(TxtIdioma(7), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Remembers the folder of the last included file, so the next Load opens there.
            AcqDirPrj = dirlstExist.Path & "\"
            lstEsc.Items.Add(dirlstExist.Path & "\" & flelstExist.FileName)

        Catch ex As Exception
            ' Any error reports the handler name with the exception text and closes the whole
            ' dialog.
            MessageBox.Show(TxtIdioma(0) & " botInclui_Click." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Only raises the flag; validation and loading happen in FormClosing.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub
    Private Sub dirlstExist_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dirlstExist.Change
        ' Completes the drive, folder, file-list chain so the file list follows the chosen folder.
        flelstExist.Path = dirlstExist.Path
    End Sub

    Private Sub drvlstExist_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drvlstExist.DropDownClosed
        Try
            dirlstExist.Path = drvlstExist.Drive
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " drvlstExist_DropDownClosed." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub flelstExist_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles flelstExist.DoubleClick
        ' Double-clicking a file acts the same as Include.
        botInclui_Click(sender, e)
    End Sub

    Private Sub frmDefAnaComp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The flag is reset first so that, if this close is cancelled, a later close by X or
            ' Cancel is not treated as OK.
            ' Under Mono the OK button's DialogResult closes the form before its Click sets ClicouBotOk.
            If ClicouBotOk = True Or DialogResult = DialogResult.OK Then
                ClicouBotOk = False
                ' Confirming an empty list cancels the close, so the dialog stays open.
                If lstEsc.Items.Count = 0 Then
                    MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Cancel = True
                    Exit Sub
                End If

                AcqTotAnaComp = lstEsc.Items.Count
                ' Index 0 is left unused: with 3 entries the array is 0 to 3, and list items 0, 1
                ' and 2 fill slots 1, 2 and 3.
                ReDim AcqVarAnaComp(AcqTotAnaComp)

                With lstEsc
                    Dim i As Integer
                    For i = 1 To .Items.Count
                        AcqVarAnaComp(i).AcqDirNomeRede = .Items(i - 1).ToString
                    Next
                End With
                ' On refusal the total is zeroed and the close cancelled, leaving the list open
                ' for editing.
                If Not AcqPodeComparar() Then
                    AcqTotAnaComp = 0
                    e.Cancel = True
                Else
                    Dim i As Integer
                    For i = 1 To AcqTotAnaComp
                        With AcqVarAnaComp(i)
                            ' Each entry gets its own connection, which stays open on the entry
                            ' after this method.
                            .CnxTrab = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & .AcqDirNomeRede & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
                            .CnxTrab.Open()
                            Dim j As Integer
                            ' Loop index j picks table AcqNomeTabela(j) with suffix _FEA. The
                            ' counts for j = 1 to 5 go to the Pas, Res, Dem, Rsl and Lnk totals in
                            ' that order.
                            For j = 1 To 5
                                Dim Cmd As New OleDb.OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(j) & "_FEA", .CnxTrab)
                                Dim dr As OleDb.OleDbDataReader = Cmd.ExecuteReader
                                If dr.Read Then
                                    Select Case j
                                        Case 1
                                            .AcqTotPas = dr(0)
                                        Case 2
                                            .AcqTotRes = dr(0)
                                        Case 3
                                            .AcqTotDem = dr(0)
                                        Case 4
                                            .AcqTotRsl = dr(0)
                                        Case 5
                                            .AcqTotLnk = dr(0)
                                    End Select
                                End If
                                dr.Close()
                                Cmd.Dispose()
                            Next

                            ' The point total leaves out links; for example, 10 + 2 + 30 + 5 gives
                            ' 47. Adding Rsl into Dem only afterwards keeps this sum from counting
                            ' Rsl twice. In that example, for models other than irrigation, Dem
                            ' becomes 35.
                            .AcqTotPto = .AcqTotPas + .AcqTotRes + .AcqTotDem + .AcqTotRsl
                            If AcqModelo <> AcqMod.AcqModIrriga Then
                                .AcqTotDem += .AcqTotRsl
                            End If
                        End With
                    Next
                End If
            End If
        Catch ex As Exception
            ' On failure every entry that already has a connection is disposed, walking indices 1
            ' to the upper bound, and the close is cancelled.
            MessageBox.Show(TxtIdioma(0) & " frmDefAnaComp_FormClosing." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Connections already opened for the entries are closed here.
            If AcqVarAnaComp IsNot Nothing Then
                For k As Integer = 1 To AcqVarAnaComp.GetUpperBound(0)
                    If AcqVarAnaComp(k).CnxTrab IsNot Nothing Then
                        AcqVarAnaComp(k).CnxTrab.Dispose()
                    End If
                Next
            End If
            e.Cancel = True
        End Try
    End Sub

    Private Sub frmDefAnaComp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs outside the Try so that TxtIdioma(0) exists before any error message below needs
        ' it.
        AcqMontaIdioma()
        Try
            flelstExist.Pattern = "*.mdb"
            ' The first two characters, such as "C:" from "C:\Proj\", select the drive. A path
            ' shorter than two characters throws and the dialog closes.
            drvlstExist.Drive = AcqDirPrj.Substring(0, 2)
            dirlstExist.Path = AcqDirPrj
            lstEsc.Items.Clear()
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDefAnaComp_Load." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking a chosen entry removes it, like the Exclude button.
    ''' </summary>
    Private Sub lstEsc_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstEsc.DoubleClick
        botExclui_Click(sender, e)
    End Sub

End Class
