<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResumSC
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulários para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResumSC))
        Me.botSair = New System.Windows.Forms.Button()
        Me.sprResum = New FarPoint.Win.Spread.FpSpread()
        Me.sprResum_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.botExpResumDem = New System.Windows.Forms.Button()
        CType(Me.sprResum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResum_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(708, 540)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 0
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'sprResum
        '
        Me.sprResum.About = "2.5.2009.2005"
        Me.sprResum.AccessibleDescription = ""
        Me.sprResum.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.sprResum.Location = New System.Drawing.Point(8, 8)
        Me.sprResum.Name = "sprResum"
        Me.sprResum.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprResum.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResum_Sheet1})
        Me.sprResum.Size = New System.Drawing.Size(780, 528)
        Me.sprResum.TabIndex = 1
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResum.TextTipAppearance = TipAppearance1
        Me.sprResum.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        '
        'botExpResumDem
        '
        Me.botExpResumDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botExpResumDem.Location = New System.Drawing.Point(4, 540)
        Me.botExpResumDem.Name = "botExpResumDem"
        Me.botExpResumDem.Size = New System.Drawing.Size(104, 24)
        Me.botExpResumDem.TabIndex = 2
        Me.botExpResumDem.Text = "botExpResumDem"
        Me.botExpResumDem.UseVisualStyleBackColor = False
        Me.botExpResumDem.Visible = False
        '
        'frmResumSC
        '
        Me.AcceptButton = Me.botSair
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.botExpResumDem)
        Me.Controls.Add(Me.sprResum)
        Me.Controls.Add(Me.botSair)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResumSC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprResum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResum_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents sprResum As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResum_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botExpResumDem As System.Windows.Forms.Button
End Class
