''' <summary>
''' Shows a network summary window. On load it first fills a language-specific text table and sets
''' the caption and exit button text, then passes the form's first spreadsheet sheet to a shared
''' routine that builds the summary there. The language step must come first, because the error
''' message shown when that build throws takes its prefix from the table.
''' </summary>
Public Class frmResumRede

    ''' <summary>
    ''' Holds 17 texts after AcqMontaIdioma: indices 0-3 are mode names, 4-15 are month names, and
    ''' 16 is the error prefix used on load.
    ''' </summary>
    Private TxtIdioma() As String

    Private Sub AcqMontaIdioma()
        ' ReDim creates indices 0 to 16, which matches the highest index assigned in each language
        ' branch.
        ReDim TxtIdioma(16)
        ' If the language matches none of the three cases, every entry stays Nothing and the
        ' captions keep their designer text; the & on load then treats entry 16 as empty.
        Select Case AcqQualIdioma
            Case modVariaveisAcquaNetComum.AcqIdioma.AcqPrt
                botSair.Text = "Sair"
                TxtIdioma(0) = "Simulação Contínua"
                TxtIdioma(1) = "Planejamento Tático"
                TxtIdioma(2) = "Estados Hidrológicos"
                TxtIdioma(3) = "Calibração"
                ' Month names start at index 4, so month m is at index m+3; for example, March (3)
                ' is at 6.
                TxtIdioma(4) = "Janeiro"
                TxtIdioma(5) = "Fevereiro"
                TxtIdioma(6) = "Março"
                TxtIdioma(7) = "Abril"
                TxtIdioma(8) = "Maio"
                TxtIdioma(9) = "Junho"
                TxtIdioma(10) = "Julho"
                TxtIdioma(11) = "Agosto"
                TxtIdioma(12) = "Setembro"
                TxtIdioma(13) = "Outubro"
                TxtIdioma(14) = "Novembro"
                TxtIdioma(15) = "Dezembro"
                TxtIdioma(16) = "Erro na rotina"
                Me.Text = "Resumo da rede"
            Case modVariaveisAcquaNetComum.AcqIdioma.AcqEng
                botSair.Text = "Exit"
                TxtIdioma(0) = "Continuous Simulation"
                TxtIdioma(1) = "Tactical Planning"
                TxtIdioma(2) = "Hydrological States"
                TxtIdioma(3) = "Calibration"
                TxtIdioma(4) = "January"
                TxtIdioma(5) = "February"
                TxtIdioma(6) = "March"
                TxtIdioma(7) = "April"
                TxtIdioma(8) = "May"
                TxtIdioma(9) = "June"
                TxtIdioma(10) = "July"
                TxtIdioma(11) = "August"
                TxtIdioma(12) = "September"
                TxtIdioma(13) = "October"
                TxtIdioma(14) = "November"
                TxtIdioma(15) = "December"
                TxtIdioma(16) = "Error in the routine"
                Me.Text = "Network summary"
            Case modVariaveisAcquaNetComum.AcqIdioma.AcqEsp
                botSair.Text = "Salir"
                TxtIdioma(0) = "Simulación Continua"
                TxtIdioma(1) = "Planeamiento Táctico"
                TxtIdioma(2) = "Estados Hidrológicos"
                TxtIdioma(3) = "Calibración"
                TxtIdioma(4) = "Enero"
                TxtIdioma(5) = "Febrero"
                TxtIdioma(6) = "Marzo"
                TxtIdioma(7) = "Abril"
                TxtIdioma(8) = "Mayo"
                TxtIdioma(9) = "Junio"
                TxtIdioma(10) = "Julio"
                TxtIdioma(11) = "Agosto"
                TxtIdioma(12) = "Septiembre"
                TxtIdioma(13) = "Octubre"
                TxtIdioma(14) = "Noviembre"
                TxtIdioma(15) = "Diciembre"
                TxtIdioma(16) = "Error en la rutina"
                Me.Text = "Resumen de la red"
        End Select
    End Sub
    
    Private Sub frmResumRede_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'faz o idioma
        AcqMontaIdioma()
        Try
            'CHAMA -UMA SUB QUE SÓ MONTA A PLANILHA
            Call modRotinasAcquaNetComum.AcqMontaPlanResumRede(sprResumRede.Sheets(0))
        Catch ex As Exception
            ' Builds the message from the localized prefix and this routine's name, then the
            ' exception text on a new line.
            MessageBox.Show(TxtIdioma(16) & " frmResumRede_Load." & System.Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Closing here stops a half-built summary from being shown.
            Me.Close()
        End Try

    End Sub

End Class
