/*
 * Defines the exception raised for database update failures, carrying a context string, an error
 * code, a previous error code and the exception that caused it. The text passed as NativeError
 * becomes the base exception's message. Dispose hands the wrapped exception to SysUtils.FreeAndNil
 * at most once. A nested factory builds instances through the metaclass chain, and static
 * constructors force dependent class initialization to run first.
 */
using System;

using Delphi = Elrevia.Delphi;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
  using SysUtils = Elrevia.Vcl.Units.SysUtils;

	//------------------------------------------------------------------------------
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class EUpdateError : EDatabaseError, System.IDisposable
	{

	#region Variable

		/// <summary>
		/// Together with the next three fields, set only by the constructor and exposed through
		/// read-only properties.
		/// </summary>
		internal int ErrorCodeValue;
		internal int PreviousErrorValue;
		internal string ContextValue;
		internal Exception OriginalExceptionValue;
		/// <summary>
		/// Guards Dispose so that a second call does nothing.
		/// </summary>
		protected internal bool Disposed_;

		#endregion

		//------------------------------------------------------------------------------
	#region Constructors

		static EUpdateError()
		{
      // Forces the Db class's static constructor to run before this type is used.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Db).TypeHandle);
		}

		//------------------------------------------------------------------------------
		public EUpdateError(string NativeError,
			string Context, int ErrCode, int PrevError,
			Exception E) : base(NativeError)
		{
			ContextValue = Context;
			ErrorCodeValue = ErrCode;
			PreviousErrorValue = PrevError;
			OriginalExceptionValue = E;
		}

	#endregion

		//------------------------------------------------------------------------------
	#region Public methods

		//------------------------------------------------------------------------------
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
        // A ref argument must match the parameter type exactly, so the Exception field is copied
        // into an object local for FreeAndNil.
        object disposeVar1;
        disposeVar1 = OriginalExceptionValue;
        SysUtils.FreeAndNil(ref disposeVar1);
        // The as cast yields null if the local no longer holds an Exception after the call.
        OriginalExceptionValue = disposeVar1 as Exception;
				Disposed_ = true;

			}
		}

    //==============================================================================
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class EUpdateErrorFactory : Elrevia.Vcl.EDatabaseError.MetaClass
    {
      /// <summary>
      /// Shared factory created once by the static constructor below.
      /// </summary>
      public static EUpdateErrorFactory Instance;
      //------------------------------------------------------------------------------
      static EUpdateErrorFactory()
      {
        Instance = new EUpdateErrorFactory();
        // Also triggers EUpdateError's static constructor, which in turn runs Db's.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EUpdateError).TypeHandle);
      }

      //------------------------------------------------------------------------------
      public EUpdateErrorFactory()
        : base()
      {
        // Records the type this factory produces and links it to the EDatabaseError metaclass
        // singleton as its parent.
        FInstanceTypeHandle = typeof(EUpdateError).TypeHandle;
        FClassParent = Elrevia.Vcl.EDatabaseError.MetaClass.Instance;
      }

      //------------------------------------------------------------------------------
      public virtual object CreateInstance(string NativeError, string Context, int ErrCode, int PrevError, Exception E)
      {
        // Forwards all five arguments unchanged to the constructor.
        return new EUpdateError(NativeError, Context, ErrCode, PrevError, E);
      }
    }

    #endregion

		//------------------------------------------------------------------------------
	#region Public properties
		//------------------------------------------------------------------------------
    [System.ComponentModel.Browsable(false)]
		public string Context
		{
			get
			{
        string Result_;

				Result_ = ContextValue;
				return Result_;
			}
		}
		//------------------------------------------------------------------------------
    [System.ComponentModel.Browsable(false)]
		public int ErrorCode
		{
			get
			{
        int Result_;

				Result_ = ErrorCodeValue;
				return Result_;
			}
		}
		//------------------------------------------------------------------------------
    [System.ComponentModel.Browsable(false)]
		public int PreviousError
		{
			get
			{
        int Result_;

				Result_ = PreviousErrorValue;
				return Result_;
			}
		}
		//------------------------------------------------------------------------------
    [System.ComponentModel.Browsable(false)]
		public Exception OriginalException
		{
			get
			{
        Exception Result_;

				// Returns whatever Dispose stored back into the field.
				Result_ = OriginalExceptionValue;
				return Result_;
			}
		}

	#endregion

	}
}
