/*
 * Holds unsigned 16-bit integers in a dataset field, built on the integer field. The constructor
 * sets the field type and the range 0 to 65535. SetAsInteger passes the value with its bounds to
 * InternalSetMinMaxValue, then stores it either as a managed object or through a two-byte
 * unmanaged buffer. GetValue reads it back by the same two routes. The nested class object creates
 * instances when code works from a class reference.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Data;
using System.Windows.Forms;

using Elrevia.Delphi;
using Elrevia.Delphi.System;

using Elrevia.Vcl;
using Elrevia.Delphi.Exceptions;
using static Elrevia.Vcl.Units.Db;
using static Elrevia.Vcl.Units.Classes;
using static Elrevia.Vcl.Units.SysUtils;
using LorlaRel.RTL;
using static Elrevia.Vcl.Units.Types;


using Elrevia.Vcl.Units;

namespace Elrevia.Vcl {
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TWordField : TIntegerField {
    /// <summary>
    /// Runs the Db unit's static constructor before this class is first used.
    /// </summary>
    static TWordField( ) {
          System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( Elrevia.Vcl.Units.Db ).TypeHandle );
    }
    public TWordField( System.ComponentModel.Component AOwner )
      : base( AOwner ) {
      SetDataType( TFieldType.ftWord );
      FMinRange =  0;
      FMaxRange =  65535;
    }
    protected internal override int GetDataSize( )   {
                                  int Result = 2;
      return Result;
    }
    protected internal override void SetAsInteger( int Value )   {
      // Explicit min/max values take priority when either is nonzero; when both are zero, the type
      // range 0..65535 applies.
      if ( ( FMinValue != 0 ) || ( FMaxValue != 0 ) )
      {  InternalSetMinMaxValue( Value, FMinValue, FMaxValue );
      }
      else
      { InternalSetMinMaxValue( Value, FMinRange, FMaxRange );
      }
      if (DataSet.IsManaged)

        SetData( Value );
      else
      { IntPtr temp = Marshal.AllocHGlobal( 2 );
        try
        { Marshal.WriteInt16( temp, (short)(ushort)Value );
          SetData( temp );
        }
        finally
        {  Marshal.FreeHGlobal( temp );
        }
      }
    }
    protected internal override bool GetValue(ref int Value) {
      bool Result;

      if (IsManaged)
      {  object valueTemp;
         Result = GetData( out valueTemp );
         if ( Result )
           Value = Convert.ToInt32( valueTemp );
      }
      else
      { IntPtr valueTemp = Marshal.AllocHGlobal( 2 );
        try
        { Result = GetData( valueTemp );
          if (Result)
            Value = (ushort)Marshal.ReadInt16( valueTemp );
        }
        finally
        {  Marshal.FreeHGlobal( valueTemp );
        }
      }

      return Result;
    }
    #region Nested classes
    [System.CLSCompliant( false )]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class WordFieldClass : TIntegerField.IntegerFieldClassRef
    {
      /// <summary>
      /// Shared class reference for TWordField.
      /// </summary>
      static public TWordField.WordFieldClass Instance = new TWordField.WordFieldClass( );
      static WordFieldClass( )
      {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TWordField ).TypeHandle );
      }
      public WordFieldClass( )
      {
        FInstanceTypeHandle =typeof( TWordField ).TypeHandle;
        FClassParent = TIntegerField.IntegerFieldClassRef.bxv;
      }

      public override  object CreateInstance( System.ComponentModel.Component
AOwner )
      { object Result = new TWordField( AOwner );

        return Result;
      }
    } // end of class WordFieldClass
    #endregion Nested classes
  } // end of class TWordField
}
