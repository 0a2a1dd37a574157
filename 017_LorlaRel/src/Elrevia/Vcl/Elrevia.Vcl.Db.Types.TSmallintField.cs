/*
 * Integer field whose values are stored as 16-bit numbers. The constructor sets type ftSmallint
 * and a default range of -32768..32767. SetAsInteger range-checks a value, then stores it as a
 * variant when the data set is managed or as two bytes in a native buffer otherwise. GetValue
 * reads it back in the same two ways. SmallintFieldFactory.Instance builds new fields through
 * Create.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
  [ Elrevia.Delphi.TUnitName(@"Elrevia.Vcl.Db") ]
  public class TSmallintField : TIntegerField
  {
    public TSmallintField(System.ComponentModel.Component AOwner)
    : base(AOwner)
    {
      SetDataType(TFieldType.ftSmallint);
      // Default bounds are used by SetAsInteger only when both FMinValue and FMaxValue are zero.
      FMinRange = -32768;
      FMaxRange = 32767;
    }

    static TSmallintField()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).
        TypeHandle);
    }

    /// <summary>
    /// Two bytes per value, matching the Int16 that SetAsInteger writes and GetValue reads.
    /// </summary>
    protected internal override int GetDataSize()
    {
      int result = 2;
      return result;
    }

    protected internal override void SetAsInteger(int Value)
    {
      // A non-zero value in either FMinValue or FMaxValue makes that pair the bounds passed to
      // InternalSetMinMaxValue. Otherwise -32768..32767 applies.
      if (FMinValue != 0 || FMaxValue != 0)
      {
        InternalSetMinMaxValue(Value, FMinValue, FMaxValue);
      } // if FMinValue != 0 || FMaxValue != 0
      else
      {
        InternalSetMinMaxValue(Value, FMinRange, FMaxRange);
      } // else FMinValue != 0 || FMaxValue != 0
      // The range check above runs before either store path, so a value is checked before it
      // reaches SetData.
      if (DataSet.IsManaged)
      {
        SetData(VariantHelper.op_Implicit(Value), true);
      }
      else
      {
        // The buffer lives only for the SetData call and is freed in finally even if SetData
        // throws. The short cast keeps the low 16 bits, so -5 is written as short -5.
        System.IntPtr buffer = System.Runtime.InteropServices.Marshal.AllocHGlobal(2);
        try
        {
          System.Runtime.InteropServices.Marshal.WriteInt16(buffer, (short)Value);
          SetData(buffer, true);
        }
        finally
        {
          System.Runtime.InteropServices.Marshal.FreeHGlobal(buffer);
        } // try
      } // else DataSet.IsManaged
    }

    /// <summary>
    /// Returns whether data was found. If nothing is found, Value keeps whatever the caller passed
    /// in.
    /// </summary>
    protected internal override bool GetValue(ref int Value)
    {
      bool found;
      if (IsManaged)
      {
        object data;
        found = GetData(out data, true);
        if (found)
        {
          Value = VariantHelper.op_Implicit(data);
        } // if found
      } // if IsManaged
      else
      {
        System.IntPtr buffer = System.Runtime.InteropServices.Marshal.AllocHGlobal(4);
        try
        {
          found = GetData(buffer, true);
          if (found)
          {
            // ReadInt16 sign-extends into the int, so a stored -5 comes back as -5, not 65531.
            Value = System.Runtime.InteropServices.Marshal.ReadInt16(buffer);
          } // if found
        }
        finally
        {
          System.Runtime.InteropServices.Marshal.FreeHGlobal(buffer);
        } // try
      } // else IsManaged
      return found;
    }

    [ System.Runtime.InteropServices.ComVisible(false) ]
    [ System.CLSCompliant(false) ]
    public class
    SmallintFieldFactory
    :
    TIntegerField.IntegerFieldClassRef
    {
      /// <summary>
      /// Shared class reference, set up in the static constructor. Its Create(AOwner) returns a new
      /// TSmallintField typed as object.
      /// </summary>
      public static TSmallintField.SmallintFieldFactory Instance;
      public SmallintFieldFactory()
      {
        FInstanceTypeHandle = typeof(TSmallintField).TypeHandle;
        // Links this class reference to its parent reference, IntegerFieldClassRef.bxv.
        FClassParent = TIntegerField.IntegerFieldClassRef.bxv;
      }

      static SmallintFieldFactory()
      {
        Instance = new TSmallintField.SmallintFieldFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TSmallintField).
          TypeHandle);
      }

      public override object Create(System.ComponentModel.Component AOwner)
      {
        object result = new TSmallintField(AOwner);
        return result;
      }
    }
  }
}
