' Lets the user pick which water-quality variables to simulate and how flow velocity is found,
' using the numeric flags in AcqTkG. Load first sets the control captions for the current
' language, then copies each flag into its control and only afterwards sets Carregou. Because of
' that order, the CheckedChanged handlers mark a change only for edits the user makes. On closing
' after OK with a change, the flags are written back as 1 or 0, saved, stored results are deleted
' and AcqMudouRede is raised.
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Public Class frmDG

    ''' <summary>
    ''' Stays False while Load fills the controls, so the CheckedChanged events raised by that
    ''' filling are not counted as user edits.
    ''' </summary>
    Dim Carregou As Boolean

    ''' <summary>
    ''' Set by the OK click and cleared again in FormClosing once the settings have been saved.
    ''' </summary>
    Dim ClicouBotOk As Boolean
    ''' <summary>
    ''' Set by any checkbox or radio change after loading and never reset, so one toggle followed by
    ''' toggling back still counts as a change.
    ''' </summary>
    Dim Mudou As Boolean

    ''' <summary>
    ''' Holds one text, the translated error prefix that both Catch blocks put in front of the
    ''' routine name.
    ''' </summary>
    Dim TxtIdioma() As String

#Region "Inicializações"

    ''' <summary>
    ''' If AcqQualIdioma matches none of the three cases, the controls keep their designer captions
    ''' and TxtIdioma(0) stays Nothing, so error messages show only the routine name and the
    ''' exception text.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(0)
        Select Case AcqQualIdioma
            Case AcqIdioma.Português
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                chkAlgas.Text = "Algas"
                chkColi.Text = "Coliformes totais"
                chkDBO.Text = "DBO - demanda bioquímica de oxigênio"
                chkFosf.Text = "Fósforo total"
                chkNitro.Text = "Ciclo do nitrogênio"
                chkOD.Text = "OD - oxigênio dissolvido"
                chkTDS.Text = "TDS - sólidos totais dissolvidos"

                grpSimular.Text = "Simular as seguintes variáveis"
                grpVelocidade.Text = "Velocidade de escoamento"
                rbtnAuto.Text = "Cálculo automático"
                rbtnManu.Text = "Entrada manual"

                TxtIdioma(0) = "Erro na rotina"

                Text = "Definições Gerais"
            Case AcqIdioma.Inglês
                botCanc.Text = "Cancel"
                botOk.Text = "Ok"

                chkAlgas.Text = "Algae"
                chkColi.Text = "Total coliforms"
                chkDBO.Text = "BOD - biochemical oxygen demand"
                chkFosf.Text = "Total phosphorus"
                chkNitro.Text = "Nitrogen cycle"
                chkOD.Text = "DO - dissolved oxygen"
                chkTDS.Text = "TDS - total dissolved solids"

                grpSimular.Text = "Simulate the following variables"
                grpVelocidade.Text = "Flow velocity"
                rbtnAuto.Text = "Automatic calculation"
                rbtnManu.Text = "Manual input"

                TxtIdioma(0) = "Error in the routine"

                Text = "General Definitions"
            Case AcqIdioma.Espanhol
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                chkAlgas.Text = "Algas"
                chkColi.Text = "Coliformes totales"
                chkDBO.Text = "DBO - demanda bioquímica de oxígeno"
                chkFosf.Text = "Fósforo total"
                chkNitro.Text = "Ciclo del nitrógeno"
                chkOD.Text = "OD - oxígeno disuelto"
                chkTDS.Text = "TDS - sólidos totales disueltos"

                grpSimular.Text = "Simular las siguientes variables"
                grpVelocidade.Text = "Velocidad de flujo"
                rbtnAuto.Text = "Cálculo automático"
                rbtnManu.Text = "Entrada manual"

                TxtIdioma(0) = "Error en la rutina"

                Text = "Definiciones Generales"
        End Select
    End Sub

#End Region

#Region "Botões e Comandos"

    Private Sub botOk_Click(sender As Object, e As EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

#End Region

#Region "Controles"

    ''' <summary>
    ''' All seven checkboxes share this handler, so unticking chkOD after loading sets Mudou just as
    ''' any other box does.
    ''' </summary>
    Private Sub Chk_CheckedChanged(sender As Object, e As EventArgs) Handles chkAlgas.CheckedChanged, chkColi.CheckedChanged, chkDBO.CheckedChanged, chkFosf.CheckedChanged, chkNitro.CheckedChanged, chkOD.CheckedChanged, chkTDS.CheckedChanged
        If Carregou Then
            Mudou = True
        End If
    End Sub

    Private Sub Rbtn_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnAuto.CheckedChanged, rbtnManu.CheckedChanged
        If Carregou Then
            Mudou = True
        End If
    End Sub

#End Region

#Region "Form"

    Private Sub frmDG_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' se apertou o botão ok e se mudou algum valor
            ' Under Mono the OK button's DialogResult closes the form before its Click sets ClicouBotOk.
            If (ClicouBotOk Or DialogResult = DialogResult.OK) And Mudou Then
                ' If OK was pressed but nothing changed, this block is skipped, so the saved
                ' settings and stored results stay as they were.
                ClicouBotOk = False
                With AcqTkG
                    ' A ticked box is stored as 1 and an unticked one as 0, which is the same test
                    ' Load uses when it reads the flags.
                    If chkColi.Checked Then .AcqQual_CalcColi = 1 Else .AcqQual_CalcColi = 0
                    If chkFosf.Checked Then .AcqQual_CalcFosf = 1 Else .AcqQual_CalcFosf = 0
                    If chkDBO.Checked Then .AcqQual_CalcDBO = 1 Else .AcqQual_CalcDBO = 0
                    If chkOD.Checked Then .AcqQual_CalcOD = 1 Else .AcqQual_CalcOD = 0
                    If chkTDS.Checked Then .AcqQual_CalcTDS = 1 Else .AcqQual_CalcTDS = 0
                    If chkAlgas.Checked Then .AcqQual_CalcAlgas = 1 Else .AcqQual_CalcAlgas = 0
                    If chkNitro.Checked Then .AcqQual_CalcNitro = 1 Else .AcqQual_CalcNitro = 0
                    ' The velocity flag is inverted compared with the checkboxes: automatic
                    ' calculation is stored as 0 and manual input as 1.
                    If rbtnAuto.Checked Then .AcqQual_CalcVeloc = 0 Else .AcqQual_CalcVeloc = 1
                End With

                AcqSalvaTkGerais()
                'apaga os resultados do banco de dados:
                AcqApagaResultadosBco()

                AcqMudouRede = True
            End If
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDG_FormClosing." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancelling the close keeps the form open after a failed save, so the user can try
            ' again or press Cancel.
            e.Cancel = True
        End Try
    End Sub

    Private Sub frmDG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' linguagem
        AcqMontaIdioma()

        Try
            With AcqTkG
                ' Only an exact 1 ticks a box, so a stored 2 loads as unticked and would be saved
                ' back as 0.
                chkColi.Checked = .AcqQual_CalcColi = 1
                chkFosf.Checked = .AcqQual_CalcFosf = 1
                chkDBO.Checked = .AcqQual_CalcDBO = 1
                chkOD.Checked = .AcqQual_CalcOD = 1
                chkTDS.Checked = .AcqQual_CalcTDS = 1
                chkAlgas.Checked = .AcqQual_CalcAlgas = 1
                chkNitro.Checked = .AcqQual_CalcNitro = 1
                ' às vezes o banco tem um número que não é um ou zero! então o rbtnAuto manda.
                rbtnAuto.Checked = (.AcqQual_CalcVeloc = 0)
                ' Setting the manual button from the automatic one guarantees that exactly one of
                ' the two is checked, even for odd stored values.
                rbtnManu.Checked = Not rbtnAuto.Checked
            End With

            ' From here on, CheckedChanged events count as user edits.
            Carregou = True
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmDG_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Carregou and Mudou are both still False at this point, so the FormClosing handler
            ' that runs next saves nothing.
            Close()
        End Try
    End Sub

#End Region

End Class
