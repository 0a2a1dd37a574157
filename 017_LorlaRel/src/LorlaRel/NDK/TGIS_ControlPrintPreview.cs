/*
 * A Windows Forms panel that shows one printed page as a scaled picture with a drop shadow.
 * Preview swaps the PrintDocument's controller for a PreviewPrintController and wraps the document
 * in TGIS_PrinterPreview. It stores that preview's page geometry in fields, has the viewer print
 * into it, loads the resulting metafile into previewPicture, then calls OnResize. OnResize uses
 * the stored geometry to scale and centre pagePanel, the two shadow strips and the picture, and
 * does nothing until Preview has stored a non-zero page size.
 */
using System;

namespace LorlaRel.NDK
{
    using Elrevia.Delphi;
    using System.Runtime.CompilerServices;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
    using LorlaRel.NDK.Units;
    
    
    /// <summary>
    /// Printer preview control.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlPrintPreview")]
    public class TGIS_ControlPrintPreview : System.Windows.Forms.Panel
    {
        
        /// <summary>
        /// Creates TGIS_ControlPrintPreview instances through CreateInstance, and records the type
        /// handle of that class in FInstanceTypeHandle.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class ControlPrintPreviewFactory : ClassRef
        {
            
            public static ControlPrintPreviewFactory Instance;

            /// <summary>
            /// Besides setting Instance, this forces the static constructor of
            /// TGIS_ControlPrintPreview to run, which in turn runs the GisControlPrintPreview
            /// unit's class constructor.
            /// </summary>
            static ControlPrintPreviewFactory()
            {
                ControlPrintPreviewFactory.Instance = new ControlPrintPreviewFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ControlPrintPreview).TypeHandle);
            }
            
            public ControlPrintPreviewFactory()
            {
                this.FInstanceTypeHandle = typeof(TGIS_ControlPrintPreview).TypeHandle;
            }
            
