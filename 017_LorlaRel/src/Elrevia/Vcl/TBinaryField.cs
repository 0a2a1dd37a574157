/*
 * Holds a fixed-length block of raw bytes in a record buffer. Strings and byte arrays are mapped
 * to it, and strings are cut or padded to the declared Size. Text editing is refused. Variants are
 * accepted only as arrays, and the nested factory creates instances and rejects a zero size.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TBinaryField : TField
  {
    //Elrevia.Vcl.TBinaryField.TBinaryField(System.ComponentModel.Component AOwner)
    public TBinaryField(Component AOwner):base(AOwner)
    {
    }

    static TBinaryField()
    {
      // Forces the Db unit's class constructor to run before TBinaryField's static state is used.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    //System.Void Elrevia.Vcl.TBinaryField.CopyData(System.IntPtr Source, System.IntPtr Dest)
    protected internal override void CopyData(IntPtr Source, IntPtr Dest)
    {
      // Copies DataSize bytes one at a time, so DataSize 16 copies offsets 0 through 15. When
      // DataSize is 0 or less, nothing is copied.
      int index,last;
      int limit;
      index=0;
      last=DataSize-1;

      if(last>=index)
      {
        limit=last+1;do
         {
         Marshal.WriteByte(Dest,index, Marshal.ReadByte(Source,index));
         }while( ++index != limit  ); }
    }

    //System.String Elrevia.Vcl.TBinaryField.GetAsString()
    protected internal override string GetAsString()
    {
      string result;

      Byte [] bytes=this.GetAsByteArray();
      // A null or zero-length array both give "", so an empty string and no data look the same.
      if((bytes!=null ? bytes.Length : 0)==0)
      {
        result="";
      }
      else
      {
       result= Elrevia.Delphi.Units.System.StringOf(bytes);
      }
      return result;
    }

    //System.Void Elrevia.Vcl.TBinaryField.GetText(System.String Text, System.Boolean DisplayText)
    protected internal override void GetText(ref string Text, bool DisplayText)
    {
     // Calls the inherited GetAsString rather than the override above, so displayed text does not
     // come from StringOf.
     Text=base.GetAsString();
    }

    //System.Object Elrevia.Vcl.TBinaryField.GetAsVariant()
    [return: Variant]
    protected internal override object GetAsVariant()
    {
      object result= VariantHelper.op_Implicit(GetAsByteArray());
      return result;
    }

    //System.Void Elrevia.Vcl.TBinaryField.SetAsString(System.String Value)
    protected internal override void SetAsString([In] string Value)
    {
       // When bdb of Value against "" returns 0, the field is cleared instead of written as zero
       // bytes.
       if(Elrevia.Delphi.Units.System.bdb(Value,"")==0)
      {
        Clear();
      }
      else
      {
      Byte[] bytes;
        bytes = Elrevia.Delphi.Units.System.BytesOf(Value);

        int size = Size;
        // The byte array is fitted to Size. With Size 4, six bytes are cut to the first four and
        // two bytes are padded with two zeros. A negative Size gives an empty array.
        if ((bytes != null ? bytes.Length : 0) != size)
        {
          Byte [] resized;
          resized = new Byte[size < 0 ? 0 : size];

          if (size > 0 && bytes != null)
          {
            int count = bytes.Length > size ? size : bytes.Length;
            if (count > 0)
            {
              Array.Copy(bytes, resized, count);
            }
          }
          bytes = resized;
        }
        SetAsByteArray(bytes);
      }
    }

    //System.Void Elrevia.Vcl.TBinaryField.SetText(System.String Value)
    protected internal override void SetText([In] string Value)
    {
      // Binary fields cannot take text input, so each SetText call ends with the exception from
      // AccessError.
      throw AccessError(TextHelpers.DecodeBase64Unicode("VABlAHgAdAA="));
    }

    //System.Void Elrevia.Vcl.TBinaryField.SetVarValue(System.Object Value)
    protected internal override void SetVarValue([In] [Variant] object Value)
    {
      // Non-array variants go to DatabaseErrorFmt with DisplayName. Arrays are passed on as byte[]
      // without resizing to Size.
      if(Elrevia.Vcl.Units.Variants.VarIsArray(Value))
      {
        SetAsByteArray(Value as byte[]);
      }
      else
      {
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBJAG4AdgBhAGwAaQBkAFYAYQByAEIAeQB0AGUAQQByAHIAYQB5AA==")), new object[]{DisplayName}, null);
      }

    }

    //System.Int32 Elrevia.Vcl.TBinaryField.Size
    [Browsable(true)]
    [DefaultValue(16)]
    public new int Size
    {
      get {
      int result;result=base.Size;
      return result;

      }


      set{base.Size = value;}
    }


    /// <summary>
    /// Registers TBinaryField for creation through the static Instance, with FieldClass as its
    /// parent.
    /// </summary>
    [ComVisible(false),CLSCompliant(false)]public class BinaryFieldFactory:Elrevia.Vcl.TField.mn
    {static public Elrevia.Vcl.TBinaryField.BinaryFieldFactory Instance=new Elrevia.Vcl.TBinaryField.BinaryFieldFactory();public BinaryFieldFactory()
    {
      this.FInstanceTypeHandle = typeof(Elrevia.Vcl.TBinaryField).TypeHandle;
      this.FClassParent = Elrevia.Vcl.TField.mn.FieldClass;
    }

    static BinaryFieldFactory() {System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TBinaryField).TypeHandle);}


    protected internal override void CheckTypeSize(int Value)
    {
      // A declared size of 0 is refused with a DatabaseError, and any other size is accepted.
      if(Value==0)
      {
        Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),TextHelpers.DecodeBase64Unicode("")), null);
      }
    }

    public override object akz(Component AOwner)
    {
      // Creates a new TBinaryField owned by AOwner.
      object result=new Elrevia.Vcl.TBinaryField(AOwner);
      return result;
    }

    }
  }
}
