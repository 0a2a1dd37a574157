namespace Records3 {
  /// <summary>
  /// DBF field descriptor. FieldName and Reserved start out null, so call Initialize before writing
  /// into them, and call CloneBuffers after copying the struct if the copy must not share them.
  /// </summary>
  internal struct DbfRecord {
    public byte[] FieldName/* : array[0..10] of AnsiChar */;
    public byte FieldType;
    public int DataAddress;
    public byte FieldLength;
    public byte DecimalCount;
    public short  WorkAreaId;
    public byte  HasIndex;
    public byte[] Reserved/* : array[0..9] of AnsiChar */;
    public byte MdxFlag;

    /* TRttiRecordType.GenerateConstructor */
    static DbfRecord() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisFileDBF).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
    }

    /* TRttiRecordType.GenerateConstructor */
    public 
    void
    Initialize(
    ) 
    {
      // The sizes follow the declared AnsiChar ranges: 0..10 gives 11 bytes and 0..9 gives 10
      // bytes. On a default DbfRecord both arrays are null until this method runs.
      FieldName = new byte[11] /* : array [0..10] of AnsiChar */;
      Reserved = new byte[10] /* : array [0..9] of AnsiChar */;
    }

    /* mbrRecord.mbrCloneArrays */
    public 
    void
    CloneBuffers(
    ) 
    {
      // Copying a struct copies only the array references, so a copy shares FieldName and Reserved
      // with its source. Cloning gives this copy its own buffers. Both arrays must be non-null,
      // meaning Initialize has run, or Clone throws a NullReferenceException.
      FieldName = (byte[]) FieldName.Clone();
      Reserved = (byte[]) Reserved.Clone();
    }
  } /* DbfRecord */
}

namespace Exceptions {
  using Elrevia.Vcl;

  /// <summary>
  /// Exception carrying an HRESULT, a message and a kind. Every constructor only forwards its
  /// arguments to AppException.
  /// </summary>
  internal class ComException : App.Exceptions.AppException {
    /* TClassType.GenerateConstructor */
    static ComException() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.Units.WinUtils).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
    }

    /* TClassType._.CreateHResult */
    [Elrevia.Delphi.TIdentifier("CreateHResult")]
    public 
    ComException(
      [Elrevia.Vcl.HRESULT] int AResult, 
      [
      System.Runtime.InteropServices.In
      , 
      System.Runtime.InteropServices.DefaultParameterValue("")
      ] string AMessage, 
      [
      System.Runtime.InteropServices.In
      , 
      System.Runtime.InteropServices.DefaultParameterValue(App.Exceptions.AppException.ExceptionKind.None)
      ] App.Exceptions.AppException.ExceptionKind AKind
    ) : base(
      AResult, AMessage, AKind
    ) 
    {
    }

    /* TClassType._.Create */
    public 
    ComException(
    ) 
    {
    }

    public 
    ComException(
      string message
    ) : 
    base(
      message
    ) 
    {
    }

    public 
    ComException(
      string message, 
      System.Exception innerException
    ) : 
    base(
      message, innerException
    ) 
    {
    }

    /* TClassType._ */
    [
    System.Runtime.InteropServices.ComVisible(false),
    System.CLSCompliant(false)
    ]
    public class  ComExceptionFactory : App.Exceptions.AppException.ExceptionClass {
      /// <summary>
      /// Shared factory, built once by the static constructor. Each Create method maps one to one
      /// onto a ComException constructor.
      /// </summary>
      public static readonly ComException.ComExceptionFactory Instance;

      /* TClassOfType._.Create */
      public 
      ComExceptionFactory(
      ) 
      {
        FInstanceTypeHandle = typeof(ComException).TypeHandle;
        // The parent link is AppException's Default class reference, so the class chain runs from
        // ComException to that entry.
        FClassParent = App.Exceptions.AppException.ExceptionClass.Default;
      }

      /* TClassOfType._.GenerateConstructor */
      static ComExceptionFactory() {
        // Instance is assigned before ComException's class constructor is forced to run. Any code
        // run by that constructor that reads Instance sees it set, not null.
        Instance = new global::Exceptions.ComException.ComExceptionFactory() ;
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ComException).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
      }

      /* TClassOfType._.CreateHResult */
      public override object Create(
        [Elrevia.Vcl.HRESULT] int hResult, 
        [
        System.Runtime.InteropServices.In
        , 
        System.Runtime.InteropServices.DefaultParameterValue("")
        ] string message, 
        [
        System.Runtime.InteropServices.In
        , 
        System.Runtime.InteropServices.DefaultParameterValue(App.Exceptions.AppException.ExceptionKind.None)
        ] App.Exceptions.AppException.ExceptionKind kind
      ) 
      {
        // hResult, message and kind pass unchanged to the HRESULT constructor. When callers use
        // the parameter defaults, message is an empty string and kind is None.
        object result /* result */;
        result = new ComException(hResult, message, kind);
        return result;
      }

      /* TClassOfType._.Create */
      public override object CreateDefault(
      ) 
      {
        // Uses the parameterless constructor, so no HRESULT, message or kind is set by this call.
        object result /* result */;
        result = new ComException() ;
        return result;
      }

      public override object CreateWithMessage(string message) 
      {
        object result /* result */;
        result = new ComException(message) ;
        return result;
      }

      public override object CreateWithInner(string message, System.Exception innerException) 
      {
        object result /* result */;
        result = new ComException(message, innerException) ;
        return result;
      }
    } /* ComExceptionFactory */
  } /* ComException */
}

