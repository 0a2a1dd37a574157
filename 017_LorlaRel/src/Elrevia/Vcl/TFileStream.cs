/*
 * Opens a file as a stream wrapper by turning a numeric mode into FileMode, FileAccess and
 * FileShare values and opening a FileStream with them. The value 65535 means create or overwrite
 * with read-write access; any other value opens an existing file, with the low four bits choosing
 * access and the next four choosing sharing. Another constructor wraps an existing Stream and has
 * no file name.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
using System.Runtime.CompilerServices;


[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
public class TFileStream : TCLRStreamWrapper
{
  
  private string FFileName;
  
  public TFileStream([In] string AFileName, UInt16 Mode) : 
          this(AFileName, Mode, 0)
  {}
  public TFileStream([In] string AFileName, UInt16 Mode, UInt32 Rights) : 
          base(default(FileStream))
  {
    FileAccess FileAccess_ = 0;
    FileShare FileShare_ = 0;
    FileMode FileMode_ = 0;
    // Example: Mode 34 opens read-write (34 & 15 = 2) shared for reading (34 & 240 = 32); Mode 0
    // opens read-only with ReadWrite sharing.
    if (Mode == 65535)
    {
      FileMode_ = FileMode.Create;
      FileAccess_ = FileAccess.ReadWrite;
    }
    else
    {
      FileMode_ = FileMode.Open;
      switch ((UInt16)(Mode & 15))
      {
        
        case 1:
          FileAccess_ = FileAccess.Write;
          break;
        
        case 2:
          FileAccess_ = FileAccess.ReadWrite;
          break;
        
        default:
          FileAccess_ = FileAccess.Read;
          break;
      }
    }
    // 65535 also reaches this switch; 65535 & 240 is 240, which falls to the default ReadWrite
    // sharing.
    switch ((UInt16)(Mode & 240))
    {
      
      case 32:
        FileShare_ = FileShare.Read;
        break;
      
      case 48:
        FileShare_ = FileShare.Write;
        break;
      
      case 64:
        FileShare_ = FileShare.ReadWrite;
        break;
      
      case 16:
        FileShare_ = FileShare.None;
        break;
      
      default:
        FileShare_ = FileShare.ReadWrite;
        break;
    }
    // FileStream throws if the file cannot be opened, for example a missing file under
    // FileMode.Open, so FFileName is set only on success.
    FHandle = new FileStream(AFileName, FileMode_, FileAccess_, FileShare_);
    FFileName = AFileName;
  }
  static TFileStream()
  {
    System.Runtime.CompilerServices.RuntimeHelpers
            .RunClassConstructor(
                    typeof(Elrevia.Vcl.Units.Classes)
                            .TypeHandle);
  }
  
  /// <summary>
  /// FileName stays null for a stream wrapped this way.
  /// </summary>
  public TFileStream(Stream AHandle) : 
          base(AHandle)
  {}
  
  [System.ComponentModel.Browsable(false)]
  public string FileName
  {
    
    
    get
    {
      string ret;
      ret = FFileName;
      return ret;
    }
  }
  
  
  /// <summary>
  /// Class reference for TFileStream: records its type handle and parent, and each akz overload
  /// calls the matching constructor.
  /// </summary>
  [ComVisible(false)]
  [CLSCompliant(false)]
  public class mw : TCLRStreamWrapper.lf
  {
    
    public mw()
    {
      FInstanceTypeHandle = typeof(TFileStream).TypeHandle;
      FClassParent = TCLRStreamWrapper.lf.boy;
    }
    static mw()
    {
      bwr = new TFileStream.mw();
      System.Runtime.CompilerServices.RuntimeHelpers
              .RunClassConstructor(typeof(TFileStream).TypeHandle);
    }
    
    public static TFileStream.mw bwr;
    
    public virtual object akz([In] string AFileName, UInt16 Mode)
    {
      object ret;
      ret = new TFileStream(AFileName, Mode);
      return ret;
    }
    
    public virtual object akz([In] string AFileName, UInt16 Mode, UInt32 Rights)
    {
      object ret;
      ret = new TFileStream(AFileName, Mode, Rights);
      return ret;
    }
    
    public virtual object akz(Stream AHandle)
    {
      object ret;
      ret = new TFileStream(AHandle);
      return ret;
    }
  }
}
}
