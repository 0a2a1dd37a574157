Public Class frmSimbolos
    Private Carregou As Boolean
    Private ClicouBotOk As Boolean
    Private Mudou As Boolean
    Private G As Graphics   'objeto grafico que permite plotar em tela
    Private Ret As New Rectangle(0, 0, 5, 5)
    Private Br As New SolidBrush(Color.Magenta)
    Private Sub AcqMontaIdioma()
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt
                Me.botCanc.Text = "Cancelar"
                Me.botOk.Text = "Ok"
                Me.grpTam.Text = "Tamanho dos Símbolos"
                Me.grpTxt.Text = "Texto"
                Me.rbotCom.Text = "Com texto"
                Me.rbotSem.Text = "Sem texto"
                Me.Text = "Símbolos da rede"
            Case AcqIdioma.AcqEng, AcqIdioma.AcqEsp
                'nada por enquanto. Futuro lugar para o tradutor
        End Select
    End Sub
    Private Sub botOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

    Private Sub frmSimbolos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are written only when OK closed the form and something was edited; Cancel or
        ' the close box discards them. Under Mono the OK button's DialogResult closes the form
        ' before its Click runs, so the OK result counts as the click.
        If (ClicouBotOk Or DialogResult = DialogResult.OK) And Mudou Then
            ClicouBotOk = False
            AcqTkG.AcqIconSize = CInt(NumUpDown.Value)
            AcqTkG.AcqComLabel = rbotCom.Checked
            'rotina para salvar se mudou a configurações
            AcqSalvaTkGerais()
            AcqMudouRede = True
        End If
    End Sub

    Private Sub frmSimbolos_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If G IsNot Nothing Then
            G.Dispose()
            G = Nothing
        End If
    End Sub

    Private Sub frmSimbolos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        AcqMontaIdioma()
        ' G must exist before NumUpDown.Value is set below, since that assignment can raise
        ' ValueChanged, which draws with G.
        Me.G = GetGRaphicsObject(Pic)
        G.FillRectangle(Br, Ret)
        With AcqTkG
            NumUpDown.Value = .AcqIconSize
            rbotCom.Checked = .AcqComLabel
            rbotSem.Checked = Not .AcqComLabel
        End With
        ' Set only after the saved values are loaded, so the change events raised by loading them
        ' do not count as edits.
        Carregou = True
    End Sub
    Public Function GetGRaphicsObject(ByVal Pbox As PictureBox) As Graphics
        Dim BMap As New Bitmap(Pbox.Width, Pbox.Height)
        Pbox.Image = BMap
        Return (Graphics.FromImage(BMap))
    End Function


    Private Sub NumUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUpDown.ValueChanged
        G.Clear(Color.White)
        ' The preview grows 2 pixels per step: value 0 gives 4, value 3 gives 10, and the maximum
        ' 10 gives 24, still inside the 25-pixel box.
        Ret.Width = 4 + 2 * CInt(NumUpDown.Value)
        Ret.Height = 4 + 2 * CInt(NumUpDown.Value)
        G.FillRectangle(Br, Ret)
        Me.Refresh()
        If Carregou Then
            Mudou = True
        End If
    End Sub

    Private Sub rbot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbotCom.CheckedChanged, rbotSem.CheckedChanged
        If Carregou Then
            Mudou = True
        End If
    End Sub

End Class
