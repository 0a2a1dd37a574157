using System;
using System.ComponentModel;
using System.Text;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
      /// <summary>
      /// <para>
      /// TWideMemoField represents a blob field that contains more than 255 characters of text. TWideMemoField
      /// is the same as the TMemoField data type except that the values are stored internally as
      /// double byte data (wide characters) insted of single byte (ANSI characters).
      /// </para>
      /// </summary>
      [TUnitName("Elrevia.Vcl.Db")]
      public class TWideMemoField : TBlobField
      {
      /// <summary>
      /// Same as TBlobField.Create, except that the data type is set to ftWideMemo.
      /// </summary>
      /// <param name="AOwner">
      /// Specifies the component that is responsible for freeing the field at run time.
      /// </param>
      public TWideMemoField(Component AOwner) : base(AOwner)
      {
        SetDataType(TFieldType.ftWideMemo);
      }
      static TWideMemoField()
      {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.Db).TypeHandle);
      }

      /// <summary>
      /// SaveToStrings loads the value of the field into Strings, attempting to decode it in
      /// Unicode encoding.
      /// </summary>
      internal override void SaveToStrings(TStrings Strings)
      {
        TStream MemStream = DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
        try
        {
          Strings.LoadFromStream(MemStream, Encoding.Unicode);
        }
        finally
        {
          MemStream.Free();
        }
      }

      /// <summary>
      /// GetAsString returns the value of the field as a Delphi string.
      /// </summary>
      /// <returns>
      /// Returns the value of the field as a Delphi string.
      /// </returns>
      protected internal override string GetAsString()
      {
        string result = default(string);
        TStream MemStream = DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
        byte[] Bytes = default(byte[]);
        int Size_ = 0;
        try
        {
          Size_ = (int)(MemStream.Size);
          Bytes = new byte[(Size_ < 0)? 0 : Size_];
          MemStream.ReadBuffer(Bytes, Size_);

          result = Elrevia.Delphi.Units.System.WideStringOf(Bytes);
        }
        finally
        {
          MemStream.Free();
        }
        return result;
      }

      /// <summary>
      /// SetAsString sets the value of the field, translating from a string.
      /// </summary>
      /// <param name="Value">
      /// Is the value be set.
      /// </param>
      protected internal override void SetAsString([In] string Value)
      {
        TStream MemStream = DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
        try
        {
          byte[] NewString = Elrevia.Delphi.Units.System.WideBytesOf(Value);
          MemStream.WriteBuffer(NewString, (NewString == null)? 0 : NewString.Length);
        }
        finally
        {
          MemStream.Free();
        }
      }

      /// <summary>
      /// IsValidChar indicates whether a character is valid for this field's input.
      /// </summary>
      /// <param name="InputChar">
      /// Represents the character for which to determine validity. 
      /// </param>
      /// <returns>
      /// Returns True if the input character is valid; otherwise, False.
      /// </returns>
      public override bool IsValidChar(char InputChar)
      {
        bool result = base.IsValidChar(InputChar);
        if (! result && Elrevia.Vcl.Units.SysUtils.SysLocale.FarEast)
        {
          result = (InputChar > 255);
        }
        return result;
      }

      [ComVisible(false), CLSCompliant(false)]
      public class TWideMemoFieldClass : TBlobField.kr
      {
        public static TWideMemoField.TWideMemoFieldClass Instance;
        public TWideMemoFieldClass()
        {
          FInstanceTypeHandle = typeof(TWideMemoField).TypeHandle;
          FClassParent = TBlobField.kr.bnz;
        }

        static TWideMemoFieldClass()
        {
          Instance = new TWideMemoField.TWideMemoFieldClass();
          System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWideMemoField).TypeHandle);
        }

        public override object akz(Component AOwner)
        {
          object result = new TWideMemoField(AOwner);
          return result;
        }
      }
      }
}
