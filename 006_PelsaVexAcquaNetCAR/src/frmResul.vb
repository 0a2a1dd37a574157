''' <summary>
''' Shows the risk aversion curve results in one of two views, a spreadsheet or a chart, placed at
''' the same position and size with only one visible at a time. On load the form sets its texts for
''' the chosen language, fills the first sheet and starts in spreadsheet view. The chart is built
''' from that first sheet only on the first switch to chart view, as tracked by ExisteGraf. In each
''' view the button that leads to it is disabled, so the two buttons always point to the hidden
''' view.
''' </summary>
Public Class frmResul
    Inherits System.Windows.Forms.Form
    Private ExisteGraf As Boolean
    Private TxtIdioma() As String


    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub AcqMontaIdioma()
        ' Only one text slot is needed, the error prefix. If the language matches no case, the
        ' designer texts remain and TxtIdioma(0) stays Nothing.
        ReDim TxtIdioma(0)
        Select Case AcquaNetComum.modVariaveisAcquaNetComum.AcqQualIdioma
            Case AcquaNetComum.modVariaveisAcquaNetComum.AcqIdioma.Portugues
                botGraf.Text = "Gráfico"
                botPlan.Text = "Planilha"
                botSair.Text = "Sair"

                TxtIdioma(0) = "Erro na rotina"

                Me.Text = "Resultados - Curvas de Aversão a Risco (% do Volume Útil)"

            Case AcquaNetComum.modVariaveisAcquaNetComum.AcqIdioma.Ingles
                botGraf.Text = "Chart"
                botPlan.Text = "Spreadsheet"
                botSair.Text = "Exit"

                TxtIdioma(0) = "Error in the routine"

                Me.Text = "Results - Risk Aversion Curves (% of Useful Volume)"

            Case AcquaNetComum.modVariaveisAcquaNetComum.AcqIdioma.Esp
                botGraf.Text = "Gráfico"
                botPlan.Text = "Planilla"
                botSair.Text = "Salir"

                TxtIdioma(0) = "Error en la rutina"

                Me.Text = "Resultados - Curvas de Aversión al Riesgo (% del Volumen Útil)"

        End Select
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub botGraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botGraf.Click
        If Not ExisteGraf Then
            AcqMontaGrafResulCAR(tchResul, sprResul.Sheets(0))
            ExisteGraf = True
        End If
        botPlan.Enabled = True
        botGraf.Enabled = False
        tchResul.Visible = True
        ' Pending window messages are processed so the chart can appear before the spreadsheet is
        ' hidden.
        System.Windows.Forms.Application.DoEvents()
        sprResul.Visible = False
        With tchResul
            ' The left axis steps by a tenth of its maximum, so a maximum of 100 gives a step of
            ' 10. This is recomputed on every switch to the chart.
            .Axes.Left.Increment = .Axes.Left.Maximum / 10
            .Refresh()
        End With
        tchResul.Focus()
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub botPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botPlan.Click
        botPlan.Enabled = False
        botGraf.Enabled = True
        tchResul.Visible = False
        sprResul.Visible = True
        sprResul.Focus()
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub frmResul_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs before the Try so that TxtIdioma(0) already holds the localized prefix when
        ' the Catch builds its message.
        AcqMontaIdioma()

        Try
            ExisteGraf = False

            AcqMontaPlanResulCAR(sprResul.Sheets(0))
            With sprResul
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With

            With tchResul
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With

            botPlan.Enabled = False
            botGraf.Enabled = True
            tchResul.Visible = False
            sprResul.Visible = True
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmResul_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any failure while filling or laying out the views closes the form after the message.
            Me.Close()
        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub tchResul_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tchResul.DoubleClick
        ' A double click opens the chart control's own editor at run time.
        tchResul.ShowEditor()
    End Sub

End Class
