' Shows simulation results as a spreadsheet plus three chart views: a results chart, a CPerm chart
' and a box plot. Load fills the main results sheet, stacks all six controls in one rectangle and
' enables the buttons. Each button builds its view the first time it is clicked, using a flag, and
' then shows only that view. The CPerm and box plot views first fill a hidden sheet of their own
' from the main sheet, and their charts read from that sheet. Each button disables itself and
' re-enables the others.
Imports Steema.TeeChart.Styles
Public Class frmResulSC

    'Chaves indicadoras de existência
    Private ExisteBplot As Boolean
    ''' <summary>
    ''' Together with ExisteBplot, these flags mark which views are already built, so later clicks
    ''' only switch visibility; Load resets all three to False.
    ''' </summary>
    Private ExisteCperm As Boolean
    Private ExisteGraf As Boolean

    ''' <summary>
    ''' Localized messages; index 0 is the error prefix used by Load's Catch block.
    ''' </summary>
    Private TxtIdioma() As String

#Region "Idioma"
    ''' <summary>
    ''' ReDim leaves one Nothing element; if AcqQualIdioma matches none of the three cases, captions
    ''' keep their designer text and TxtIdioma(0) stays Nothing.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(0)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt
                botBplot.Text = "Box Plot"
                botCperm.Text = "CPerm"
                botGraf.Text = "Gráfico"
                botPlan.Text = "Planilha"
                botSair.Text = "Sair"
                TxtIdioma(0) = "Erro na rotina"
                Me.Text = "Resultados"
            Case AcqIdioma.AcqEng
                botBplot.Text = "Box Plot"
                botCperm.Text = "PermC"
                botGraf.Text = "Chart"
                botPlan.Text = "Spreadsheet"
                botSair.Text = "Exit"
                TxtIdioma(0) = "Error in the routine"
                Me.Text = "Results"
            Case AcqIdioma.AcqEsp
                botBplot.Text = "Box Plot"
                botCperm.Text = "CPerm"
                botGraf.Text = "Gráfico"
                botPlan.Text = "Planilla"
                botSair.Text = "Salir"
                TxtIdioma(0) = "Error en la rutina"
                Me.Text = "Resultados"
        End Select
    End Sub
#End Region

#Region "Botões"
    Private Sub botBplot_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles botBplot.Click
        Dim Intervalo As Integer
        If Not ExisteBplot Then
            'Verifica intervalo
            Select Case AcqTkG.AcqIntervalo
                Case 0
                    Intervalo = 12
                Case 1, 2
                    Intervalo = 1
            End Select
            ' The box plot sheet must be filled from the main results sheet before the chart is
            ' built, because AcqMontaBoxPlotResul reads from sprBplot.
            AcqMontaPlanResulBoxPlot(sprBplot.Sheets.Item(0), _
                                    sprResul.Sheets.Item(0), _
                                    AcqTkG.AcqDuracao, _
                                    Intervalo)
            AcqMontaBoxPlotResul(tchBplot, _
                                    sprBplot.Sheets.Item(0), _
                                    AcqTkG.AcqDuracao, _
                                    Intervalo)
            ExisteBplot = True
        End If
        botPlan.Enabled = True
        botGraf.Enabled = True
        botCperm.Enabled = True
        botBplot.Enabled = False
        tchBplot.Visible = True
        ' Processes pending messages so the chart just made visible can paint before the other
        ' views are hidden.
        Application.DoEvents()
        tchResul.Visible = False
        tchCperm.Visible = False
        sprResul.Visible = False
        With tchBplot
            ' The tick step is a tenth of the axis maximum; for example, a maximum of 250 gives
            ' ticks every 25.
            .Axes.Left.Increment = .Axes.Left.Maximum / 10
            .Refresh()
        End With
        tchBplot.Focus()
    End Sub
    Private Sub botCperm_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles botCperm.Click
        If Not ExisteCperm Then
            'Planilha
            AcqMontaPlanResulSCCperm(sprCperm.Sheets.Item(0), sprResul.Sheets.Item(0))

            'Gráfico
            Select Case AcqModelo
                ' Irriga and Aloca pass result type 0, and Qual passes AcqQualTipoResulSC; for any
                ' other model nothing is built, but ExisteCperm is still set, so the build is
                ' never retried.
                Case AcqMod.AcqModIrriga, AcqMod.AcqModAloca
                    AcqMontaCpermResulSC(tchCperm, sprCperm.Sheets.Item(0), _
                                                sprResul.Sheets.Item(0), 0)
                Case AcqMod.AcqModQual
                    AcqMontaCpermResulSC(tchCperm, sprCperm.Sheets.Item(0), _
                                                sprResul.Sheets.Item(0), AcqQualTipoResulSC)
            End Select

            ExisteCperm = True
        End If
        botPlan.Enabled = True
        botGraf.Enabled = True
        botCperm.Enabled = False
        ' Box plot is allowed only when exactly one result set exists: AcqTotResulSC counts it
        ' when AcqResulSist is False, and AcqTotResulSCsist when it is True.
        If (Not AcqResulSist And AcqTotResulSC = 1) Or (AcqResulSist And AcqTotResulSCsist = 1) Then
            botBplot.Enabled = True
        Else
            botBplot.Enabled = False
        End If
        tchResul.Visible = False
        tchCperm.Visible = True
        Application.DoEvents()
        tchBplot.Visible = False
        sprResul.Visible = False
        With tchCperm
            .Axes.Left.Increment = .Axes.Left.Maximum / 10
            ' Both axes get ten steps, so the right axis scales independently of the left.
            .Axes.Right.Increment = .Axes.Right.Maximum / 10
            .Refresh()
        End With
        tchCperm.Focus()
    End Sub
    Private Sub botGraf_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles botGraf.Click
        If Not ExisteGraf Then
            ' Uses the same model-to-result-type choice as the CPerm view; unmatched models leave
            ' the chart empty but still mark it as built.
            Select Case AcqModelo
                Case AcqMod.AcqModIrriga, AcqMod.AcqModAloca
                    AcqMontaGrafResulSC(tchResul, sprResul.Sheets.Item(0), 0)
                Case AcqMod.AcqModQual
                    AcqMontaGrafResulSC(tchResul, sprResul.Sheets.Item(0), AcqQualTipoResulSC)
            End Select

            ExisteGraf = True
        End If
        botPlan.Enabled = True
        botGraf.Enabled = False
        botCperm.Enabled = True
        If (Not AcqResulSist And AcqTotResulSC = 1) Or (AcqResulSist And AcqTotResulSCsist = 1) Then
            botBplot.Enabled = True
        Else
            botBplot.Enabled = False
        End If
        tchResul.Visible = True
        Application.DoEvents()
        tchCperm.Visible = False
        tchBplot.Visible = False
        sprResul.Visible = False
        With tchResul
            .Axes.Left.Increment = .Axes.Left.Maximum / 10
            .Axes.Right.Increment = .Axes.Right.Maximum / 10
            .Refresh()
        End With
        tchResul.Focus()
    End Sub
    Private Sub botPlan_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles botPlan.Click
        ' The sheet was filled in Load, so this button only switches views and has nothing to
        ' build.
        botPlan.Enabled = False
        botGraf.Enabled = True
        botCperm.Enabled = True
        If (Not AcqResulSist And AcqTotResulSC = 1) Or (AcqResulSist And AcqTotResulSCsist = 1) Then
            botBplot.Enabled = True
        Else
            botBplot.Enabled = False
        End If
        tchResul.Visible = False
        tchCperm.Visible = False
        tchBplot.Visible = False
        sprResul.Visible = True
        sprResul.Focus()
    End Sub