            public virtual object CreateInstance()
            {
                object o = new TGIS_ControlPrintPreview();
                return o;
            }
        }
        
        /// <summary>
        /// Backing field for GIS_Viewer; Preview and Print do nothing while it is null.
        /// </summary>
        internal TGIS_Viewer gisViewer;
        
        /// <summary>
        /// Set by each successful Preview call and read by IsLastPage; false until the first
        /// preview.
        /// </summary>
        internal bool lastPageReached;
        
        internal System.Windows.Forms.Panel pagePanel;
        
        internal System.Windows.Forms.PictureBox previewPicture;
        
        internal System.Windows.Forms.Panel rightShadow;
        
        internal System.Windows.Forms.Panel bottomShadow;
        
        /// <summary>
        /// Unscaled picture width from the printer preview; OnResize multiplies it by zoom, and
        /// Preview uses the larger of width and height as the tile size.
        /// </summary>
        internal int pageWidth;
        
        internal int pageHeight;
        
        /// <summary>
        /// Full page size in printer units; while either dimension is zero, OnResize returns
        /// without laying anything out.
        /// </summary>
        internal System.Drawing.Size pageSize;
        
        /// <summary>
        /// Only Left and Top are used, to offset the picture inside the page outline by the
        /// unprintable margin.
        /// </summary>
        internal System.Drawing.Rectangle printArea;
        
        /// <summary>
        /// When true, the next OnPaint runs OnResize once and then clears the flag.
        /// </summary>
        internal bool needsLayout;
        
        static TGIS_ControlPrintPreview()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlPrintPreview).TypeHandle);
        }
        
        /// <summary>
        /// Returns true only when at least one printer is installed and a fresh PrintDocument
        /// reports valid settings; the temporary document is freed in finally, even if the check
        /// throws.
        /// </summary>
        internal bool IsPrinterInstalled()
        {
            bool Result = true;
            bool myresult;
            System.Drawing.Printing.PrintDocument document = new System.Drawing.Printing.PrintDocument();
            try
            {
                myresult = ((System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0) && (document.PrinterSettings.IsValid == Result)) ? true : false;
            }
            finally
            {
                object t = document;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref t);
                document = t as System.Drawing.Printing.PrintDocument;
            }
            return myresult;
        }
        
        #region Designer Support Code
        
        /// <summary>
        /// Public entry point for the protected OnResize, so outside code can force a relayout.
        /// </summary>
        public void ResizeEx(System.EventArgs _e)
        {
            OnResize(_e);
        }
        
        /// <summary>
        /// Triggered on resize.
        /// </summary>
        /// <param name="_e">
        /// event arguments
        /// </param>
        protected override void OnResize(System.EventArgs _e)
        {
            double zoom;
            double dx;
            double dy;
            
            // Avoids dividing by zero before Preview has supplied a page size.
            if ((pageSize.Width == 0) || (pageSize.Height == 0))
            {
                return;
            }
            
            // A 26 px margin is kept, and the smaller ratio wins so the whole page fits. Example:
            // a 526x326 panel and a 1000x800 page give dx 0.5 and dy 0.375, so zoom is 0.375.
            dx = ((double)(this.Width - 26)) / ((double)pageSize.Width);
            dy = ((double)(this.Height - 26)) / ((double)pageSize.Height);
            zoom = System.Math.Min(dx, dy);
            
            // With the example zoom, pagePanel becomes 375x300 and is centred at left (526-375)/2
            // = 75, top (326-300)/2 = 13.
            pagePanel.Width = ((int)(System.Math.Round((double)(pageSize.Width * zoom))));
            pagePanel.Height = ((int)(System.Math.Round((double)(pageSize.Height * zoom))));
            
            pagePanel.Left = ((this.Width - pagePanel.Width) / 2);
            pagePanel.Top = ((this.Height - pagePanel.Height) / 2);
            
            // Two 5 px strips sit along the right and bottom edges, each shifted 5 px from the
            // page corner; together they cover the lower-right corner and form a drop shadow.
            rightShadow.Width = 5;
            rightShadow.Height = (pagePanel.Height - 5);
            rightShadow.Top = (pagePanel.Top + 5);
            rightShadow.Left = (pagePanel.Left + pagePanel.Width);
            
            bottomShadow.Width = pagePanel.Width;
            bottomShadow.Height = 5;
            bottomShadow.Top = (pagePanel.Top + pagePanel.Height);
            bottomShadow.Left = (pagePanel.Left + 5);
            
            
            // The picture uses the same zoom and is shifted by the scaled printArea offset.
            // Example: printArea.Left 40 at zoom 0.375 moves it 15 px right of the page's left
            // edge.
            previewPicture.Width = ((int)(System.Math.Round((double)(pageWidth * zoom))));
            previewPicture.Height = ((int)(System.Math.Round((double)(pageHeight * zoom))));
            
            previewPicture.Left = ((int)((pagePanel.Left + System.Math.Round((double)(printArea.Left * zoom)))));
            previewPicture.Top = ((int)((pagePanel.Top + System.Math.Round((double)(printArea.Top * zoom)))));
        }
        
        /// <summary>
        /// Triggered on paint.
        /// </summary>
        /// <param name="_e">
        /// event arguments
        /// </param>
        protected override void OnPaint(System.Windows.Forms.PaintEventArgs _e)
        {
            // A deferred layout runs here, so geometry set while the control could not lay out is
            // applied before drawing; PaintEventArgs is passed as plain EventArgs.
            if (needsLayout)
            {
                OnResize(_e);
                needsLayout = false;
            }
            
            base.OnPaint(_e);
        }
        
        #endregion
        
        /// <summary>
        /// Preview with given printer.
        /// </summary>
        /// <param name="_printer">
        /// printer or print preview component
        /// </param>
        /// <param name="_pagenumber">
        /// consecutive page number
        /// </param>
        /// <returns>
        /// page title
        /// </returns>
        public virtual string Preview([System.Runtime.InteropServices.In()] System.Drawing.Printing.PrintDocument _printer, [System.Runtime.InteropServices.In()] int _pagenumber)
        {
            string myresult = default(string);
            System.Drawing.Printing.PreviewPrintController previewcontroller;
            System.Drawing.Printing.PrintController oldprintercontroller;
            int oldbuffer;
            int newbuffer;
            
            // Needs a viewer and a page number of at least 1; otherwise it returns null and leaves
            // the current image and last-page flag unchanged.
            if ((GIS_Viewer != null) && (_pagenumber >= 1))
            {
                // The document's own controller is swapped for a PreviewPrintController for the
                // duration of the call, and restored in the outer finally.
                previewcontroller = new System.Drawing.Printing.PreviewPrintController();
                oldprintercontroller = _printer.PrintController;
                _printer.PrintController = previewcontroller;
                TGIS_PrinterPreview printerpreview = default(TGIS_PrinterPreview);
                Elrevia.Vcl.TMemoryStream stream = default(Elrevia.Vcl.TMemoryStream);
                try
                {
                    printerpreview = new TGIS_PrinterPreview(_printer);
                    // Geometry is copied into fields before printing, so OnResize can use it after
                    // printerpreview is freed.
                    pageWidth = printerpreview.PageWidth;
                    pageHeight = printerpreview.PageHeight;
                    pageSize = printerpreview.PageSize;
                    printArea = printerpreview.PrintArea;
                    printerpreview.PageNumber = _pagenumber;
                    // PrinterTileSize is set to the larger page dimension only while Print runs,
                    // and the inner finally restores it even if Print throws.
                    oldbuffer = this.GIS_Viewer.PrinterTileSize;
                    try
                    {
                        newbuffer = System.Math.Max(((int)(pageWidth)), ((int)(pageHeight)));
                        this.GIS_Viewer.PrinterTileSize = newbuffer;
                        this.GIS_Viewer.Print(printerpreview);
                    }
                    finally
                    {
                        this.GIS_Viewer.PrinterTileSize = oldbuffer;
                    }
                    
                    myresult = printerpreview.Title;
                    // IsLastPage turns true when the preview's PageNumber equals 9999 after
                    // printing, or when the viewer is empty.
                    lastPageReached = ((printerpreview.PageNumber == 9999) || (GIS_Viewer.IsEmpty));
                    // The metafile is written into a memory stream, and the stream is rewound to 0
                    // so Image.FromStream reads from its start.
                    stream = new Elrevia.Vcl.TMemoryStream();
                    try
                    {
                        printerpreview.Metafile.SaveToStream(stream);
                        stream.Position = 0L;
                        previewPicture.Image = System.Drawing.Image.FromStream((Elrevia.Vcl.TStream)stream);
                    }
                    catch
                    {
                        // If saving or loading the image fails, the stream is freed here and the
                        // exception is rethrown to the caller.
                        object t = stream;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref t);
                        stream = t as Elrevia.Vcl.TMemoryStream;
                        throw;
                    }
                }
                finally
                {
                    // Runs on success and on failure: it frees the printer preview, restores the
                    // document's original controller and then frees the preview controller.
                    object t = printerpreview;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref t);
                    printerpreview = t as TGIS_PrinterPreview;
                    _printer.PrintController = oldprintercontroller;
                    object t1 = previewcontroller;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref t1);
                    previewcontroller = t1 as System.Drawing.Printing.PreviewPrintController;
                }
                
                // Reached only when no exception escaped, and lays out the new image using the
                // geometry just stored.
                OnResize(new System.EventArgs());
            }
            
            return myresult;
        }
        
        /// <summary>
        /// Call standard GIS_Viewer Print method.
        /// </summary>
        public void Print()
        {
            // Hands off to the viewer's own parameterless Print and does nothing when no viewer is
            // set.
            if (GIS_Viewer != null)
            {
                GIS_Viewer.Print();
            }
        }
        
        /// <summary>
        /// True if last page has been previewed.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public bool IsLastPage
        {
            get
            {
                bool myresult = lastPageReached;
                return myresult;
            }
        }
        
        /// <summary>
        /// True if printer is connected.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public bool IsPrinter
        {
            get
            {
                // Rechecks the printers on every read, creating and freeing a PrintDocument each
                // time.
                bool myresult = IsPrinterInstalled();
                return myresult;
            }
        }
        
        /// <summary>
        /// Reference to LorlaRel Viewer.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public TGIS_Viewer GIS_Viewer
        {
            get
            {
                // Reading or setting this does not touch the layout; a new viewer is used from the
                // next Preview or Print call.
                TGIS_Viewer myresult = gisViewer;
                return myresult;
            }
            set
            {
                gisViewer = value;
            }
        }
        
        /// <summary>
        /// Standard Dock of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public override System.Windows.Forms.DockStyle Dock
        {
            // Dock, Anchor, BackColor and ContextMenu override the Panel members only to pass
            // values through unchanged while marking them Browsable.
            get
            {
                System.Windows.Forms.DockStyle myresult = base.Dock;
                return myresult;
            }
            set
            {
                base.Dock = value;
            }
        }
        
        /// <summary>
        /// Standard Anchor of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public override System.Windows.Forms.AnchorStyles Anchor
        {
            get
            {
                System.Windows.Forms.AnchorStyles myresult = base.Anchor;
                return myresult;
            }
            set
            {
                base.Anchor = value;
            }
        }
        
        /// <summary>
        /// Standard BoarderStyle of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public System.Windows.Forms.BorderStyle BorderStyle
        {
            get
            {
                // Declared without override, so it hides the Panel member; code holding a
                // base-typed reference skips this property, though both reach the same base value.
                System.Windows.Forms.BorderStyle myresult = base.BorderStyle;
                return myresult;
            }
            set
            {
                base.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Standard Backcolor of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public override System.Drawing.Color BackColor
        {
            get
            {
                System.Drawing.Color myresult = base.BackColor;
                return myresult;
            }
            set
            {
                base.BackColor = value;
            }
        }
        
        /// <summary>
        /// Standard Enabled of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public bool Enabled
        {
            get
            {
                // Like BorderStyle, this hides the base member rather than overriding it and reads
                // and writes base.Enabled directly.
                bool myresult = base.Enabled;
                return myresult;
            }
            set
            {
                base.Enabled = value;
            }
        }
        
        /// <summary>
        /// Standard Context Menu of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public override System.Windows.Forms.ContextMenu ContextMenu
        {
            get
            {
                System.Windows.Forms.ContextMenu myresult = base.ContextMenu;
                return myresult;
            }
            set
            {
                base.ContextMenu = value;
            }
        }
        
        /// <summary>
        /// Standard TabStop of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public bool TabStop
        {
            get
            {
                // Hides the base TabStop and only forwards to it.
                bool myresult = base.TabStop;
                return myresult;
            }
            set
            {
                base.TabStop = value;
            }
        }
        
        /// <summary>
        /// Standard TabIndex of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public int TabIndex
        {
            get
            {
                // Hides the base TabIndex and only forwards to it.
                int myresult = base.TabIndex;
                return myresult;
            }
            set
            {
                base.TabIndex = value;
            }
        }
        
        /// <summary>
        /// Standard Visible of Panel.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public bool Visible
        {
            get
            {
                // Hides the base Visible and only forwards to it, so showing or hiding the control
                // does not trigger a relayout here.
                bool myresult = base.Visible;
                return myresult;
            }
            set
            {
                base.Visible = value;
            }
        }
    }
}
