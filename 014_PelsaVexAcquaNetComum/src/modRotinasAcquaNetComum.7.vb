Imports System.Windows.Forms
Imports OleDb
Imports System.IO
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports LorlaRel.NDK
Imports PelsaVex.Uteis

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Runs the external solver hidden and blocks until it exits. Returns True whatever its exit
    ''' code. Only a failure to start shows an error.
    ''' </summary>
    Private Function AcqChamaExecutavelOOK() As Boolean
        Dim myProcess As New Process
        AcqMontaIdioma()

        Try
            With myProcess
                With .StartInfo
                    ' The file name is not quoted: Mono cannot start a quoted file name.
                    .FileName = AcqDirInst & "NetFlowV5.exe"
                    ' The output file is the project name minus its last 4 characters, so
                    ' "Rede.mdb" gives "Rede.out".
                    .Arguments = FuncoesComuns.CHR(34) & AcqDirInst & "TesteMls.mls" & FuncoesComuns.CHR(34) & " " & FuncoesComuns.CHR(34) & AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".out" & FuncoesComuns.CHR(34) & " " & FuncoesComuns.CHR(34) & AcqDirInst & "ExecErro.xxx" & FuncoesComuns.CHR(34) & " " & FuncoesComuns.CHR(34) & AcqDirInst & "FimCalc.out" & FuncoesComuns.CHR(34)
                    .WindowStyle = ProcessWindowStyle.Hidden
                End With
                .Start()
                .WaitForExit()
            End With
            Return True
        Catch myerror As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqChamaExecutavelOOK." & Environment.NewLine & myerror.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the key was Shift+Insert or Ctrl+V and the block fitted, and False
    ''' otherwise.
    ''' </summary>
    Public Function AcqCopiaPlan(ByVal QualPlanSheet As SheetView, ByVal QualKEA As System.Windows.Forms.KeyEventArgs) As Boolean
        AcqMontaIdioma()

        Dim col As Integer
        Dim row As Integer
        Dim i As Integer
        Dim j As Integer

        Dim cx As Integer
        Dim colx As Integer
        Dim roby As Integer
        Dim coll As Integer
        Dim roww As Integer

        If (QualKEA.Shift And QualKEA.KeyCode = Keys.Insert) Or (QualKEA.Control And QualKEA.KeyCode = Keys.V) Then
            Dim contcol As String
            contcol = Clipboard.GetText()

            ' Columns are counted from the tabs in the first line only. Rows are counted from
            ' carriage returns. "a\tb\r\nc\td\r\n" gives colx = 2 and roby = 2.
            For cx = 0 To contcol.Length - 1
                If contcol(cx) = FuncoesComuns.CHR(9) Then
                    If row = 0 Then
                        col += 1
                    End If
                ElseIf contcol(cx) = FuncoesComuns.CHR(13) Then
                    row += 1
                End If
            Next

            colx = col + 1
            If row > 0 Then
                roby = row

            ElseIf row = 0 Then
                roby = 1

            End If
            coll = 0
            roww = 0

            Dim qtdcoll As Integer
            Dim linha As Integer

            With QualPlanSheet.GetSelection(0)
                coll = .ColumnCount
                roww = .RowCount
                qtdcoll = .Column
                linha = .Row
            End With

            ' When the selection is exactly the block size, this routine pastes nothing.
            If colx <> coll Or roby <> roww Then
                ' The selection must be a whole multiple of the block in each direction, or one
                ' cell wide or high. Example: a 2x2 block over 4 columns and 6 rows is pasted 2 x
                ' 3 times.
                If coll > 1 And coll Mod colx <> 0 Then
                    MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                Else
                    If coll = 1 Then
                        j = 1
                    Else
                        j = coll \ colx
                    End If

                End If
                If roww > 1 And roww Mod roby <> 0 Then
                    MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                Else
                    If roww = 1 Then
                        i = 1
                    Else
                        i = roww \ roby
                    End If
                End If
                With QualPlanSheet
                    For row = 1 To i
                        For col = 1 To j
                            .SetActiveCell((linha) + (roby * (row - 1)), qtdcoll + (colx * (col - 1)))
                            .ClipboardPaste()
                        Next
                    Next

                End With
            End If
            Return True
        End If
        Return False
    End Function
    Public Sub AcqCriaBcoTrab()
        ' Overwrites the working database with the empty template. Setting only Archive also
        ' clears any read-only flag copied from the template.
        File.Copy(AcqDirInst & "AcqBcoVazio.mdb", AcqDirInst & "AcqBcoTrab.mdb", True)
        File.SetAttributes(AcqDirInst & "AcqBcoTrab.mdb", FileAttributes.Archive)
    End Sub

End Module
