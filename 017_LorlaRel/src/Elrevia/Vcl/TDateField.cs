/*
 * Date-only variant of the date-time field: it tags itself ftDate, reports a data size of 4, and
 * its metaclass creates instances for a given owner.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using Elrevia.Delphi;

#pragma warning disable 1591

namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TDateField : Elrevia.Vcl.TDateTimeField
	{
		#region Constructor

		public TDateField( System.ComponentModel.Component AOwner
		) : base( AOwner )
		{
			SetDataType( Elrevia.Vcl.TFieldType.ftDate ) ;
		}
		
		static TDateField() 
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}

		#endregion Constructor

		#region Methods

		/// <summary>
		/// Returns a fixed 4 regardless of value or owner, overriding whatever the date-time base
		/// reports.
		/// </summary>
		protected internal override int GetDataSize(
		)
		{
			int Result = 4;
			return Result;
		}

		#endregion Methods

		[CLSCompliant(false), ComVisible(false)]
		public class DateFieldMetaclass : Elrevia.Vcl.TDateTimeField.md
		{
			public static DateFieldMetaclass Instance;
			
			public DateFieldMetaclass(
			): base(
			)
			{
				FInstanceTypeHandle = typeof( Elrevia.Vcl.TDateField ).TypeHandle;
				FClassParent = Elrevia.Vcl.TDateTimeField.md.bvh;
			}
			
			static DateFieldMetaclass() 
			{
				Instance = new Elrevia.Vcl.TDateField.DateFieldMetaclass(  ) ;
				RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TDateField).TypeHandle);
			}
			
			/// <summary>
			/// Overrides the base metaclass's factory, so creation through this class reference
			/// yields a TDateField.
			/// </summary>
			public override object CreateInstance( System.ComponentModel.Component AOwner )
			{
				object Result = new Elrevia.Vcl.TDateField( AOwner ) ;
				return Result;
			}
		}
	}
}
