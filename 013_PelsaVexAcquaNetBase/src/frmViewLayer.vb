''' <summary>
''' Lists the layers kept in AcqBcoGis.mdb (Nome_Layer) in lstSelec; the caller loads the ones
''' selected when the dialog ends with OK.
''' </summary>
Public Class frmViewLayer
    Inherits System.Windows.Forms.Form

    Public lstSelec As New ListBox

    Public Sub New()
        Text = "Layers do Banco de Dados"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(260, 260)
        lstSelec.SetBounds(10, 10, 240, 205)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        btnOK.SetBounds(94, 228, 75, 23)
        Dim btnCancela As New Button With {.Text = "Cancela", .DialogResult = DialogResult.Cancel}
        btnCancela.SetBounds(175, 228, 75, 23)
        Controls.AddRange(New Control() {lstSelec, btnOK, btnCancela})
        AcceptButton = btnOK
        CancelButton = btnCancela
    End Sub

    Private Sub frmViewLayer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        modRotinasAcquaNetBase.AcqAtualizaListaLayers_List(lstSelec)
    End Sub
End Class
