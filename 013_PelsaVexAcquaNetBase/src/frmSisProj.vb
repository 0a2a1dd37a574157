''' <summary>
''' Asks for the UTM zone (1 to 60) of the layer being imported; frmPrincipal reads Zona after
''' ShowDialog. Zona stays 0 when the dialog is cancelled.
''' </summary>
Public Class frmSisProj
    Inherits System.Windows.Forms.Form

    Private WithEvents nudZona As New NumericUpDown
    Private WithEvents btnOK As New Button

    Public Zona As Integer = 0

    Public Sub New()
        Text = "Projeção UTM"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(240, 80)
        Dim lbl As New Label With {.Text = "Zona UTM:", .Left = 10, .Top = 14, .Width = 80}
        nudZona.SetBounds(95, 12, 60, 20)
        nudZona.Minimum = 1
        nudZona.Maximum = 60
        btnOK.SetBounds(155, 48, 75, 23)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        Controls.AddRange(New Control() {lbl, nudZona, btnOK})
        AcceptButton = btnOK
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Zona = CInt(nudZona.Value)
    End Sub
End Class
