<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEsqPrior
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEsqPrior))
        Me.sprEsqPrior = New FarPoint.Win.Spread.FpSpread()
        Me.sprEsqPrior_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.botSair = New System.Windows.Forms.Button()
        CType(Me.sprEsqPrior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprEsqPrior_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sprEsqPrior
        '
        Me.sprEsqPrior.About = "2.5.2009.2005"
        Me.sprEsqPrior.AccessibleDescription = ""
        Me.sprEsqPrior.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprEsqPrior.Location = New System.Drawing.Point(8, 8)
        Me.sprEsqPrior.Name = "sprEsqPrior"
        Me.sprEsqPrior.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprEsqPrior.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprEsqPrior_Sheet1})
        Me.sprEsqPrior.Size = New System.Drawing.Size(622, 444)
        Me.sprEsqPrior.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprEsqPrior.TextTipAppearance = TipAppearance1
        Me.sprEsqPrior.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprEsqPrior_Sheet1
        '
        Me.sprEsqPrior_Sheet1.Reset()
        Me.sprEsqPrior_Sheet1.SheetName = "Sheet1"
        '
        'botSair
        '
        Me.botSair.BackColor = System.Drawing.SystemColors.Control
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(550, 458)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 1
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'frmEsqPrior
        '
        Me.AcceptButton = Me.botSair
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(637, 488)
        Me.Controls.Add(Me.sprEsqPrior)
        Me.Controls.Add(Me.botSair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEsqPrior"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprEsqPrior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprEsqPrior_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sprEsqPrior As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprEsqPrior_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botSair As System.Windows.Forms.Button
End Class
