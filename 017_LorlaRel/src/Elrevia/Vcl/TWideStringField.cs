using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
      [TUnitName("Elrevia.Vcl.Db")]
      public class TWideStringField : TStringField
      {
      /// <summary>
      /// Create is the class constructor.
      /// </summary>
      /// <param name="AOwner">
      /// Specifies the component or form that is responsible for freeing the field when it is no
      /// longer needed.
      /// </param>
      public TWideStringField(Component AOwner) : base(AOwner)
      {
        SetDataType(TFieldType.ftWideString);
      }
      static TWideStringField()
      {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.Db).TypeHandle);
      }

      /// <summary>
      /// CopyData copies a null-terminated wide string from Source to Dest.
      /// </summary>
      protected internal override void CopyData(IntPtr Source, IntPtr Dest)
      {
        int CurPos = 0;
        short CurChar = 0;
        do
        {
          CurChar = Marshal.ReadInt16(Source, 2 * CurPos);
          Marshal.WriteInt16(Dest, 2 * CurPos, CurChar);
          ++CurPos;
        }
        while (CurChar != 0);
      }

      /// <summary>
      /// GetAsString returns the value of the field as a string. GetAsString is virtual and is overridden
      /// by many of the derived TField child classes. GetAsString returns the string equivalent
      /// of Value in the TField descendant objects.
      /// </summary>
      /// <returns>
      /// The value of the field as a string.
      /// </returns>
      protected internal override string GetAsString()
      {
        string result = GetAsWideString();
        return result;
      }

      [return: Variant]
      protected internal override object GetAsVariant()
      {
        object result = default(object);
        if (IsManaged)
        {
          object TempVar0 = default(object);
          GetData(out TempVar0, false);
          result = TempVar0;
        }
        else
        {
          IntPtr TempBuf = Marshal.AllocHGlobal(2 * (Size + 1));          
          try
          {
            if (GetData(TempBuf, false))
            {
              result = VariantHelper.op_Implicit(Marshal.PtrToStringUni(TempBuf));
            }
            else
            {
              result = (object)Units.Variants.Null();
            }
          }
          finally
          {
            Marshal.FreeHGlobal(TempBuf);
          }
        }
        return result;
      }

      /// <summary>
      /// GetAsWideString returns the value of the field as a wide string (Unicode string).
      /// GetAsWideString is the same as GetAsString except the returned type is Widestring
      /// instead of String. The distinction is only important when dealing with a
      /// TWideStringField (otherwise GetAsString and SetAsString are sufficient). TWideStringField
      /// is the same as TStringField except that the values are stored internally as
      /// double byte data (wide characters) instead of single byte (ANSI characters). You should use the
      /// Asxxx methods to read/store values unless you need to read from the TDataSet fields
      /// using an array directly.
      /// </summary>
      protected internal string GetAsWideString()
      {
        string result = "";
        if (IsManaged)
        {
          object V = default(object);
          GetData(out V, false);
          result = VariantHelper.op_Implicit(V);
        }
        else
        {
          IntPtr TempBuf = Marshal.AllocHGlobal(2 * (Size + 1));
          try
          {
            if (GetData(TempBuf, false))
            {
              result = Marshal.PtrToStringUni(TempBuf);
            }
            else
            {
              result = "";
            }
          }
          finally
          {
            Marshal.FreeHGlobal(TempBuf);
          }
        }
        return result;
      }

      /// <summary>
      /// GetDataSize determines the number of bytes that the field requires for the internal buffer.
      /// </summary>
      /// <returns>
      /// Computed as Size+1 multiplied by the length of a WideChar (2 bytes).
      /// </returns>
      protected internal override int GetDataSize()
      {
        int result = 2 * (Size + 1);
        return result;
      }

      /// <summary>
      /// SetAsString assigns a string value to a TField descendant. SetAsString is a virtual method
      /// that is overridden by many of the derived TField child classes.
      /// </summary>
      /// <param name="Value">
      /// Represents the value to be set.
      /// </param>
      protected internal override void SetAsString([In] string Value)
      {
        SetAsWideString(Value);
      }

      /// <summary>
      /// Overridden. SetVarValue assigns a Variant value to the field by converting it to a
      /// wide string.
      /// </summary>
      /// <param name="Value">
      /// Represents the value to be set.
      /// </param>
      protected internal override void SetVarValue([In] [Variant] object Value)
      {
        SetAsWideString(VariantHelper.op_Implicit(Value));
      }

      /// <summary>
      /// SetAsWideString assigns a a wide string value to a TField descendant. SetAsString
      /// is a virtual method that is overridden by many of the descendant classes. SetAsWideString
      /// is the same as SetAsString except the value is a wide string (Unicode string)
      /// instead of a standard string. The distinction is only important when dealing with a
      /// TWideStringField.
      /// </summary>
      /// <param name="Value">
      /// Represents the value to be set.
      /// </param>
      protected internal void SetAsWideString([In] string Value)
      {
        if (DataSet.IsManaged)
        {
          SetData(VariantHelper.op_Implicit(Value), true);
        }
        else
        {
          byte[] WideString;
          if (((Value == null)? 0 : Value.Length) > Size)
          {
            string NormValue = Elrevia.Delphi.Units.System.bdn(Value, 1, Size);
            WideString = Elrevia.Delphi.Units.System.WideBytesOf(NormValue);
          }
          else
          {
            WideString = Elrevia.Delphi.Units.System.WideBytesOf(Value);
          }
          int WideLength = (WideString == null)? 0 : WideString.Length;
          byte[] TmpBuffer = new byte[WideLength + 2];
          if (WideString != null) Array.Copy(WideString, TmpBuffer, WideLength);
          IntPtr TempBuf = Marshal.AllocHGlobal(TmpBuffer.Length);
          try
          {
            Marshal.Copy(TmpBuffer, 0, TempBuf, TmpBuffer.Length);
            SetData(TempBuf, false);
          }
          finally
          {
            Marshal.FreeHGlobal(TempBuf);
          }
        }
      }
      /// <summary>
      /// Used for accessing the contents of the TWideStringField as a standard String (versus
      /// the WideString).
      /// </summary>
      [Browsable(false)]
      public string Value
      {
        get
        {
          string result = GetAsWideString();
          return result;
        }
        [param: In]
        set
        {
          SetAsWideString(value);
        }
      }
      [ComVisible(false), CLSCompliant(false)]
      public class TWideStringFieldClass : TStringField.qo
      {
        public static TWideStringField.TWideStringFieldClass Instance;
        public TWideStringFieldClass()
        {
          FInstanceTypeHandle = typeof(TWideStringField).TypeHandle;
          FClassParent = TStringField.qo.ccl;
        }

        static TWideStringFieldClass()
        {
          Instance = new TWideStringField.TWideStringFieldClass();
          System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWideStringField).TypeHandle);
        }

        protected internal override void CheckTypeSize(int Value)
        {
          if (Value < 0)
          {
            Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.DBConsts), ""), null);
          }
        }

        public override object akz(Component AOwner)
        {
          object result = new TWideStringField(AOwner);
          return result;
        }
      }
      }
}
