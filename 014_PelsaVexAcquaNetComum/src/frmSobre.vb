''' <summary>
''' An about box that sets its button, version and group captions for the chosen language, centers
''' three labels across the form and turns the link label's whole caption into one link. Clicking
''' that link starts its stored target through the shell, and any failure is reported with a
''' language-specific prefix.
''' </summary>
Public Class frmSobre

    Private TxtIdioma As String()
    Private Sub AcqMontaIdioma()
        ' One slot is reserved for the error prefix used by the link handler; only Portuguese also
        ' replaces the group and link captions.
        ReDim TxtIdioma(0)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt
                Me.botOk.Text = "Ok"
                Me.lblPelsaVex.Text = "Grupo Exemplo - Pesquisa em Redes Hidráulicas"
                Me.lblVersao.Text = "Versão: " & 1.64F.ToString("0.00")
                Me.llblPelsaVexAcquaNet.Text = "Informações/Downloads"

                TxtIdioma(0) = "Erro na rotina"
            Case AcqIdioma.AcqEng
                Me.botOk.Text = "Ok"
                Me.lblVersao.Text = "Version: " & 1.64F.ToString("0.00")

                TxtIdioma(0) = "Error in the routine"
            Case AcqIdioma.AcqEsp
                Me.botOk.Text = "Ok"
                Me.lblVersao.Text = "Versión: " & 1.64F.ToString("0.00")

                TxtIdioma(0) = "Error en la rutina"

        End Select
    End Sub

    Private Sub frmSobre_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        AcqMontaIdioma()

        With Me.lblVersao
            ' Centering example: a 400-wide form and a 120-wide label give Left = 140; CInt rounds
            ' half-pixel results.
            .Left = CInt((Me.Width - .Width) / 2)
        End With

        With Me.llblPelsaVexAcquaNet
            .Left = CInt((Me.Width - .Width) / 2)
            ' The link spans from character 0 over the full caption and stores the target as
            ' LinkData for the click handler.
            .Links.Add(0, .Text.Length, "http://www.acquanet.example/software.aspx?id=14")
        End With

        With Me.lblPelsaVex
            .Left = CInt((Me.Width - .Width) / 2)
        End With

    End Sub

    Private Sub llblPelsaVexAcquaNet_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblPelsaVexAcquaNet.LinkClicked
        Try
            ' If starting the target throws, the catch shows the error instead of letting the
            ' exception escape the event.
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " llblPelsaVexAcquaNet_LinkClicked." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
