' Dialog form showing a spreadsheet grid above OK and Cancel buttons, with its captions, messages
' and sheet titles built for the selected language. InitializeComponent lays out the grid and both
' buttons, making OK the Enter key and Cancel the Escape key. AcqMontaIdioma fills the button
' texts and the Titulo and TxtIdioma arrays from the global language and interval settings; it
' must run before those arrays are read, since they are Nothing until its ReDim sizes them. The
' form's state lives in private fields: three Boolean flags, several single-precision arrays and
' the two text arrays. botOk_Click records an OK press in ClicouBotOk, while each button's
' DialogResult closes the dialog.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the controls only; the language-dependent captions are not applied here, so the
    ''' buttons show their designer names until AcqMontaIdioma runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class dispose the window and child controls even if disposing
        ' the component container throws.
        Try
            ' InitializeComponent never assigns components, so it stays Nothing and this check
            ' skips the call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on both paths, disposing and finalizing, so base cleanup is never skipped.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TextTipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDados))
        Me.sprDados = New FarPoint.Win.Spread.FpSpread()
        Me.sprDados_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        CType(Me.sprDados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprDados_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sprDados
        '
        Me.sprDados.About = "2.5.2009.2005"
        Me.sprDados.AccessibleDescription = ""
        Me.sprDados.EditModeReplace = True
        Me.sprDados.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprDados.Location = New System.Drawing.Point(8, 8)
        Me.sprDados.Name = "sprDados"
        Me.sprDados.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprDados.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprDados_Sheet1})
        Me.sprDados.Size = New System.Drawing.Size(780, 528)
        Me.sprDados.TabIndex = 0
        TextTipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TextTipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextTipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprDados.TextTipAppearance = TextTipAppearance1
        Me.sprDados.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(708, 540)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 2
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(620, 540)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'frmDados
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.Controls.Add(Me.sprDados)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprDados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprDados_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events with Handles clauses, as botOk_Click
    ''' does.
    ''' </summary>
    Friend WithEvents sprDados As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprDados_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button

    ''' <summary>
    ''' Booleans start False; ClicouBotOk becomes True only in botOk_Click.
    ''' </summary>
    Dim Carregou As Boolean
    Dim ClicouBotOk As Boolean
    Dim Mudou As Boolean

    ''' <summary>
    ''' Cmax and Vmeta take three indexes, and Cmin, Vmax and Vmin take one; all stay Nothing until
    ''' sized with ReDim.
    ''' </summary>
    Dim Cmax(,,) As Single
    Dim Cmin() As Single
    Dim Vmax() As Single
    Dim Vmeta(,,) As Single
    Dim Vmin() As Single
    Dim Titulo() As String
    Dim TxtIdioma() As String

    ''' <summary>
    ''' Rebuilds every language-dependent text from AcqQualIdioma and AcqTkG.AcqIntervalo, so
    ''' calling it again after either setting changes refreshes the texts.
    ''' </summary>
    Private Sub AcqMontaIdioma()

        'dimensiona os vetores de definição de texto
        ReDim Titulo(46)
        ' ReDim without Preserve discards earlier contents, so each call starts with 47 Titulo and
        ' 42 TxtIdioma entries, all Nothing; upper bound 46 gives indexes 0 to 46.
        ReDim TxtIdioma(41)

        'idioma
        Select Case AcqQualIdioma

            ' The Portuguese branch assigns every index of both arrays, except that Titulo(5)
            ' depends on the interval setting.
            Case AcqIdioma.AcqPrt

                ' If AcqQualIdioma matches none of the three cases, no branch runs and the buttons
                ' keep their designer texts "botCanc" and "botOk".
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "EH"
                TxtIdioma(2) = "Sair"
                TxtIdioma(3) = "O valor não é válido."
                TxtIdioma(4) = "O volume inicial não pode ser menor que o volume mínimo."
                TxtIdioma(5) = "O volume máximo não pode ser menor que o volume inicial."
                ' Messages 6 to 8 are sentence pieces; their wording leaves gaps for a reservoir
                ' name after 6 and a row count after 7.
                TxtIdioma(6) = "Para o reservatório"
                TxtIdioma(7) = "a tabela cota x área x volume será salva com"
                TxtIdioma(8) = "linhas, zerando os valores restantes. Deseja continuar?"
                TxtIdioma(9) = "Uma demanda não pode ter mais de um lançamento para o mesmo nó."
                TxtIdioma(10) = "Em uma demanda, a soma das frações de lançamento deve ser menor ou igual a 1."
                TxtIdioma(11) = "O valor não pode ser nulo."
                TxtIdioma(12) = "O coeficiente de decaimento de coliformes deve ser menor ou igual a 10."
                TxtIdioma(13) = "O coeficiente de decaimento do fósforo deve ser menor ou igual a 10."
                TxtIdioma(14) = "A taxa de decaimento da DBO deve ser menor ou igual a 10."
                TxtIdioma(15) = "A taxa de sedimentação da DBO deve ser menor ou igual a 10."
                TxtIdioma(16) = "O coeficiente de reaeração deve ser menor ou igual a 100."
                TxtIdioma(17) = "A demanda de oxigênio do sedimento deve ser menor ou igual a 1."
                ' The bounds quoted in these texts are plain strings; nothing here ties them to a
                ' numeric check, so a changed limit must also be edited here in each language.
                TxtIdioma(18) = "A taxa de crescimento máximo das algas deve ser maior ou igual a 1 e menor ou igual a 3."
                TxtIdioma(19) = "A taxa de respiração das algas deve ser maior ou igual a 0.05 e menor ou igual a 0.5."
                TxtIdioma(20) = "A produção de oxigênio pelo crescimento das algas deve ser maior ou igual a 1.4 e menor ou igual a 1.8."
                TxtIdioma(21) = "O consumo de oxigênio pela respiração das algas deve ser maior ou igual a 1.6 e menor ou igual a 2.3."
                TxtIdioma(22) = "A presença de nitrogênio deve ser menor ou igual a 0.09."
                TxtIdioma(23) = "A presença de fósforo deve ser maior ou igual a 0.012 e menor ou igual a 0.015."
                TxtIdioma(24) = "O fator da luz disponível para fotossíntese deve ser maior ou igual a 0.4 e menor ou igual a 0.5."
                TxtIdioma(25) = "A intensidade média da luz do dia deve ser menor ou igual a 400."
                TxtIdioma(26) = "A intensidade da luz para o desenvolvimento ótimo das algas deve ser maior ou igual a 250 e menor ou igual a 500."
                TxtIdioma(27) = "A taxa de reação do nitrogênio orgânico deve ser menor ou igual a 10."
                TxtIdioma(28) = "A taxa de reação da amônia deve ser menor ou igual a 10."
                TxtIdioma(29) = "A taxa de reação do nitrito deve ser menor ou igual a 10."
                TxtIdioma(30) = "O coeficiente de meia saturação do nitrogênio deve ser maior ou igual a 0.02 e menor ou igual a 0.4."
                TxtIdioma(31) = "O coeficiente de meia saturação do fósforo deve ser maior ou igual a 0.02 e menor ou igual a 0.1."
                TxtIdioma(32) = "A velocidade deve ser maior que zero."
                TxtIdioma(33) = "O comprimento de cálculo deve ser maior que zero."
                TxtIdioma(34) = "A base menor deve ser maior que zero."
                TxtIdioma(35) = "A declividade do canal deve ser maior que zero."
                TxtIdioma(36) = "O valor do n de Manning deve ser maior que zero."
                TxtIdioma(37) = "O nó de lançamento não pode ser o próprio nó."
                TxtIdioma(38) = "Este reservatório possui pelo menos um volume meta menor que o volume mínimo, o que não é permitido."
                TxtIdioma(39) = "O volume meta não pode ser menor que o volume mínimo."
                TxtIdioma(40) = "Este link possui pelo menos uma capacidade máxima menor que a capacidade mínima, o que não é permitido."
                TxtIdioma(41) = "A capacidade máxima não pode ser menor que a capacidade mínima."

                ' Titles are read by index, so an entry's position must not move; Titulo(11) and
                ' Titulo(39) carry the same caption.
                Titulo(0) = "Reservatórios - Volumes característicos"
                Titulo(1) = "Reservatórios - Tabela cota x área x volume"
                Titulo(2) = "Reservatórios - Prioridade do volume meta"
                Titulo(3) = "Reservatórios - Volume meta (fração do volume máximo)"
                Titulo(4) = "Reservatórios - Vazão natural (m³/s)"
                ' The evaporation unit follows the interval: 0 gives mm/month, 1 mm/day and 2
                ' mm/hour; with any other value, for example 3, no case matches and Titulo(5)
                ' stays Nothing after the ReDim.
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Titulo(5) = "Reservatórios - Taxa de evaporação (mm/mês)"
                    Case 1
                        Titulo(5) = "Reservatórios - Taxa de evaporação (mm/dia)"
                    Case 2
                        Titulo(5) = "Reservatórios - Taxa de evaporação (mm/hora)"
                End Select
                Titulo(6) = "Demandas - Demanda (m³/s)"
                Titulo(7) = "Demandas - Prioridade da demanda"
                Titulo(8) = "Demandas - Lançamento"
                Titulo(9) = "Demandas - Vazão natural (m³/s)"
                Titulo(10) = "Nós de passagem - Vazão natural (m³/s)"
                Titulo(11) = "Links - Características"
                Titulo(12) = "Links - Capacidade máxima (m³/s)"
                Titulo(13) = "Nós de passagem - Lançamento (m³/s)"
                Titulo(14) = "Reservatórios - Condição inicial"
                Titulo(15) = "Demandas - Coliformes (N/100ml)"
                Titulo(16) = "Demandas - Fósforo (mg/l)"
                Titulo(17) = "Demandas - DBO (mg/l)"
                Titulo(18) = "Demandas - OD (mg/l)"
                Titulo(19) = "Demandas - TDS (mg/l)"
                Titulo(20) = "Demandas - Algas (mgChla/l)"
                Titulo(21) = "Demandas - Nitrogênio (mg/l)"
                Titulo(22) = "Demandas - Amônia (mg/l)"
                Titulo(23) = "Demandas - Nitrito (mg/l)"
                Titulo(24) = "Demandas - Nitrato (mg/l)"
                Titulo(25) = "Demandas - Temperatura (°C)"
                Titulo(26) = "Demandas - Tratamento (%)"
                Titulo(27) = "Nós de passagem - Coliformes (N/100ml)"
                Titulo(28) = "Nós de passagem - Fósforo (mg/l)"
                Titulo(29) = "Nós de passagem - DBO (mg/l)"
                Titulo(30) = "Nós de passagem - OD (mg/l)"
                Titulo(31) = "Nós de passagem - TDS (mg/l)"
                Titulo(32) = "Nós de passagem - Algas (mgChla/l)"
                Titulo(33) = "Nós de passagem - Nitrogênio (mg/l)"
                Titulo(34) = "Nós de passagem - Amônia (mg/l)"
                Titulo(35) = "Nós de passagem - Nitrito (mg/l)"
                Titulo(36) = "Nós de passagem - Nitrato (mg/l)"
                Titulo(37) = "Nós de passagem - Temperatura (°C)"
                Titulo(38) = "Nós de passagem - Tratamento (%)"
                Titulo(39) = "Links - Características"
                Titulo(40) = "Links - Coliformes e Fósforo"
                Titulo(41) = "Links - DBO e OD"
                Titulo(42) = "Links - Algas"
                Titulo(43) = "Links - Nitrogênio"
                Titulo(44) = "Reservatórios - Condição original - vazões naturais"
                Titulo(45) = "Demandas - Condição original - vazões naturais"
                Titulo(46) = "Nós de passagem - Condição original - vazões naturais"

            ' The English branch writes messages 0 to 2, 4 and 5 and titles 0 to 7 and 9 to 12;
            ' reading any other index after this branch returns Nothing.
            Case AcqIdioma.AcqEng

                botCanc.Text = "Cancel"
                botOk.Text = "Ok"

                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "HS"
                TxtIdioma(2) = "Exit"
                TxtIdioma(4) = "The initial storage can't be smaller than the minimum storage."
                TxtIdioma(5) = "The maximum storage can't be smaller than the initial storage."

                Titulo(0) = "Reservoirs - Characteristic storages"
                Titulo(1) = "Reservoirs - Table elevation x area x storage"
                Titulo(2) = "Reservoirs - Goal storage priority"
                Titulo(3) = "Reservoirs - Goal storage (fraction of the maximum storage)"
                Titulo(4) = "Reservoirs - Natural flow (m³/s)"
                ' Same unit rule as the Portuguese branch: only interval values 0, 1 and 2 set
                ' Titulo(5).
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Titulo(5) = "Reservoirs - Evaporation rate (mm/month)"
                    Case 1
                        Titulo(5) = "Reservoirs - Evaporation rate (mm/day)"
                    Case 2
                        Titulo(5) = "Reservoirs - Evaporation rate (mm/hour)"
                End Select
                Titulo(6) = "Demands - Demand (m³/s)"
                Titulo(7) = "Demands - Demand's priority"
                Titulo(9) = "Demands - Natural flow (m³/s)"
                Titulo(10) = "Nodes - Natural flow (m³/s)"
                Titulo(11) = "Links - Characteristics"
                Titulo(12) = "Links - Maximum capacity (m³/s)"

            ' The Spanish branch writes the same indexes as the English one, so the same entries
            ' stay Nothing.
            Case AcqIdioma.AcqEsp

                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "EH"
                TxtIdioma(2) = "Salir"
                TxtIdioma(4) = "El volumen inicial no puede ser menor que el volumen mínimo."
                TxtIdioma(5) = "El volumen máximo no puede ser menor que el volumen inicial."

                Titulo(0) = "Almacenamientos - Volúmenes característicos"
                Titulo(1) = "Almacenamientos - Tabla cota x área x volumen"
                Titulo(2) = "Almacenamientos - Prioridad del volumen meta"
                Titulo(3) = "Almacenamientos - Volumen meta (fracción del volumen máximo)"
                Titulo(4) = "Almacenamientos - Caudal natural (m³/s)"
                ' As in the other branches, an interval outside 0 to 2 leaves Titulo(5) unset.
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Titulo(5) = "Almacenamientos - Tasa de evaporación (mm/mes)"
                    Case 1
                        Titulo(5) = "Almacenamientos - Tasa de evaporación (mm/dia)"
                    Case 2
                        Titulo(5) = "Almacenamientos - Tasa de evaporación (mm/hora)"
                End Select
                Titulo(6) = "Demandas - Demanda (m³/s)"
                Titulo(7) = "Demandas - Prioridad de la demanda"
                Titulo(9) = "Demandas - Caudal natural (m³/s)"
                Titulo(10) = "Nudos - Caudal natural (m³/s)"
                Titulo(11) = "Vínculos - Características"
                Titulo(12) = "Vínculos - Capacidad máxima (m³/s)"

        End Select

    End Sub
    ''' <summary>
    ''' Because botOk has DialogResult.OK and is the AcceptButton, a click or Enter also ends
    ''' ShowDialog with OK; this handler only adds the flag. Closing through Cancel or Escape leaves
    ''' ClicouBotOk False.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

End Class
