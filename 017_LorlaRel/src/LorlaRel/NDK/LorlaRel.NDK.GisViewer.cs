/*
 * Carries data for a print-page event: the constructor stores the printer, canvas and last-page
 * flag in internal fields, and properties expose them, with LastPage also writable. A nested
 * factory, kept as one static Instance, builds these objects through a virtual method that returns
 * Object, so code holding only the factory can create them.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.Drawing.Drawing2D;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using LorlaRel.NDK;

		/// <summary>
		///   <para>
		///   Object with dedicated information for TGIS_ViewerBmp.Event_PrintPage.
		/// </summary>
		[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisViewer")]
		public class TGIS_PrintPageEventArgs : EventArgs {
  		internal TGIS_Printer 	PrinterRef;
  		internal TGIS_GDI 			CanvasRef;
  		/// <summary>
  		/// Unlike the other two fields, this one can be changed after construction through the
  		/// LastPage setter, so its value after a handler runs may differ from the one passed in.
  		/// </summary>
  		internal Boolean 				LastPageFlag;

		    public TGIS_PrintPageEventArgs(
		        [In] TGIS_Printer _printer,
		        [In] TGIS_GDI     _canvas,
		        [In] Boolean      _lastpage
		      )
		    {
		      	PrinterRef   = _printer;
		        CanvasRef    = _canvas;
		        LastPageFlag = _lastpage;
		    }

		    static TGIS_PrintPageEventArgs()
		    {
		        // Runs the static constructor of the GisViewer units type before this class is
		        // first used.
		        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisViewer).TypeHandle);
		    }

		    /// <summary>
		    ///   <para>
		    ///   Printer.
		    /// </summary>
		    [System.ComponentModel.Browsable(false)]
		    public TGIS_Printer Printer
		      {
		      	get { return PrinterRef; }
		      }

		    /// <summary>
		    ///   <para>
		    ///   Image canvas. The size is a printable area of the printer.
		    /// </summary>
		    [System.ComponentModel.Browsable(false)]
		    public TGIS_GDI Canvas
		      {
		      	get { return CanvasRef; }
		      }

		    /// <summary>
		    ///   <para>
		    ///   True if page is the last in current print job.
		    /// </summary>
		    [System.ComponentModel.Browsable(false)]
		    public Boolean LastPage
		      {
		      	get { return LastPageFlag; }
		      	set { LastPageFlag = value; }
		      }

		[ComVisible(false),
		 CLSCompliant(false)]
		public class PrintPageEventArgsFactory :
		  Elrevia.Delphi.ClassRef {
		  public static TGIS_PrintPageEventArgs.PrintPageEventArgsFactory Instance;

		  public PrintPageEventArgsFactory() {
		    // Records which type this factory stands for, in a field inherited from ClassRef.
		    FInstanceTypeHandle = typeof(TGIS_PrintPageEventArgs).TypeHandle;
		  }

		  static PrintPageEventArgsFactory() {
		    Instance = new TGIS_PrintPageEventArgs.PrintPageEventArgsFactory();
		    // Creating the factory type also starts the outer class's static constructor, so the
		    // GisViewer units initialization runs when either type is first touched.
		    System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_PrintPageEventArgs).TypeHandle);
		  }

		  /// <summary>
		  /// Callers must cast the Object result; derived factories may override this to build
		  /// other argument objects.
		  /// </summary>
		  public virtual Object CreateEventArgs([In] TGIS_Printer _printer, [In] TGIS_GDI _canvas, [In] Boolean _lastpage) {
		    Object result = new TGIS_PrintPageEventArgs(_printer, _canvas, _lastpage);
		    return result;
		  }
		}
		}
}
