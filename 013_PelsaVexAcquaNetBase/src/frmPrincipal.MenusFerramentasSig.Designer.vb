Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Private WithEvents mnuAreaTrabalho As ToolStripMenuItem
    Private WithEvents mnuAreaTrabalhoAumenta As ToolStripMenuItem
    Private WithEvents mnuAreaTrabalhoDiminui As ToolStripMenuItem
    Private WithEvents mnuAreaTrabalhoRede As ToolStripMenuItem
    Private WithEvents mnuArea As ToolStripMenuItem
    Private WithEvents mnuAreaAcumulada As ToolStripMenuItem
    Private WithEvents mnuComprimento As ToolStripMenuItem
    Private WithEvents mnuDistancia As ToolStripMenuItem
    Private WithEvents mnuDistanciaAcumulada As ToolStripMenuItem
    Private WithEvents mnuSep3 As ToolStripSeparator
    Private WithEvents mnuSep3a As ToolStripSeparator
    Private WithEvents mnuAreaLim As ToolStripMenuItem
    Private WithEvents mnuAreaLimDesenha As ToolStripMenuItem
    Private WithEvents mnuAreaLimEdita As ToolStripMenuItem
    Private WithEvents mnuAreaLimApaga As ToolStripMenuItem
    Private WithEvents mnuSep9 As ToolStripSeparator
    Private WithEvents mnuAreaLimCaptura As ToolStripMenuItem
    Private WithEvents mnuAreaLimLe As ToolStripMenuItem
    Private WithEvents mnuAreaLimSalva As ToolStripMenuItem
    Private WithEvents mnuSep10 As ToolStripSeparator
    Private WithEvents mnuAreaLimDentro As ToolStripMenuItem
End Class
