/*
 * Declares small internal value types, each in its own namespace, made only of public fields plus
 * an empty static constructor, with no methods or checks. Auto layout leaves the field order to
 * the runtime, so none of these can be marshaled to unmanaged code by layout. Assigning one copies
 * its fields, but arrays and objects it holds stay shared between the copies.
 */
using System;
using System.Runtime.InteropServices;

namespace TextRecords6
{
	[StructLayout(LayoutKind.Auto)]internal struct TextHolder2
	{
		public System.String Text;
		static TextHolder2()
		{
		}
	}
}

namespace BitmapRecords
{
	[StructLayout(LayoutKind.Auto)]internal struct BitmapPair
	{
		public LorlaRel.NDK.TGIS_Bitmap Bitmap;
		public LorlaRel.NDK.TGIS_Bitmap OverlayBitmap;
		static BitmapPair()
		{
		}
	}
}

namespace DateRecords
{
	[StructLayout(LayoutKind.Auto)]internal struct DateTimeHolder
	{
		public Elrevia.Delphi.TDateTime Timestamp;
		static DateTimeHolder()
		{
		}
	}
}

namespace Point3DRecords
{
	[StructLayout(LayoutKind.Auto)]internal struct PointsBuffer
	{
		public System.Int32 StartIndex;
		/// <summary>
		/// Nothing here ties StartIndex or PointCount to Points; a default value has Points null
		/// and both ints at 0.
		/// </summary>
		public LorlaRel.NDK.TGIS_Point3D[] Points;
		public System.Int32 PointCount;
		static PointsBuffer()
		{
		}
	}
}

namespace LabelRecords2
{
	[StructLayout(LayoutKind.Auto)]internal struct LabelHolder
	{
		public System.String Label;
		static LabelHolder()
		{
		}
	}
}

namespace TokenizerRecords
{
	[StructLayout(LayoutKind.Auto)]internal struct TokenizerState
	{
		public System.String Name;
		public System.String Text;
		public System.String Delimiter;
		public System.String Prefix;
		public System.String Suffix;
		public System.String Encoding;
		public System.String Separator;
		public LorlaRel.NDK.TGIS_Tokenizer Tokenizer;
		public System.String Comment;
		static TokenizerState()
		{
		}
	}
}

namespace NumericRecords
{
	[StructLayout(LayoutKind.Auto)]internal struct NumericRecord
	{
		public System.String Title;
		public System.String Name;
		public System.Double Weight;
		public System.Int32 Level;
		public System.String Key;
		public System.String Value;
		static NumericRecord()
		{
		}
	}
}

namespace ByteRecords2
{
	[StructLayout(LayoutKind.Auto)]internal struct ByteBuffer
	{
		public System.Int32 Length;
		public System.Int32 Position;
		/// <summary>
		/// Length, Position and Capacity are separate ints that nothing here keeps within the
		/// bounds of Data.
		/// </summary>
		public System.Byte[] Data;
		public System.Int32 Capacity;
		static ByteBuffer()
		{
		}
	}
}

namespace PointArcResultModel
{
	[StructLayout(LayoutKind.Auto)]internal struct ShapeRecord
	{
		public System.Boolean IsVisible;
		public LorlaRel.NDK.TGIS_Shape Shape;
		public Objects.DelphiObject Style;
		static ShapeRecord()
		{
		}
	}
}

namespace PointRecords
{
	[StructLayout(LayoutKind.Auto)]internal struct PointRecord
	{
		public Elrevia.Vcl.TPoint Location;
		public System.Int32 Size;
		static PointRecord()
		{
		}
	}
}
