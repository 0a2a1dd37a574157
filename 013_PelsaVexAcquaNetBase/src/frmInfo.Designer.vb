<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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
    'Pode ser modificado somente usando o Windows Form Designer.  
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.lblNomeLayer = New System.Windows.Forms.Label()
        Me.botOk = New System.Windows.Forms.Button()
        Me.lstvInfo = New System.Windows.Forms.ListView()
        Me.clh1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clh2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'lblNomeLayer
        '
        Me.lblNomeLayer.Location = New System.Drawing.Point(8, 8)
        Me.lblNomeLayer.Name = "lblNomeLayer"
        Me.lblNomeLayer.Size = New System.Drawing.Size(336, 16)
        Me.lblNomeLayer.TabIndex = 2
        Me.lblNomeLayer.Text = "lblNomeLayer"
        '
        'botOk
        '
        Me.botOk.BackColor = System.Drawing.SystemColors.Control
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(264, 228)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'lstvInfo
        '
        Me.lstvInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clh1, Me.clh2})
        Me.lstvInfo.GridLines = True
        Me.lstvInfo.LabelWrap = False
        Me.lstvInfo.Location = New System.Drawing.Point(8, 28)
        Me.lstvInfo.Name = "lstvInfo"
        Me.lstvInfo.Size = New System.Drawing.Size(336, 192)
        Me.lstvInfo.TabIndex = 0
        Me.lstvInfo.UseCompatibleStateImageBehavior = False
        Me.lstvInfo.View = System.Windows.Forms.View.Details
        '
        'clh1
        '
        Me.clh1.Text = ""
        Me.clh1.Width = 134
        '
        'clh2
        '
        Me.clh2.Text = ""
        Me.clh2.Width = 198
        '
        'frmInfo
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.botOk
        Me.ClientSize = New System.Drawing.Size(351, 257)
        Me.Controls.Add(Me.lstvInfo)
        Me.Controls.Add(Me.botOk)
        Me.Controls.Add(Me.lblNomeLayer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNomeLayer As System.Windows.Forms.Label
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents lstvInfo As System.Windows.Forms.ListView
    Friend WithEvents clh1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clh2 As System.Windows.Forms.ColumnHeader
End Class