namespace Collections {
  using Elrevia.Delphi;

  /// <summary>
  /// Base object type whose members all delegate to TObjectHelper. The static members take the
  /// class reference as an argument instead of using this.
  /// </summary>
  internal class DelphiObject {
    public Toggles.ToggleState Metadata;
    public Objects.DelphiObject ClassRef;
    public double Timestamp;

    /* TClassType.GenerateConstructor */
    static DelphiObject() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisTopology).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
    }

    /* TClassType._.Create */
    public 
    DelphiObject(
    ) 
    {
    }

    /* TClassType._.Free */
    public 
    void
    Destroy(
    ) 
    {
      // Freeing goes entirely through TObjectHelper.Free, and this method adds no cleanup of its
      // own.
      global::Elrevia.Delphi.TObjectHelper.Free(this);
    }

    /* TClassType._.ClassType */
    [
    return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))
    ]
    public Elrevia.Delphi.ClassRef GetClassType(
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    /* TClassType._.ClassName */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    public 
    static
    string
    GetClassName(
      DelphiObject.DelphiObjectClass objectClass
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassName(objectClass);
    }

    /* TClassType._.ClassNameIs */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    public 
    static
    bool
    IsClassNamed(
      DelphiObject.DelphiObjectClass objectClass, 
      [
      System.Runtime.InteropServices.In
      ] string name
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(objectClass, name);
    }

    /* TClassType._.ClassParent */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    [
    return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))
    ]
    public 
    static
    Elrevia.Delphi.ClassRef GetClassParent(
      DelphiObject.DelphiObjectClass objectClass
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassParent(objectClass);
    }

    /* TClassType._.ClassInfo */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    public 
    static
    System.Type
    GetClassInfo(
      DelphiObject.DelphiObjectClass objectClass
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassInfo(objectClass);
    }

    /* TClassType._.InheritsFrom */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    public 
    static
    bool
    InheritsFromClass(
      DelphiObject.DelphiObjectClass objectClass, 
      Elrevia.Delphi.ClassRef parentClass
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(objectClass, parentClass);
    }

    /* TClassType._.MethodAddress */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    public 
    static
    System.Reflection.MemberInfo
    GetMethodAddress(
      DelphiObject.DelphiObjectClass objectClass, 
      [
      System.Runtime.InteropServices.In
      ] string name
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.MethodAddress(objectClass, name);
    }

    /* TClassType._.MethodName */
    [Elrevia.Delphi.TMethodAttribute(0x4U)]
    public 
    static
    string
    GetMethodName(
      DelphiObject.DelphiObjectClass objectClass, 
      System.Reflection.MemberInfo method
    ) 
    {
      return global::Elrevia.Delphi.TObjectHelper.MethodName(objectClass, method);
    }

    /* TClassType._.FieldAddress */
    public 
    object
    GetFieldAddress(
      [
      System.Runtime.InteropServices.In
      ] string name
    ) 
    {
      // The lookup is by name on this instance. What comes back for a name with no matching field
      // depends on TObjectHelper.FieldAddress.
      return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
    }

    /* TClassType._.Dispatch */
    public 
    void
    DispatchMessage(
      ref object message
    ) 
    {
      // message is passed by reference, so a handler may replace the object the caller holds.
      global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
    }


    /* TClassType._ */
    [
    System.CLSCompliant(false),
    System.Runtime.InteropServices.ComVisible(false)
    ]
    public class DelphiObjectClass : Elrevia.Delphi.ClassRef {
      public static readonly DelphiObject.DelphiObjectClass Instance;

      /* TClassOfType._.Create */
      public 
      DelphiObjectClass(
      ) 
      {
        // Ties this class reference to DelphiObject, so CreateInstance and the class helpers
        // resolve to that type.
        FInstanceTypeHandle = typeof(DelphiObject).TypeHandle;
      }

      /* TClassOfType._.GenerateConstructor */
      static DelphiObjectClass() {
        // Instance is set before DelphiObject's class constructor is forced to run, so code run by
        // that constructor sees a non-null Instance.
        Instance = new global::Collections.DelphiObject.DelphiObjectClass() ;
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(DelphiObject).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
      }

      /* TClassOfType._.Create */
      public override object CreateInstance() 
      {
        object result /* result */;
        result = new DelphiObject() ;
        return result;
      }
    } /* DelphiObjectClass */
  } /* DelphiObject */
}

