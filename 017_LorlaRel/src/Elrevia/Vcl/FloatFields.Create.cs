namespace Elrevia.Vcl
{
	using System;
	using System.ComponentModel;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;

	// The constructors that the field classes' CreateInstance calls, and the BCD field's read of
	// its current value (34 bytes in the TBcd.ToBytes layout, as SetAsBCD writes it).
	public partial class TFloatField
	{
		public TFloatField(Component AOwner) : base(AOwner)
		{
			SetDataType(TFieldType.ftFloat);
			precisionDigits = 15;
		}
	}

	public partial class TFMTBCDField
	{
		public TFMTBCDField(Component AOwner) : base(AOwner)
		{
			SetDataType(TFieldType.ftFMTBcd);
		}

		protected internal bool GetValue(ref TBcd Value)
		{
			bool result;
			if (IsManaged)
			{
				object data;
				result = GetData(out data, true);
				if (result)
				{
					Value = TBcd.FromObject(data);
				}
			}
			else
			{
				IntPtr buffer = Marshal.AllocHGlobal(34);
				try
				{
					result = GetData(buffer, true);
					if (result)
					{
						byte[] bytes = new byte[34];
						Marshal.Copy(buffer, bytes, 0, 34);
						Value = TBcd.FromBytes(bytes);
					}
				}
				finally
				{
					Marshal.FreeHGlobal(buffer);
				}
			}
			return result;
		}
	}
}
