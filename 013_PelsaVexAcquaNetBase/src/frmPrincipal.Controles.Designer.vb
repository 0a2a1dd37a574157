Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuGeral As System.Windows.Forms.MenuStrip
    Friend WithEvents tscntGeral As System.Windows.Forms.ToolStripContainer
    Friend WithEvents sttsGeral As System.Windows.Forms.StatusStrip
    Friend WithEvents splcntGeral01 As System.Windows.Forms.SplitContainer
    Friend WithEvents splcntGeral02 As System.Windows.Forms.SplitContainer


    Friend WithEvents ofdGeral As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmnuLeg As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmnuAcqLayImp_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqLaySelec_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqLayDeselec_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqLayIncExc_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqLayRetLeg_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqLayLeBco_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqLayRetBco_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsslblGeralInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblGeralUtmN As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblGeralUtmE As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblGeralEscala As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblGeralGIS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmnuComp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmnuAcqCompSelec_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqCompInfo_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmnuAcqCompDeselec_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuLayers As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents sfdGeral As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ttkvwGis As LorlaRel.NDK.TGIS_ViewerWnd
    Friend WithEvents ttkvwGisMini As LorlaRel.NDK.TGIS_ViewerWnd
    Friend WithEvents ttkclLeg As LorlaRel.NDK.TGIS_ControlLegend
    Friend WithEvents ttkcsEsc As LorlaRel.NDK.TGIS_ControlScale
    Friend WithEvents tsmnuAcqLayExporta_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorZ As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmnuAcqCompZoomArea_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmnuAcqCompZoomPan_cmnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnusepA As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuAreaLim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAreaLimDesenha As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAreaLimEdita As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAreaLimApaga As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuAreaLimCaptura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAreaLimLe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAreaLimSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuAreaLimDentro As System.Windows.Forms.ToolStripMenuItem
End Class