namespace Bits {
  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct BlockRecord {
    /// <summary>
    /// Declared as AnsiChar 0..255, which is 256 bytes. The array is not allocated here and is null
    /// on a default record.
    /// </summary>
    public byte[] Data/* : array[0..255] of AnsiChar */;
    public int Index;
    public ushort Count;

    /* TRttiRecordType.GenerateConstructor */
    static BlockRecord() {
    }
  } /* BlockRecord */
}

namespace ColumnRecords {
  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct ColumnRecord {
    public LorlaRel.NDK.TGIS_FileIMG_Edsc_Column Column;
    public int RowIndex;

    /* TRttiRecordType.GenerateConstructor */
    static ColumnRecord() {
    }
  } /* ColumnRecord */
}

namespace StringRecords {
  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct NameRecord {
    public string Name;

    /* TRttiRecordType.GenerateConstructor */
    static NameRecord() {
    }
  } /* NameRecord */
}

namespace DdaRecords {
  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct DdaEntryRecord {
    /// <summary>
    /// Declared as AnsiChar 0..39999, which is 40000 bytes. Nothing in this struct allocates the
    /// array, so it is null on a default record.
    /// </summary>
    public byte[] Buffer/* : array[0..39999] of AnsiChar */;
    public int Size;
    public int Length;
    public LorlaRel.NDK.TGIS_FileSDTS_DDAEntry Entry;
    public int Start;
    public int End;

    /* TRttiRecordType.GenerateConstructor */
    static DdaEntryRecord() {
    }
  } /* DdaEntryRecord */
}

namespace TextRecords4 {
  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct TextRecord {
    public string Text;

    /* TRttiRecordType.GenerateConstructor */
    static TextRecord() {
    }
  } /* TextRecord */
}

