//-----------------------------------------------------------------------------
// system TMemoField
//-----------------------------------------------------------------------------

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Security;
using System.Security.Permissions;
using System.Windows.Forms;

using Elrevia.Vcl ;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
	/// <summary>
	/// TMemoField is a blob field for memo data: its constructor marks the data type as memo and
	/// turns transliteration on, and its character check accepts wider characters under Far East
	/// locales. The nested class reference oc creates instances through akz and keeps one shared
	/// instance in byi, built the first time oc is touched.
	/// </summary>
	[TUnitName("Elrevia.Vcl.Db")]
	public class TMemoField : TBlobField
	{
		public TMemoField(System.ComponentModel.Component AOwner) : base(AOwner)
		{
			SetDataType(TFieldType.ftMemo);
			Transliterate = true;
		}

		static TMemoField()
		{
			// Forces the Db unit's class constructor to run before any TMemoField is used.
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		
		public override bool IsValidChar(char InputChar)
		{
			bool Result;
			Result = base.IsValidChar(InputChar);
			if (!Result && (Elrevia.Vcl.Units.SysUtils.SysLocale.FarEast))
				Result = InputChar > 255;
			return Result;
		}
		
		[Browsable(true)]
		[DefaultValue((short)(-1))]
		public bool Transliterate
		{
			get { return base.Transliterate; }
			set { base.Transliterate = value; }
		}
		
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class oc : TBlobField.kr
		{
			static oc()
			{
				byi = new TMemoField.oc();
				RuntimeHelpers.RunClassConstructor(typeof(TMemoField).TypeHandle);
			}
			
			public oc()
			{
				FInstanceTypeHandle = typeof(TMemoField).TypeHandle;
				FClassParent = TBlobField.kr.bnz;
			}
			
			public override object akz(System.ComponentModel.Component AOwner)
			{
				object Result;
				Result = new TMemoField(AOwner);
				return Result;
			}

			public static TMemoField.oc byi;
			
		}

	}
}
