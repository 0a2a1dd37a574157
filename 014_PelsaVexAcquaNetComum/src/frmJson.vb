''' <summary>
''' Shows the request JSON from AcquaNetWS.jsonIN when the form loads, and fills the output box with
''' the jsonOUT result when the user runs it. Either box can be copied to the clipboard. Both texts
''' are then passed to CarregaResultados.
''' </summary>
Public Class frmJson
  Private Sub frmJson_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    txtCodigoIN.Text = AcquaNetWS.jsonIN()
    txtCodigoOUT.Text = ""
  End Sub

  Private Sub btnCopiar1_Click(sender As Object, e As EventArgs) Handles btnCopiar1.Click
    ' Clearing first leaves the clipboard empty when the box is blank, since SetText rejects an
    ' empty string.
    Clipboard.Clear()
    If txtCodigoIN.Text <> "" Then
      Clipboard.SetText(txtCodigoIN.Text)
    End If
  End Sub

  Private Sub btnFechar_Click(sender As Object, e As EventArgs) Handles btnFechar.Click
    Me.Close()
  End Sub

  Private Sub btnCopiar2_Click(sender As Object, e As EventArgs) Handles btnCopiar2.Click
    Clipboard.Clear()
    If txtCodigoOUT.Text <> "" Then
      Clipboard.SetText(txtCodigoOUT.Text)
    End If
  End Sub

  Private Sub btnExecuta_Click(sender As Object, e As EventArgs) Handles btnExecuta.Click
    txtCodigoOUT.Text = AcquaNetWS.jsonOUT(txtCodigoIN.Text)
  End Sub

  Private Sub btnResultados_Click(sender As Object, e As EventArgs) Handles btnResultados.Click
    ' DialogResult is set to OK only when loading succeeds; otherwise the form stays open.
    If AcquaNetWS.CarregaResultados(txtCodigoIN.Text, txtCodigoOUT.Text) Then
      DialogResult = DialogResult.OK
    End If
  End Sub
End Class