namespace ExtentRecords5 {
  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct ExtentRecord {
    public LorlaRel.NDK.TGIS_Extent Extent;

    /* TRttiRecordType.GenerateConstructor */
    static ExtentRecord() {
    }
  } /* ExtentRecord */
}

namespace TigerLayers {
  using Elrevia.Delphi;
  using LorlaRel.NDK;

  /// <summary>
  /// Reader for street-map records that hold a character, two integers, a label and up to ten
  /// coordinate pairs. ReadRecord fills the fields, and ProcessShape turns the pairs into shape
  /// points.
  /// </summary>
  internal class TigerLayer : TigerReader.TigerFileReader {
    public char Kind;
    public int Version3;
    public string Label;
    public int CodeLength;
    public double X1;
    public double Y1;
    public double X2;
    public double Y2;
    public double X3;
    public double Y3;
    public double X4;
    public double Y4;
    public double X5;
    public double Y5;
    public double X6;
    public double Y6;
    public double X7;
    public double Y7;
    public double X8;
    public double Y8;
    public double X9;
    public double Y9;
    public double X10;
    public double Y10;

    /* TClassType.GenerateConstructor */
    static TigerLayer() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisLayerTiger).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
    }

    /* TClassType._.Create */
    public 
    TigerLayer(
    ) 
    {
    }

    /* TClassType.DoLoadSpecific */
    protected internal override void ReadRecord(
      [
      System.Runtime.InteropServices.In
      ] System.IO.StreamReader reader
    ) 
    {
      // The base reader runs before Version is read. The version test below therefore sees the
      // state left after the base has handled this record.
      base.ReadRecord(reader);
      CoreTypes.ReadState2 version;
      version = base.Version;
      // Fields are read only when the version byte is below 6. For any other version, nothing
      // below is assigned in this call, so every field keeps the value it held before.
      if ((byte) version < 6) {
        // These reads follow the fixed-width record layout in sequence. Moving, adding or dropping
        // one call changes which part of the record every later call reads.
        Kind = ReadChar();
        Version3 = ReadInt(4);
        Label = ReadText(10);
        CodeLength = ReadInt(3);
        // Each X comes from ReadCoordinate and each Y from ReadShortCoordinate. This alternation
        // repeats for all ten pairs and must stay matched to the layout.
        X1 = ReadCoordinate();
        Y1 = ReadShortCoordinate();
        X2 = ReadCoordinate();
        Y2 = ReadShortCoordinate();
        X3 = ReadCoordinate();
        Y3 = ReadShortCoordinate();
        X4 = ReadCoordinate();
        Y4 = ReadShortCoordinate();
        X5 = ReadCoordinate();
        Y5 = ReadShortCoordinate();
        X6 = ReadCoordinate();
        Y6 = ReadShortCoordinate();
        X7 = ReadCoordinate();
        Y7 = ReadShortCoordinate();
        X8 = ReadCoordinate();
        Y8 = ReadShortCoordinate();
        X9 = ReadCoordinate();
        Y9 = ReadShortCoordinate();
        X10 = ReadCoordinate();
        Y10 = ReadShortCoordinate();
      }
    }

    /* TClassType.DoReadShape */
    protected internal override void ProcessShape(
      [
      System.Runtime.InteropServices.In
      ] LorlaRel.NDK.TGIS_Shape shape
    ) 
    {
      // Points are added in pair order, and the first pair whose X is 0 ends the shape. Pairs
      // after it are never added, even if their X is nonzero. Only X is tested, so a pair with X
      // nonzero and Y equal to 0 is still added. Example: if X1, X2 and X3 are nonzero and X4 is
      // 0, three points are added and pairs 5 to 10 are ignored.
      LorlaRel.NDK.TGIS_Point point;
      point = LorlaRel.NDK.Units.GisDefs.GisPoint(X1, Y1);
      // When X1 is 0, this record adds no points to the shape.
      if (point.X != 0) {
        shape.AddPoint(point);
        point = LorlaRel.NDK.Units.GisDefs.GisPoint(X2, Y2);
        if (point.X != 0) {
          shape.AddPoint(point);
          point = LorlaRel.NDK.Units.GisDefs.GisPoint(X3, Y3);
          if (point.X != 0) {
            shape.AddPoint(point);
            point = LorlaRel.NDK.Units.GisDefs.GisPoint(X4, Y4);
            if (point.X != 0) {
              shape.AddPoint(point);
              point = LorlaRel.NDK.Units.GisDefs.GisPoint(X5, Y5);
              if (point.X != 0) {
                shape.AddPoint(point);
                point = LorlaRel.NDK.Units.GisDefs.GisPoint(X6, Y6);
                if (point.X != 0) {
                  shape.AddPoint(point);
                  point = LorlaRel.NDK.Units.GisDefs.GisPoint(X7, Y7);
                  if (point.X != 0) {
                    shape.AddPoint(point);
                    point = LorlaRel.NDK.Units.GisDefs.GisPoint(X8, Y8);
                    if (point.X != 0) {
                      shape.AddPoint(point);
                      point = LorlaRel.NDK.Units.GisDefs.GisPoint(X9, Y9);
                      if (point.X != 0) {
                        shape.AddPoint(point);
                        point = LorlaRel.NDK.Units.GisDefs.GisPoint(X10, Y10);
                        // The tenth pair is the last one, so at most ten points come from one
                        // record.
                        if (point.X != 0) {
                          shape.AddPoint(point);
                        }
                      }
                    }
                  }
                }
              }
            }
          }
        }
      }
    }

    /* TClassType._ */
    [
    System.Runtime.InteropServices.ComVisible(false),
    System.CLSCompliant(false)
    ]
    public class  TigerLayerClass : TigerReader.TigerFileReader.ReaderClass {
      public static readonly TigerLayer.TigerLayerClass Instance;

      /* TClassOfType._.Create */
      public 
      TigerLayerClass(
      ) 
      {
        // Ties this class reference to TigerLayer, which CreateInstance below constructs.
        FInstanceTypeHandle = typeof(TigerLayer).TypeHandle;
        // The parent is the reader prototype, matching TigerLayer's base class TigerFileReader.
        FClassParent = TigerReader.TigerFileReader.ReaderClass.Prototype;
      }

      /* TClassOfType._.GenerateConstructor */
      static TigerLayerClass() {
        // Instance is set before TigerLayer's class constructor is forced to run, so code run by
        // that constructor sees a non-null Instance.
        Instance = new global::TigerLayers.TigerLayer.TigerLayerClass() ;
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TigerLayer).TypeHandle); // "System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(dummy))" is added because Delphi class constructor will be executed always before creating instance(s) of particular class. In C# there are two different class types: one for static members and one for regular members. Usually user expects static constructor to be called before accessing any static member or before host class instance will be created. So this "dummy" object dependency is just for force this static member will be called. There is no other reason to have this code here.
      }

      /* TClassOfType._.Create */
      public override object CreateInstance() 
      {
        object result /* result */;
        result = new TigerLayer() ;
        return result;
      }
    } /* TigerLayerClass */
  } /* TigerLayer */
}

namespace CounterRecords {
  using Elrevia.Delphi;

  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct CounterRecord {
    public int Counter;

    /* TRttiRecordType.GenerateConstructor */
    static CounterRecord() {
    }
  } /* CounterRecord */
}

namespace ShapeRecords5 {
  using LorlaRel.NDK;

  /* mbrUserType.mbrStructureType */
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct ShapeRecord {
    public LorlaRel.NDK.TGIS_Point[] Points;
    public double SquaredTolerance;
    public int[] Parts;
    public LorlaRel.NDK.TGIS_Point3D[] Points3D;
    public LorlaRel.NDK.TGIS_Shape Geometry;
    public double Tolerance;

    /* TRttiRecordType.GenerateConstructor */
    static ShapeRecord() {
    }
  } /* ShapeRecord */
}
