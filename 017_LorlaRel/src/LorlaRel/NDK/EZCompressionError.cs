using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

using System.Windows.Forms;
using System.Drawing.Imaging;
#if !COMPACT_FRAMEWORK
#endif

using LorlaRel.Utils;
using LorlaRel.NDK;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Delphi.Exceptions;
using Elrevia.Vcl;
namespace LorlaRel.NDK
{
    using Elrevia.Delphi;
    using System;
    using System.Runtime.InteropServices;


    /// <summary>
    /// EZCompressionError
    /// </summary>
    [TUnitName("LorlaRel.NDK.GisZLibNet")]
    public class EZCompressionError : EZLibError
    {
	
	
        static EZCompressionError()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisZLibNet).TypeHandle);
        }
	
	
	    /// <summary>
	    /// Create instance of the class.
	    /// </summary>
        public EZCompressionError() : base()
	    {
	    }
	
	
        /// <summary>
	    /// Create instance of the class.
	    /// </summary>
        /// <param name="message">
	    /// exception message
	    /// </param>
        public EZCompressionError([In] string message) : base(message)
	    {
	    }
	
	
        /// <summary>
	    /// Create instance of the class.
	    /// </summary>
        /// <param name="message">
	    /// exception message
	    /// </param>
        /// <param name="innerException">
        /// inner exception
        /// </param>
        public EZCompressionError([In] string message, Exception innerException)
            : base(message, innerException)
	    {
	    }
	
	
	    /// <summary>
	    /// TClass used for TObject static methods and/or static fields. 
        /// Automatically created on unit's startup.
	    /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class EZCompressionErrorClass : EZLibError.ya
	    {
		
		
		    /// <summary>
		    /// Create instance of the class.
		    /// </summary>
		    public EZCompressionErrorClass() : base()
		    {
			    this.FInstanceTypeHandle = typeof(LorlaRel.NDK.EZCompressionError).TypeHandle;
			    this.FClassParent = EZLibError.ya.diz;
		    }
		
		
		    static EZCompressionErrorClass()
		    {
			    Instance = new EZCompressionError.EZCompressionErrorClass() ;
			    RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.EZCompressionError).TypeHandle);
		    }
		
		
		    /// <summary>
		    /// TClass for EZCompressionError.Create method.
		    /// </summary>
		    public virtual object CreateInstance()
		    {
			    object result = new EZCompressionError();
			    return result;
		    }
		
		
		    /// <summary>
		    /// TClass for EZCompressionError.Create method.
		    /// </summary>
            /// <param name="message">
	        /// exception message
	        /// </param>
            public virtual object CreateInstance([In] string message)
		    {
			    object result = new EZCompressionError(message);
			    return result;
		    }
		
		
            /// <summary>
            /// TClass for EZCompressionError.Create method.
            /// </summary>
            /// <param name="message">
            /// exception message
            /// </param>
            /// <param name="innerException">
            /// inner exception
            /// </param>
            public virtual object CreateInstance([In] string message, Exception innerException)
            {
                object result = new EZCompressionError(message, innerException);
                return result;
            }
		    public static EZCompressionError.EZCompressionErrorClass Instance;
	    }
    }
}
