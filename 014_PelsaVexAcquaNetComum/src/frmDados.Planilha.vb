' Grid events on the form mark the data as changed and keep cell editability in step with the
' data. Carregou gates change tracking and Mudou records edits. For the AcqLnkCarac dataset, the
' value in column 7 of a row decides whether columns 8 and 9 of that row are locked and shaded or
' open and white. For AcqQual_LnkDBOOD, the text chosen in the combo column updates the cell to
' its right through AcqAcertaFormulaK2.
Partial Public Class frmDados
    Inherits System.Windows.Forms.Form

    Private Sub Spr_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles sprDados.ButtonClicked
        'mudar coluna 8 a 10
        If Not Carregou Then Exit Sub
        If AcqDados <> AcqDad.AcqLnkCarac Then Exit Sub
        If e.Column <> 7 Then Exit Sub
        Dim sh As FarPoint.Win.Spread.SheetView
        sh = Me.sprDados.Sheets(0)
        ' A value of 0 locks columns 8 and 9 and shades them. Any other value, for example 1,
        ' unlocks them and makes them white. An empty cell converts to 0, so its row is locked.
        Select Case CInt(sh.Cells(e.Row, e.Column).Value)
            Case 0
                For i As Integer = 8 To 9
                    With sh.Cells(e.Row, i)
                        .Locked = True
                        .BackColor = Color.FromArgb(255, 255, 204)
                    End With
                Next
            Case Else
                For i As Integer = 8 To 9
                    With sh.Cells(e.Row, i)
                        .Locked = False
                        .BackColor = Color.White
                    End With
                Next
        End Select
        sh = Nothing
        ' The flag is set even when the lock state did not change.
        Mudou = True

    End Sub
    Private Sub Spr_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprDados.Change
        If Carregou Then Mudou = True
    End Sub
    Private Sub Spr_ComboCloseUp(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles sprDados.ComboCloseUp
        ' Unlike the other handlers, this one neither checks Carregou nor sets Mudou.
        If AcqDados = AcqDad.AcqQual_LnkDBOOD Then
            'combo de local de ocorrência altera tipo de local de ocorrência
            AcqAcertaFormulaK2(sprDados.Sheets(0), e.Row, e.Column + 1, sprDados.Sheets(0).Cells(e.Row, e.Column).Text)
        End If
    End Sub
    Private Sub Spr_KeyDown(sender As Object, e As KeyEventArgs) Handles sprDados.KeyDown
        ' The lock logic runs only when AcqCopiaPlan returns True for this key. Otherwise the key
        ' leaves the grid and Mudou untouched.
        If Not AcqCopiaPlan(sprDados.ActiveSheet, e) Then Exit Sub
        Me.Mudou = True
        If AcqDados = AcqDad.AcqLnkCarac Then
            'mudar coluna 8 a 10
            If sprDados.Sheets(0).GetSelection(0).Column = 7 Then
                'mudou coluna => bloquear adequadamente
                With sprDados.Sheets(0)
                    ' A paste can change many rows at once, so every row is rechecked, not only
                    ' the active one.
                    For i As Integer = 0 To .RowCount - 1
                        If CInt(.Cells(i, 7).Value) = 0 Then
                            For j As Integer = 8 To 9
                                With .Cells(i, j)
                                    .Locked = True
                                    .BackColor = Color.FromArgb(255, 255, 204)
                                End With
                            Next
                        Else
                            For j As Integer = 8 To 9
                                With .Cells(i, j)
                                    .Locked = False
                                    .BackColor = Color.White
                                End With
                            Next

                        End If
                    Next
                End With
            End If
        ElseIf AcqDados = AcqDad.AcqQual_LnkDBOOD Then
            'DBOOD_LIG_QUAL
            If sprDados.Sheets(0).GetSelection(0).Column = 2 Then
                'tipo (1/2) coluna local de ocorrência
                '11/05/2010 => tem que escrever a todos!
                For i As Integer = 0 To sprDados.Sheets(0).RowCount - 1
                    ' Column 3 of each row is rewritten from that row's column 2 text. This
                    ' matches the combo handler, which writes to the column just right of the
                    ' combo.
                    AcqAcertaFormulaK2(sprDados.Sheets(0), i, 3, sprDados.Sheets(0).Cells(i, 2).Text)
                Next
            End If
        End If
    End Sub

End Class