#End Region

    Private Sub frmResulSC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before the Try block so TxtIdioma(0) is filled before the Catch message needs it.
        AcqMontaIdioma()
        Try
            ExisteBplot = False
            ExisteCperm = False
            ExisteGraf = False

            ' Fills the main results sheet once; every other view is derived from this sheet.
            AcqMontaPlanResulSC(sprResul.Sheets.Item(0))

            'Redimensiona
            With sprResul
                ' All six controls get the same 780 by 528 rectangle at (8, 8), so exactly one
                ' visible control fills the view area.
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With
            With sprCperm
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With
            With sprBplot
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With
            With tchResul
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With
            With tchCperm
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With
            With tchBplot
                .Height = 528
                .Location = New System.Drawing.Point(8, 8)
                .Width = 780
            End With

            'Botões
            botPlan.Enabled = False
            ' For the AcqQualResulSCcp result type every view button is disabled, which leaves
            ' only the spreadsheet.
            If AcqQualTipoResulSC = AcqQualResulSC.AcqQualResulSCcp Then
                botGraf.Enabled = False
                botCperm.Enabled = False
                botBplot.Enabled = False
            Else
                botGraf.Enabled = True
                botCperm.Enabled = True
                If (Not AcqResulSist And AcqTotResulSC = 1) Or (AcqResulSist And AcqTotResulSCsist = 1) Then
                    botBplot.Enabled = True
                Else
                    botBplot.Enabled = False
                End If
            End If

            tchResul.Visible = False
            tchCperm.Visible = False
            tchBplot.Visible = False
            ' sprCperm and sprBplot are never made visible; they only hold data for their charts.
            sprCperm.Visible = False
            sprBplot.Visible = False
            sprResul.Visible = True
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " frmResulSC_Load." & System.Environment.NewLine & ex.Message, _
                            "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any failure while building the initial sheet closes the form after the message.
            Me.Close()
        End Try
    End Sub
    Private Sub Tch_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles tchResul.DoubleClick, tchCperm.DoubleClick, _
                                        tchBplot.DoubleClick
        ' Matches the sender by control name so one handler opens the TeeChart editor for
        ' whichever chart was double-clicked.
        Select Case CType(sender, Steema.TeeChart.TChart).Name
            Case Me.tchResul.Name
                Me.tchResul.ShowEditor()
            Case Me.tchCperm.Name
                Me.tchCperm.ShowEditor()
            Case Me.tchBplot.Name
                Me.tchBplot.ShowEditor()
        End Select
    End Sub

End Class
