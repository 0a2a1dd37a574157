Partial Class frmPrincipal
  Inherits System.Windows.Forms.Form

  'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
  'Ele pode ser modificado utilizando o Windows Form Designer.  
  'Não o modifique utilizando o editor de códigos.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
    Me.mnuGeral = New System.Windows.Forms.MenuStrip()
    Me.tscntGeral = New System.Windows.Forms.ToolStripContainer()
    Me.sttsGeral = New System.Windows.Forms.StatusStrip()
    Me.tsslblGeralInfo = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tsslblGeralUtmN = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tsslblGeralUtmE = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tsslblGeralEscala = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tsslblGeralGIS = New System.Windows.Forms.ToolStripStatusLabel()
    Me.splcntGeral01 = New System.Windows.Forms.SplitContainer()
    Me.splcntGeral02 = New System.Windows.Forms.SplitContainer()
    Me.ttkclLeg = New LorlaRel.NDK.TGIS_ControlLegend()
    Me.ttkvwGis = New LorlaRel.NDK.TGIS_ViewerWnd()
    Me.ttkcsEsc = New LorlaRel.NDK.TGIS_ControlScale()
    Me.ttkvwGisMini = New LorlaRel.NDK.TGIS_ViewerWnd()
    Me.cmnuComp = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.tsmnuAcqCompSelec_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqCompInfo_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsmnuAcqCompDeselec_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsmnuAcqCompZoomArea_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqCompZoomPan_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnusepA = New System.Windows.Forms.ToolStripSeparator()
    Me.cmnuAreaLim = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuAreaLimDesenha = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuAreaLimEdita = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuAreaLimApaga = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuSep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.cmnuAreaLimCaptura = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuAreaLimLe = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuAreaLimSalva = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuSep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.cmnuAreaLimDentro = New System.Windows.Forms.ToolStripMenuItem()
    Me.ofdGeral = New System.Windows.Forms.OpenFileDialog()
    Me.cmnuLeg = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.tsmnuAcqLayRetLeg_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLayIncExc_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLayLeBco_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLayImp_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLaySelec_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLayRetBco_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLayExporta_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmnuAcqLayDeselec_cmnu = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmnuLayers = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.sfdGeral = New System.Windows.Forms.SaveFileDialog()
    Me.mnuArea = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaTrabalho = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaTrabalhoAumenta = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaTrabalhoDiminui = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaTrabalhoRede = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaAcumulada = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuComprimento = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuDistancia = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuDistanciaAcumulada = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuSep3a = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAreaLim = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaLimDesenha = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaLimEdita = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaLimApaga = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSep9 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAreaLimCaptura = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaLimLe = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAreaLimSalva = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSep10 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuAreaLimDentro = New System.Windows.Forms.ToolStripMenuItem()
    Me.tscntGeral.SuspendLayout()
    Me.sttsGeral.SuspendLayout()
    Me.splcntGeral01.Panel1.SuspendLayout()
    Me.splcntGeral01.Panel2.SuspendLayout()
    Me.splcntGeral01.SuspendLayout()
    Me.splcntGeral02.Panel1.SuspendLayout()
    Me.splcntGeral02.Panel2.SuspendLayout()
    Me.splcntGeral02.SuspendLayout()
    Me.ttkvwGis.SuspendLayout()
    Me.cmnuComp.SuspendLayout()
    Me.cmnuLeg.SuspendLayout()
    Me.SuspendLayout()
    '
    'mnuGeral
    '
    Me.mnuGeral.BackColor = System.Drawing.SystemColors.Control
    Me.mnuGeral.Location = New System.Drawing.Point(0, 0)
    Me.mnuGeral.Name = "mnuGeral"
    Me.mnuGeral.Size = New System.Drawing.Size(792, 24)
    Me.mnuGeral.TabIndex = 0
    Me.mnuGeral.Text = "MenuStrip1"
    '
    'tscntGeral
    '
    '
    'tscntGeral.BottomToolStripPanel
    '
    Me.tscntGeral.BottomToolStripPanel.BackColor = System.Drawing.SystemColors.Control
    '
    'tscntGeral.ContentPanel
    '
    Me.tscntGeral.ContentPanel.Size = New System.Drawing.Size(792, 0)
    Me.tscntGeral.Dock = System.Windows.Forms.DockStyle.Top
    '
    'tscntGeral.LeftToolStripPanel
    '
    Me.tscntGeral.LeftToolStripPanel.BackColor = System.Drawing.SystemColors.Control
    Me.tscntGeral.Location = New System.Drawing.Point(0, 24)
    Me.tscntGeral.Name = "tscntGeral"
    '
    'tscntGeral.RightToolStripPanel
    '
    Me.tscntGeral.RightToolStripPanel.BackColor = System.Drawing.SystemColors.Control
    Me.tscntGeral.Size = New System.Drawing.Size(792, 25)
    Me.tscntGeral.TabIndex = 1
    Me.tscntGeral.TabStop = False
    '
    'tscntGeral.TopToolStripPanel
    '
    Me.tscntGeral.TopToolStripPanel.BackColor = System.Drawing.SystemColors.Control
    '
    'sttsGeral
    '
    Me.sttsGeral.BackColor = System.Drawing.SystemColors.Control
    Me.sttsGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sttsGeral.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblGeralInfo, Me.tsslblGeralUtmN, Me.tsslblGeralUtmE, Me.tsslblGeralEscala, Me.tsslblGeralGIS})
    Me.sttsGeral.Location = New System.Drawing.Point(0, 544)
    Me.sttsGeral.Name = "sttsGeral"
    Me.sttsGeral.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
    Me.sttsGeral.Size = New System.Drawing.Size(792, 22)
    Me.sttsGeral.SizingGrip = False
    Me.sttsGeral.TabIndex = 2
    '
    'tsslblGeralInfo
    '
    Me.tsslblGeralInfo.AutoSize = False
    Me.tsslblGeralInfo.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.tsslblGeralInfo.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.tsslblGeralInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tsslblGeralInfo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.tsslblGeralInfo.Name = "tsslblGeralInfo"
    Me.tsslblGeralInfo.Size = New System.Drawing.Size(120, 17)
    '
    'tsslblGeralUtmN
    '
    Me.tsslblGeralUtmN.AutoSize = False
    Me.tsslblGeralUtmN.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.tsslblGeralUtmN.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.tsslblGeralUtmN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tsslblGeralUtmN.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.tsslblGeralUtmN.Name = "tsslblGeralUtmN"
    Me.tsslblGeralUtmN.Size = New System.Drawing.Size(120, 17)
    '
    'tsslblGeralUtmE
    '
    Me.tsslblGeralUtmE.AutoSize = False
    Me.tsslblGeralUtmE.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.tsslblGeralUtmE.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.tsslblGeralUtmE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tsslblGeralUtmE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.tsslblGeralUtmE.Name = "tsslblGeralUtmE"
    Me.tsslblGeralUtmE.Size = New System.Drawing.Size(120, 17)
    '
    'tsslblGeralEscala
    '
    Me.tsslblGeralEscala.AutoSize = False
    Me.tsslblGeralEscala.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.tsslblGeralEscala.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.tsslblGeralEscala.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tsslblGeralEscala.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.tsslblGeralEscala.Name = "tsslblGeralEscala"
    Me.tsslblGeralEscala.Size = New System.Drawing.Size(120, 17)
    '
    'tsslblGeralGIS
    '
    Me.tsslblGeralGIS.AutoSize = False
    Me.tsslblGeralGIS.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.tsslblGeralGIS.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.tsslblGeralGIS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tsslblGeralGIS.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.tsslblGeralGIS.Name = "tsslblGeralGIS"
    Me.tsslblGeralGIS.Size = New System.Drawing.Size(240, 17)
    '
    'splcntGeral01
    '
    Me.splcntGeral01.BackColor = System.Drawing.SystemColors.Control
    Me.splcntGeral01.Dock = System.Windows.Forms.DockStyle.Fill
    Me.splcntGeral01.Location = New System.Drawing.Point(0, 49)
    Me.splcntGeral01.Name = "splcntGeral01"
    '
    'splcntGeral01.Panel1
    '
    Me.splcntGeral01.Panel1.BackColor = System.Drawing.SystemColors.Control
    Me.splcntGeral01.Panel1.Controls.Add(Me.splcntGeral02)
    '
    'splcntGeral01.Panel2
    '
    Me.splcntGeral01.Panel2.BackColor = System.Drawing.SystemColors.Control
    Me.splcntGeral01.Panel2.Controls.Add(Me.ttkvwGis)
    Me.splcntGeral01.Size = New System.Drawing.Size(792, 495)
    Me.splcntGeral01.SplitterDistance = 185
    Me.splcntGeral01.TabIndex = 3
    Me.splcntGeral01.TabStop = False
    '
    'splcntGeral02
    '
    Me.splcntGeral02.BackColor = System.Drawing.SystemColors.Control
    Me.splcntGeral02.Dock = System.Windows.Forms.DockStyle.Fill
    Me.splcntGeral02.Location = New System.Drawing.Point(0, 0)
    Me.splcntGeral02.Name = "splcntGeral02"
    Me.splcntGeral02.Orientation = System.Windows.Forms.Orientation.Horizontal
    '
    'splcntGeral02.Panel1
    '
    Me.splcntGeral02.Panel1.BackColor = System.Drawing.SystemColors.Control
    Me.splcntGeral02.Panel1.Controls.Add(Me.ttkclLeg)
    '
    'splcntGeral02.Panel2
    '
    Me.splcntGeral02.Panel2.BackColor = System.Drawing.SystemColors.Control
    Me.splcntGeral02.Panel2.Controls.Add(Me.ttkvwGisMini)
    Me.splcntGeral02.Size = New System.Drawing.Size(185, 495)
    Me.splcntGeral02.SplitterDistance = 339
    Me.splcntGeral02.TabIndex = 0
    Me.splcntGeral02.TabStop = False
    '
    'ttkclLeg
    '
    Me.ttkclLeg.BackColor = System.Drawing.SystemColors.Control
    Me.ttkclLeg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.ttkclLeg.ColorSelected = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.ttkclLeg.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ttkclLeg.FontSubtitle = New System.Drawing.Font("Arial", 7.0!)
    Me.ttkclLeg.FontSubtitleColor = System.Drawing.SystemColors.WindowText
    Me.ttkclLeg.FontTitle = New System.Drawing.Font("Arial", 8.0!)
    Me.ttkclLeg.FontTitleColor = System.Drawing.SystemColors.WindowText
    Me.ttkclLeg.GIS_Layer = Nothing
    Me.ttkclLeg.GIS_Viewer = Me.ttkvwGis
    Me.ttkclLeg.Location = New System.Drawing.Point(0, 0)
    Me.ttkclLeg.Name = "ttkclLeg"
    Me.ttkclLeg.Options = CType(31, LorlaRel.NDK.TGIS_ControlLegendOptions)
    Me.ttkclLeg.ReverseOrder = True
    Me.ttkclLeg.Size = New System.Drawing.Size(185, 339)
    Me.ttkclLeg.Spacing = 3
    Me.ttkclLeg.TabIndex = 0
    Me.ttkclLeg.TabStop = True
    '
    'ttkvwGis
    '
    Me.ttkvwGis.BackColor = System.Drawing.SystemColors.Window
    Me.ttkvwGis.BigExtentMargin = -10
    Me.ttkvwGis.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ttkvwGis.CodePage = 0
    Me.ttkvwGis.Controls.Add(Me.ttkcsEsc)
    Me.ttkvwGis.Copyright = "LorlaRel Developer Kernel. $Version: DK 8.12.0 $ $Copyright   (c)1997-2000 TATU" & _
        "K, (c)2000-2008 LorlaRel Inc. ALL RIGHTS RESERVED. $"
    Me.ttkvwGis.Cursor = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.CursorForDrag = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.CursorForEdit = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.CursorForSelect = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.CursorForUserDefined = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.CursorForZoom = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.CursorForZoomEx = System.Windows.Forms.Cursors.Default
    Me.ttkvwGis.Device = CType(1, LorlaRel.NDK.TGIS_Device)
    Me.ttkvwGis.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ttkvwGis.FullPaint = True
    Me.ttkvwGis.Location = New System.Drawing.Point(0, 0)
    Me.ttkvwGis.MinZoomSize = -5
    Me.ttkvwGis.Mode = CType(0, LorlaRel.NDK.TGIS_ViewerMode)
    Me.ttkvwGis.Name = "ttkvwGis"
    Me.ttkvwGis.OutCodePage = 0
    Me.ttkvwGis.PrinterModeForceBitmap = False
    Me.ttkvwGis.PrinterTileSize = 512
    Me.ttkvwGis.PrintFooter = Nothing
    Me.ttkvwGis.PrintFooterFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ttkvwGis.PrintFooterFontColor = System.Drawing.SystemColors.WindowText
    Me.ttkvwGis.PrintSubtitle = Nothing
    Me.ttkvwGis.PrintSubtitleFont = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ttkvwGis.PrintSubtitleFontColor = System.Drawing.SystemColors.WindowText
    Me.ttkvwGis.PrintTitle = Nothing
    Me.ttkvwGis.PrintTitleFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ttkvwGis.PrintTitleFontColor = System.Drawing.SystemColors.WindowText
    Me.ttkvwGis.Projection = Nothing
    Me.ttkvwGis.RotationAngle = 0R
    Me.ttkvwGis.ScaleAsFloat = 1R
    Me.ttkvwGis.ScaleAsText = "1:1"
    Me.ttkvwGis.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.ttkvwGis.SelectionColor = System.Drawing.Color.White
    Me.ttkvwGis.SelectionPattern = CType(resources.GetObject("ttkvwGis.SelectionPattern"), System.Drawing.Bitmap)
    Me.ttkvwGis.SelectionTransparency = 100
    Me.ttkvwGis.SelectionWidth = 100
    Me.ttkvwGis.Size = New System.Drawing.Size(603, 495)
    Me.ttkvwGis.TabIndex = 0
    Me.ttkvwGis.ViewportOffset = New System.Drawing.Point(0, 0)
    Me.ttkvwGis.ZoomEx = 15.047123889803848R
    '
    'ttkcsEsc
    '
    Me.ttkcsEsc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.ttkcsEsc.DividerColor1 = System.Drawing.Color.Black
    Me.ttkcsEsc.DividerColor2 = System.Drawing.Color.White
    Me.ttkcsEsc.Dividers = 5
    Me.ttkcsEsc.GIS_Viewer = Me.ttkvwGis
    Me.ttkcsEsc.Location = New System.Drawing.Point(2, 325)
    Me.ttkcsEsc.Name = "ttkcsEsc"
    Me.ttkcsEsc.Size = New System.Drawing.Size(130, 30)
    Me.ttkcsEsc.TabIndex = 1
    Me.ttkcsEsc.UnitsTxt = Nothing
    Me.ttkcsEsc.UnitsType = CType(2, LorlaRel.NDK.TGIS_UnitsType)
    '
    'ttkvwGisMini
    '
    Me.ttkvwGisMini.BackColor = System.Drawing.SystemColors.Window
    Me.ttkvwGisMini.BigExtentMargin = -10
    Me.ttkvwGisMini.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ttkvwGisMini.CodePage = 0
    Me.ttkvwGisMini.Copyright = "LorlaRel Developer Kernel. $Version: DK 8.12.0 $ $Copyright   (c)1997-2000 TATU" & _
        "K, (c)2000-2008 LorlaRel Inc. ALL RIGHTS RESERVED. $"
    Me.ttkvwGisMini.Cursor = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.CursorForDrag = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.CursorForEdit = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.CursorForSelect = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.CursorForUserDefined = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.CursorForZoom = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.CursorForZoomEx = System.Windows.Forms.Cursors.Default
    Me.ttkvwGisMini.Device = CType(1, LorlaRel.NDK.TGIS_Device)
    Me.ttkvwGisMini.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ttkvwGisMini.FullPaint = True
    Me.ttkvwGisMini.Location = New System.Drawing.Point(0, 0)
    Me.ttkvwGisMini.MinZoomSize = -5
    Me.ttkvwGisMini.Mode = CType(0, LorlaRel.NDK.TGIS_ViewerMode)
    Me.ttkvwGisMini.Name = "ttkvwGisMini"
    Me.ttkvwGisMini.OutCodePage = 0
    Me.ttkvwGisMini.PrinterModeForceBitmap = False
    Me.ttkvwGisMini.PrinterTileSize = 512
    Me.ttkvwGisMini.PrintFooter = Nothing
    Me.ttkvwGisMini.PrintFooterFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ttkvwGisMini.PrintFooterFontColor = System.Drawing.SystemColors.WindowText
    Me.ttkvwGisMini.PrintSubtitle = Nothing
    Me.ttkvwGisMini.PrintSubtitleFont = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ttkvwGisMini.PrintSubtitleFontColor = System.Drawing.SystemColors.WindowText
    Me.ttkvwGisMini.PrintTitle = Nothing
    Me.ttkvwGisMini.PrintTitleFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ttkvwGisMini.PrintTitleFontColor = System.Drawing.SystemColors.WindowText
    Me.ttkvwGisMini.Projection = Nothing
    Me.ttkvwGisMini.RotationAngle = 0R
    Me.ttkvwGisMini.ScaleAsFloat = 1R
    Me.ttkvwGisMini.ScaleAsText = "1:1"
    Me.ttkvwGisMini.SelectionColor = System.Drawing.Color.White
    Me.ttkvwGisMini.SelectionPattern = CType(resources.GetObject("ttkvwGisMini.SelectionPattern"), System.Drawing.Bitmap)
    Me.ttkvwGisMini.SelectionTransparency = 100
    Me.ttkvwGisMini.SelectionWidth = 100
    Me.ttkvwGisMini.Size = New System.Drawing.Size(185, 152)
    Me.ttkvwGisMini.TabIndex = 0
    Me.ttkvwGisMini.ViewportOffset = New System.Drawing.Point(0, 0)
    Me.ttkvwGisMini.ZoomEx = 15.047123889803848R
    '
    'cmnuComp
    '
    Me.cmnuComp.BackColor = System.Drawing.SystemColors.Control
    Me.cmnuComp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmnuAcqCompSelec_cmnu, Me.tsmnuAcqCompInfo_cmnu, Me.ToolStripSeparator1, Me.tsmnuAcqCompDeselec_cmnu, Me.ToolStripMenuItem1, Me.tsmnuAcqCompZoomArea_cmnu, Me.tsmnuAcqCompZoomPan_cmnu, Me.cmnusepA, Me.cmnuAreaLim})
    Me.cmnuComp.Name = "cmnuComp"
    Me.cmnuComp.Size = New System.Drawing.Size(239, 154)
    '
    'tsmnuAcqCompSelec_cmnu
    '
    Me.tsmnuAcqCompSelec_cmnu.Image = My.Resources.Imagens.PointerSelec
    Me.tsmnuAcqCompSelec_cmnu.Name = "tsmnuAcqCompSelec_cmnu"
    Me.tsmnuAcqCompSelec_cmnu.Size = New System.Drawing.Size(238, 22)
    Me.tsmnuAcqCompSelec_cmnu.Text = "tsmnuAcqCompSelec_cmnu"
    '
    'tsmnuAcqCompInfo_cmnu
    '
    Me.tsmnuAcqCompInfo_cmnu.Image = My.Resources.Imagens.PointerInfo
    Me.tsmnuAcqCompInfo_cmnu.Name = "tsmnuAcqCompInfo_cmnu"
    Me.tsmnuAcqCompInfo_cmnu.Size = New System.Drawing.Size(238, 22)
    Me.tsmnuAcqCompInfo_cmnu.Text = "tsmnuAcqCompInfo_cmnu"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
    '
    'tsmnuAcqCompDeselec_cmnu
    '
    Me.tsmnuAcqCompDeselec_cmnu.Name = "tsmnuAcqCompDeselec_cmnu"
    Me.tsmnuAcqCompDeselec_cmnu.Size = New System.Drawing.Size(238, 22)
    Me.tsmnuAcqCompDeselec_cmnu.Text = "tsmnuAcqCompDeselec_cmnu"
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(235, 6)
    '
    'tsmnuAcqCompZoomArea_cmnu
    '
    Me.tsmnuAcqCompZoomArea_cmnu.Image = My.Resources.Imagens.ZoomArea
    Me.tsmnuAcqCompZoomArea_cmnu.Name = "tsmnuAcqCompZoomArea_cmnu"
    Me.tsmnuAcqCompZoomArea_cmnu.Size = New System.Drawing.Size(238, 22)
    Me.tsmnuAcqCompZoomArea_cmnu.Text = "ZoomArea"
    '
    'tsmnuAcqCompZoomPan_cmnu
    '
    Me.tsmnuAcqCompZoomPan_cmnu.Image = My.Resources.Imagens.ZoomPan
    Me.tsmnuAcqCompZoomPan_cmnu.Name = "tsmnuAcqCompZoomPan_cmnu"
    Me.tsmnuAcqCompZoomPan_cmnu.Size = New System.Drawing.Size(238, 22)
    Me.tsmnuAcqCompZoomPan_cmnu.Text = "Pan"
    '
    'cmnusepA
    '
    Me.cmnusepA.Name = "cmnusepA"
    Me.cmnusepA.Size = New System.Drawing.Size(235, 6)
    '
    'cmnuAreaLim
    '
    Me.cmnuAreaLim.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAreaLimDesenha, Me.cmnuAreaLimEdita, Me.cmnuAreaLimApaga, Me.cmnuSep2, Me.cmnuAreaLimCaptura, Me.cmnuAreaLimLe, Me.cmnuAreaLimSalva, Me.cmnuSep1, Me.cmnuAreaLimDentro})
    Me.cmnuAreaLim.Name = "cmnuAreaLim"
    Me.cmnuAreaLim.Size = New System.Drawing.Size(238, 22)
    Me.cmnuAreaLim.Text = "Área Limite"
    '
    'cmnuAreaLimDesenha
    '
    Me.cmnuAreaLimDesenha.Name = "cmnuAreaLimDesenha"
    Me.cmnuAreaLimDesenha.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimDesenha.Text = "Desenha"
    '
    'cmnuAreaLimEdita
    '
    Me.cmnuAreaLimEdita.Name = "cmnuAreaLimEdita"
    Me.cmnuAreaLimEdita.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimEdita.Text = "Edita"
    '
    'cmnuAreaLimApaga
    '
    Me.cmnuAreaLimApaga.Name = "cmnuAreaLimApaga"
    Me.cmnuAreaLimApaga.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimApaga.Text = "Apaga"
    '
    'cmnuSep2
    '
    Me.cmnuSep2.Name = "cmnuSep2"
    Me.cmnuSep2.Size = New System.Drawing.Size(145, 6)
    '
    'cmnuAreaLimCaptura
    '
    Me.cmnuAreaLimCaptura.Name = "cmnuAreaLimCaptura"
    Me.cmnuAreaLimCaptura.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimCaptura.Text = "Captura"
    '
    'cmnuAreaLimLe
    '
    Me.cmnuAreaLimLe.Name = "cmnuAreaLimLe"
    Me.cmnuAreaLimLe.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimLe.Text = "Lê do Banco..."
    '
    'cmnuAreaLimSalva
    '
    Me.cmnuAreaLimSalva.Name = "cmnuAreaLimSalva"
    Me.cmnuAreaLimSalva.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimSalva.Text = "Salva..."
    '
    'cmnuSep1
    '
    Me.cmnuSep1.Name = "cmnuSep1"
    Me.cmnuSep1.Size = New System.Drawing.Size(145, 6)
    '
    'cmnuAreaLimDentro
    '
    Me.cmnuAreaLimDentro.Name = "cmnuAreaLimDentro"
    Me.cmnuAreaLimDentro.Size = New System.Drawing.Size(148, 22)
    Me.cmnuAreaLimDentro.Text = "Dentro/Fora..."
    '
    'ofdGeral
    '
    Me.ofdGeral.RestoreDirectory = True
    '
    'cmnuLeg
    '
    Me.cmnuLeg.BackColor = System.Drawing.SystemColors.Control
    Me.cmnuLeg.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmnuAcqLayRetLeg_cmnu, Me.tsmnuAcqLayIncExc_cmnu, Me.tsmnuAcqLayLeBco_cmnu, Me.tsmnuAcqLayImp_cmnu, Me.tsmnuAcqLaySelec_cmnu, Me.tsmnuAcqLayDeselec_cmnu})
    Me.cmnuLeg.Name = "cmnuLeg"
    Me.cmnuLeg.Size = New System.Drawing.Size(224, 136)
    '
    'tsmnuAcqLayRetLeg_cmnu
    '
    Me.tsmnuAcqLayRetLeg_cmnu.Name = "tsmnuAcqLayRetLeg_cmnu"
    Me.tsmnuAcqLayRetLeg_cmnu.Size = New System.Drawing.Size(223, 22)
    Me.tsmnuAcqLayRetLeg_cmnu.Text = "tsmnuAcqLayRetLeg_cmnu"
    '
    'tsmnuAcqLayIncExc_cmnu
    '
    Me.tsmnuAcqLayIncExc_cmnu.BackColor = System.Drawing.SystemColors.Control
    Me.tsmnuAcqLayIncExc_cmnu.Name = "tsmnuAcqLayIncExc_cmnu"
    Me.tsmnuAcqLayIncExc_cmnu.Size = New System.Drawing.Size(223, 22)
    Me.tsmnuAcqLayIncExc_cmnu.Text = "tsmnuAcqLayIncExc_cmnu"
    '
    'tsmnuAcqLayLeBco_cmnu
    '
    Me.tsmnuAcqLayLeBco_cmnu.Name = "tsmnuAcqLayLeBco_cmnu"
    Me.tsmnuAcqLayLeBco_cmnu.Size = New System.Drawing.Size(223, 22)
    Me.tsmnuAcqLayLeBco_cmnu.Text = "tsmnuAcqLayLeBco_cmnu"
    '
    'tsmnuAcqLayImp_cmnu
    '
    Me.tsmnuAcqLayImp_cmnu.BackColor = System.Drawing.SystemColors.Control
    Me.tsmnuAcqLayImp_cmnu.Name = "tsmnuAcqLayImp_cmnu"
    Me.tsmnuAcqLayImp_cmnu.Size = New System.Drawing.Size(223, 22)
    Me.tsmnuAcqLayImp_cmnu.Text = "tsmnuAcqLayImp_cmnu"
    '
    'tsmnuAcqLaySelec_cmnu
    '
    Me.tsmnuAcqLaySelec_cmnu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmnuAcqLayRetBco_cmnu, Me.tsmnuAcqLayExporta_cmnu})
    Me.tsmnuAcqLaySelec_cmnu.Name = "tsmnuAcqLaySelec_cmnu"
    Me.tsmnuAcqLaySelec_cmnu.Size = New System.Drawing.Size(223, 22)
    Me.tsmnuAcqLaySelec_cmnu.Text = "tsmnuAcqLaySelec_cmnu"
    '
    'tsmnuAcqLayRetBco_cmnu
    '
    Me.tsmnuAcqLayRetBco_cmnu.Name = "tsmnuAcqLayRetBco_cmnu"
    Me.tsmnuAcqLayRetBco_cmnu.Size = New System.Drawing.Size(222, 22)
    Me.tsmnuAcqLayRetBco_cmnu.Text = "tsmnuAcqLayRetBco_cmnu"
    '
    'tsmnuAcqLayExporta_cmnu
    '
    Me.tsmnuAcqLayExporta_cmnu.Name = "tsmnuAcqLayExporta_cmnu"
    Me.tsmnuAcqLayExporta_cmnu.Size = New System.Drawing.Size(222, 22)
    Me.tsmnuAcqLayExporta_cmnu.Text = "tsmnuAcqLayExporta_cmnu"
    '
    'tsmnuAcqLayDeselec_cmnu
    '
    Me.tsmnuAcqLayDeselec_cmnu.Name = "tsmnuAcqLayDeselec_cmnu"
    Me.tsmnuAcqLayDeselec_cmnu.Size = New System.Drawing.Size(223, 22)
    Me.tsmnuAcqLayDeselec_cmnu.Text = "tsmnuAcqLayDeselec_cmnu"
    '
    'cmnuLayers
    '
    Me.cmnuLayers.BackColor = System.Drawing.SystemColors.Control
    Me.cmnuLayers.Name = "cmnuLayers"
    Me.cmnuLayers.Size = New System.Drawing.Size(61, 4)
    '
    'sfdGeral
    '
    Me.sfdGeral.RestoreDirectory = True
    '
    'mnuArea
    '
    Me.mnuArea.Name = "mnuArea"
    Me.mnuArea.Size = New System.Drawing.Size(194, 22)
    Me.mnuArea.Tag = "area"
    Me.mnuArea.Text = "Área (km²)"
    '
    'mnuAreaTrabalho
    '
    Me.mnuAreaTrabalho.Name = "mnuAreaTrabalho"
    Me.mnuAreaTrabalho.Size = New System.Drawing.Size(194, 22)
    Me.mnuAreaTrabalho.Text = "Área de Trabalho"
    '
    'mnuAreaTrabalhoAumenta
    '
    Me.mnuAreaTrabalhoAumenta.Name = "mnuAreaTrabalhoAumenta"
    Me.mnuAreaTrabalhoAumenta.Size = New System.Drawing.Size(194, 22)
    Me.mnuAreaTrabalhoAumenta.Text = "Aumenta Área de Trabalho"
    '
    'mnuAreaTrabalhoDiminui
    '
    Me.mnuAreaTrabalhoDiminui.Name = "mnuAreaTrabalhoDiminui"
    Me.mnuAreaTrabalhoDiminui.Size = New System.Drawing.Size(194, 22)
    Me.mnuAreaTrabalhoDiminui.Text = "Diminui Área de Trabalho"
    '
    'mnuAreaTrabalhoRede
    '
    Me.mnuAreaTrabalhoRede.Name = "mnuAreaTrabalhoRede"
    Me.mnuAreaTrabalhoRede.Size = New System.Drawing.Size(194, 22)
    Me.mnuAreaTrabalhoRede.Text = "Ajusta Área de Trabalho pela rede"
    '
    'mnuAreaAcumulada
    '
    Me.mnuAreaAcumulada.Name = "mnuAreaAcumulada"
    Me.mnuAreaAcumulada.Size = New System.Drawing.Size(194, 22)
    Me.mnuAreaAcumulada.Tag = "area acumulada"
    Me.mnuAreaAcumulada.Text = "Área Acumulada (km²)"
    '
    'mnuComprimento
    '
    Me.mnuComprimento.Name = "mnuComprimento"
    Me.mnuComprimento.Size = New System.Drawing.Size(194, 22)
    Me.mnuComprimento.Tag = "comprimento"
    Me.mnuComprimento.Text = "Comprimento (km)"
    '
    'mnuDistancia
    '
    Me.mnuDistancia.Name = "mnuDistancia"
    Me.mnuDistancia.Size = New System.Drawing.Size(194, 22)
    Me.mnuDistancia.Tag = "distancia"
    Me.mnuDistancia.Text = "Distância"
    '
    'mnuDistanciaAcumulada
    '
    Me.mnuDistanciaAcumulada.Name = "mnuDistanciaAcumulada"
    Me.mnuDistanciaAcumulada.Size = New System.Drawing.Size(194, 22)
    Me.mnuDistanciaAcumulada.Tag = "distancia acumulada"
    Me.mnuDistanciaAcumulada.Text = "Distância Acumulada"
    '
    'mnuSep3
    '
    Me.mnuSep3.Name = "mnuSep3"
    Me.mnuSep3.Size = New System.Drawing.Size(191, 6)
    '
    'mnuSep3a
    '
    Me.mnuSep3a.Name = "mnuSep3a"
    Me.mnuSep3a.Size = New System.Drawing.Size(6, 6)
    '
    'mnuAreaLim
    '
    Me.mnuAreaLim.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAreaLimDesenha, Me.mnuAreaLimEdita, Me.mnuAreaLimApaga, Me.mnuSep9, Me.mnuAreaLimCaptura, Me.mnuAreaLimLe, Me.mnuAreaLimSalva, Me.mnuSep10, Me.mnuAreaLimDentro})
    Me.mnuAreaLim.Name = "mnuAreaLim"
    Me.mnuAreaLim.Size = New System.Drawing.Size(194, 22)
    Me.mnuAreaLim.Text = "Área Limite"
    '
    'mnuAreaLimDesenha
    '
    Me.mnuAreaLimDesenha.Name = "mnuAreaLimDesenha"
    Me.mnuAreaLimDesenha.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimDesenha.Text = "Desenha"
    '
    'mnuAreaLimEdita
    '
    Me.mnuAreaLimEdita.Name = "mnuAreaLimEdita"
    Me.mnuAreaLimEdita.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimEdita.Text = "Edita"
    '
    'mnuAreaLimApaga
    '
    Me.mnuAreaLimApaga.Name = "mnuAreaLimApaga"
    Me.mnuAreaLimApaga.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimApaga.Text = "Apaga"
    '
    'mnuSep9
    '
    Me.mnuSep9.Name = "mnuSep9"
    Me.mnuSep9.Size = New System.Drawing.Size(145, 6)
    '
    'mnuAreaLimCaptura
    '
    Me.mnuAreaLimCaptura.Name = "mnuAreaLimCaptura"
    Me.mnuAreaLimCaptura.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimCaptura.Text = "Captura"
    '
    'mnuAreaLimLe
    '
    Me.mnuAreaLimLe.Name = "mnuAreaLimLe"
    Me.mnuAreaLimLe.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimLe.Text = "Lê do Banco..."
    '
    'mnuAreaLimSalva
    '
    Me.mnuAreaLimSalva.Name = "mnuAreaLimSalva"
    Me.mnuAreaLimSalva.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimSalva.Text = "Salva..."
    '
    'mnuSep10
    '
    Me.mnuSep10.Name = "mnuSep10"
    Me.mnuSep10.Size = New System.Drawing.Size(145, 6)
    '
    'mnuAreaLimDentro
    '
    Me.mnuAreaLimDentro.Name = "mnuAreaLimDentro"
    Me.mnuAreaLimDentro.Size = New System.Drawing.Size(148, 22)
    Me.mnuAreaLimDentro.Text = "Dentro/Fora..."
    '
    'frmPrincipal
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(792, 566)
    Me.Controls.Add(Me.splcntGeral01)
    Me.Controls.Add(Me.sttsGeral)
    Me.Controls.Add(Me.tscntGeral)
    Me.Controls.Add(Me.mnuGeral)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MainMenuStrip = Me.mnuGeral
    Me.Name = "frmPrincipal"
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.tscntGeral.ResumeLayout(False)
    Me.tscntGeral.PerformLayout()
    Me.sttsGeral.ResumeLayout(False)
    Me.sttsGeral.PerformLayout()
    Me.splcntGeral01.Panel1.ResumeLayout(False)
    Me.splcntGeral01.Panel2.ResumeLayout(False)
    Me.splcntGeral01.ResumeLayout(False)
    Me.splcntGeral02.Panel1.ResumeLayout(False)
    Me.splcntGeral02.Panel2.ResumeLayout(False)
    Me.splcntGeral02.ResumeLayout(False)
    Me.ttkvwGis.ResumeLayout(False)
    Me.cmnuComp.ResumeLayout(False)
    Me.cmnuLeg.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
