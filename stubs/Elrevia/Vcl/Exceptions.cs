// Stand-in for the Delphi VCL runtime: ExceptionHelper and the exception classes of the Classes,
// SysUtils, TypInfo, Registry and ComObj units that the kernel raises, written from its callers.
// Each exception class carries its class reference (metaclass) under the names its callers use.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  /// <summary>The constructors of Delphi's Exception, called through a class reference.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SysUtils")]
  public static class ExceptionHelper
  {
    /// <summary>Creates an instance of the class that Self refers to, with the given message.</summary>
    internal static Exception CreateInstance(Elrevia.Delphi.ClassRef Self, string Msg)
    {
      Type T = Type.GetTypeFromHandle(Self.FInstanceTypeHandle);
      return (Exception)Activator.CreateInstance(T, new object[] { Msg });
    }

    public static Exception Create(Elrevia.Delphi.ClassRef Self, [In] string Msg)
    {
      return CreateInstance(Self, Msg);
    }

    public static Exception CreateFmt(Elrevia.Delphi.ClassRef Self, [In] string Msg, [In] params object[] Args)
    {
      return CreateInstance(Self, Elrevia.Vcl.Units.SysUtils.Format(Msg, Args));
    }

    public static Exception CreateHelp(Elrevia.Delphi.ClassRef Self, [In] string Msg, int AHelpContext)
    {
      Exception E = CreateInstance(Self, Msg);
      // Delphi keeps the help context as an integer HelpContext property, but this stub stores it
      // as decimal text in .NET's HelpLink, so a help context of 42 reads back as the string "42".
      E.HelpLink = AHelpContext.ToString();
      return E;
    }

    public static Exception CreateFmtHelp(Elrevia.Delphi.ClassRef Self, [In] string Msg, [In] object[] Args, int AHelpContext)
    {
      Exception E = CreateFmt(Self, Msg, Args);
      // As in CreateHelp, the help context goes into HelpLink as text rather than into an integer
      // HelpContext, and it is set after Msg is formatted with Args.
      E.HelpLink = AHelpContext.ToString();
      return E;
    }

    /// <summary>Msg is already the loaded resource string here.</summary>
    public static Exception CreateRes(Elrevia.Delphi.ClassRef Self, [In] string Msg)
    {
      return CreateInstance(Self, Msg);
    }

    public static Exception CreateResFmt(Elrevia.Delphi.ClassRef Self, [In] string Msg, [In] params object[] Args)
    {
      return CreateFmt(Self, Msg, Args);
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EListError : Exception
  {
    public EListError() : base() { }
    public EListError(string message) : base(message) { }
    public EListError(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(EListError.ic Self, [In] string Msg, [In] params object[] Args)
    {
      return ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ic : Elrevia.Delphi.ClassRef
    {
      public static EListError.ic bhx;
      public ic() { FInstanceTypeHandle = typeof(EListError).TypeHandle; }
      static ic() { bhx = new EListError.ic(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EPropertyError : Exception
  {
    public EPropertyError() : base() { }
    public EPropertyError(string message) : base(message) { }
    public EPropertyError(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(Elrevia.Delphi.ClassRef Self, [In] string Msg, [In] params object[] Args)
    {
      return ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class iu : Elrevia.Delphi.ClassRef
    {
      public static EPropertyError.iu bin;
      public iu() { FInstanceTypeHandle = typeof(EPropertyError).TypeHandle; }
      static iu() { bin = new EPropertyError.iu(); }
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class PropertyErrorFactory : EPropertyError.iu
    {
      public static EPropertyError.PropertyErrorFactory Instance;
      public PropertyErrorFactory() { FClassParent = EPropertyError.iu.bin; }
      static PropertyErrorFactory() { Instance = new EPropertyError.PropertyErrorFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Registry")]
  public class ERegistryException : Exception
  {
    public ERegistryException() : base() { }
    public ERegistryException(string message) : base(message) { }
    public ERegistryException(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(ERegistryException.ja Self, [In] string Msg, [In] params object[] Args)
    {
      return ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ja : Elrevia.Delphi.ClassRef
    {
      public static ERegistryException.ja bit;
      public ja() { FInstanceTypeHandle = typeof(ERegistryException).TypeHandle; }
      static ja() { bit = new ERegistryException.ja(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ComObj")]
  public class EOleError : Exception
  {
    public EOleError() : base() { }
    public EOleError(string message) : base(message) { }
    public EOleError(string message, Exception innerException) : base(message, innerException) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ik : Elrevia.Delphi.ClassRef
    {
      public static EOleError.ik bid;
      public ik() { FInstanceTypeHandle = typeof(EOleError).TypeHandle; }
      static ik() { bid = new EOleError.ik(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ComObj")]
  public class EOleException : EOleSysError
  {
    internal string FSource;
    internal string FHelpFile;

    public EOleException([In] string Message, int ErrorCode, [In] string Source, [In] string HelpFile, int HelpContext)
      : base(Message, ErrorCode, HelpContext)
    {
      FSource = Source;
      FHelpFile = HelpFile;
    }

    public string HelpFile { get { return FHelpFile; } }
    public new string Source { get { return FSource; } }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SysUtils")]
  /// <summary>An operation a control or canvas cannot do in its state (no handle, no parent).</summary>
  public class EInvalidOperation : Exception
  {
    public EInvalidOperation(string message) : base(message) { }

    public static Exception CreateRes(MetaClass Self, [In] string Msg) { return ExceptionHelper.CreateRes(Self, Msg); }

    public class MetaClass : Elrevia.Delphi.ClassRef
    {
      public static MetaClass Instance;
      public MetaClass() { FInstanceTypeHandle = typeof(EInvalidOperation).TypeHandle; }
      static MetaClass() { Instance = new MetaClass(); }
    }
  }

  /// <summary>The silent exception of SysUtils.Abort: it ends an operation without an error message.</summary>
  public class EAbort : Exception
  {
    public EAbort(string message) : base(message) { }
  }

  public class EOSError : Exception
  {
    public uint ErrorCode;

    public EOSError() : base() { }
    public EOSError(string message) : base(message) { }
    public EOSError(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(EOSError.ip Self, [In] string Msg, [In] params object[] Args)
    {
      return ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ip : Elrevia.Delphi.ClassRef
    {
      public static EOSError.ip bij;
      public ip() { FInstanceTypeHandle = typeof(EOSError).TypeHandle; }
      static ip() { bij = new EOSError.ip(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Variants")]
  public class EVariantError : Exception
  {
    public EVariantError() : base() { }
    public EVariantError(string message) : base(message) { }
    public EVariantError(string message, Exception innerException) : base(message, innerException) { }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EResNotFound : Exception
  {
    public EResNotFound() : base() { }
    public EResNotFound(string message) : base(message) { }
    public EResNotFound(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(EResNotFound.jb Self, [In] string Msg, [In] params object[] Args)
    {
      return ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class jb : Elrevia.Delphi.ClassRef
    {
      public static EResNotFound.jb biu;
      public jb() { FInstanceTypeHandle = typeof(EResNotFound).TypeHandle; }
      static jb() { biu = new EResNotFound.jb(); }
    }

    /// <summary>The same class reference under the name the resource stream uses.</summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class NotFoundKind : EResNotFound.jb
    {
      public static new EResNotFound.NotFoundKind biu;
      public NotFoundKind() { FClassParent = EResNotFound.jb.biu; }
      static NotFoundKind() { biu = new EResNotFound.NotFoundKind(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EParserError : Exception
  {
    public EParserError() : base() { }
    public EParserError(string message) : base(message) { }
    public EParserError(string message, Exception innerException) : base(message, innerException) { }

    public static Exception CreateFmt(EParserError.ParserErrorCode Self, [In] string Msg, [In] params object[] Args)
    {
      return ExceptionHelper.CreateFmt(Self, Msg, Args);
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ParserErrorCode : Elrevia.Delphi.ClassRef
    {
      public static EParserError.ParserErrorCode ecParserErrorException;
      public ParserErrorCode() { FInstanceTypeHandle = typeof(EParserError).TypeHandle; }
      static ParserErrorCode() { ecParserErrorException = new EParserError.ParserErrorCode(); }
    }
  }
}

namespace Elrevia.Vcl.Units
{
  // The TypInfo unit's property errors; they share Elrevia.Vcl.EPropertyError's CreateFmt.

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EPropertyError : Elrevia.Vcl.EPropertyError
  {
    public EPropertyError(string message) : base(message) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public new class PropertyErrorFactory : Elrevia.Vcl.EPropertyError.iu
    {
      public static EPropertyError.PropertyErrorFactory Instance;
      public PropertyErrorFactory() { FInstanceTypeHandle = typeof(EPropertyError).TypeHandle; FClassParent = Elrevia.Vcl.EPropertyError.iu.bin; }
      static PropertyErrorFactory() { Instance = new EPropertyError.PropertyErrorFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EPropertyConvertError : EPropertyError
  {
    public EPropertyConvertError(string message) : base(message) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class PropertyConvertErrorFactory : EPropertyError.PropertyErrorFactory
    {
      public static new EPropertyConvertError.PropertyConvertErrorFactory Instance;
      public PropertyConvertErrorFactory() { FInstanceTypeHandle = typeof(EPropertyConvertError).TypeHandle; FClassParent = EPropertyError.PropertyErrorFactory.Instance; }
      static PropertyConvertErrorFactory() { Instance = new EPropertyConvertError.PropertyConvertErrorFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EMethodPropertyError : EPropertyError
  {
    public EMethodPropertyError(string message) : base(message) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class MethodPropertyErrorFactory : EPropertyError.PropertyErrorFactory
    {
      public static new EMethodPropertyError.MethodPropertyErrorFactory Instance;
      public MethodPropertyErrorFactory() { FInstanceTypeHandle = typeof(EMethodPropertyError).TypeHandle; FClassParent = EPropertyError.PropertyErrorFactory.Instance; }
      static MethodPropertyErrorFactory() { Instance = new EMethodPropertyError.MethodPropertyErrorFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EMethodPropertyAccessError : EMethodPropertyError
  {
    public EMethodPropertyAccessError(string message) : base(message) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class MethodPropertyAccessErrorFactory : EMethodPropertyError.MethodPropertyErrorFactory
    {
      public static new EMethodPropertyAccessError.MethodPropertyAccessErrorFactory Instance;
      public MethodPropertyAccessErrorFactory() { FInstanceTypeHandle = typeof(EMethodPropertyAccessError).TypeHandle; FClassParent = EMethodPropertyError.MethodPropertyErrorFactory.Instance; }
      static MethodPropertyAccessErrorFactory() { Instance = new EMethodPropertyAccessError.MethodPropertyAccessErrorFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EMethodPropertyDelegateError : EMethodPropertyError
  {
    public EMethodPropertyDelegateError(string message) : base(message) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class MethodPropertyDelegateErrorFactory : EMethodPropertyError.MethodPropertyErrorFactory
    {
      public static new EMethodPropertyDelegateError.MethodPropertyDelegateErrorFactory Instance;
      public MethodPropertyDelegateErrorFactory() { FInstanceTypeHandle = typeof(EMethodPropertyDelegateError).TypeHandle; FClassParent = EMethodPropertyError.MethodPropertyErrorFactory.Instance; }
      static MethodPropertyDelegateErrorFactory() { Instance = new EMethodPropertyDelegateError.MethodPropertyDelegateErrorFactory(); }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EMethodNotFoundError : EMethodPropertyError
  {
    public EMethodNotFoundError(string message) : base(message) { }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class MethodNotFoundErrorFactory : EMethodPropertyError.MethodPropertyErrorFactory
    {
      public static new EMethodNotFoundError.MethodNotFoundErrorFactory Instance;
      public MethodNotFoundErrorFactory() { FInstanceTypeHandle = typeof(EMethodNotFoundError).TypeHandle; FClassParent = EMethodPropertyError.MethodPropertyErrorFactory.Instance; }
      static MethodNotFoundErrorFactory() { Instance = new EMethodNotFoundError.MethodNotFoundErrorFactory(); }
    }
  }
}
