using System;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using LorlaRel.NDK.Units;
using StringListLayouts;

namespace LorlaRel.NDK
{
	public partial class TGIS_ControlLegendVectorWiz
	{
		/// <summary>
		/// Reads the values of the field cbField.Text from the layer's shapes: the unique ones
		/// (values, memUnique), and for numbers the lowest, highest and average (seMin, seMax,
		/// seAvg). Text values are quoted in the unique-value expressions and allow no range.
		/// </summary>
		private static void CollectUniqueValues([In] TGIS_ControlLegendVectorWiz Self,
			ref StringListHolder rec)
		{
			object v;
			double d;
			double vmin = double.MaxValue;
			double vmax = -double.MaxValue;
			double sum = 0;
			int cnt = 0;
			bool numeric = true;

			rec.List = new TStringList();
			rec.List.Sorted = true;
			try
			{
				Self.values.Clear();
				Self.valueLimitReached = false;
				for (TGIS_Shape shp = Self.layer.FindFirst(GisDefs.GisWholeWorld()); shp != null; shp = Self.layer.FindNext())
				{
					if (Self.shapeType == TGIS_ShapeType.gisShapeTypeUnknown)
						Self.shapeType = shp.ShapeType;
					v = shp.GetField(Self.cbField.Text);
					if (v == null || v is DBNull)
						continue;
					AddUniqueValue(Self, ref rec, v);
					TypeCode tc = Type.GetTypeCode(v.GetType());
					if (tc < TypeCode.SByte || tc > TypeCode.Decimal)
					{
						numeric = false;
						continue;
					}
					d = Convert.ToDouble(v);
					vmin = Math.Min(vmin, d);
					vmax = Math.Max(vmax, d);
					sum += d;
					cnt++;
				}
				Self.quoteValues = !numeric;
				Self.memUnique.Text = rec.List.Text;
				Self.rdbUnique.Enabled = Self.values.Count > 0;
				Self.rdbContinous.Enabled = numeric && cnt > 0;
				if (Self.rdbContinous.Enabled)
				{
					Self.seMin.Value = vmin;
					Self.seMax.Value = vmax;
					Self.seAvg.Value = sum / cnt;
					Self.rdbContinous.Checked = true;
				}
				else
					Self.rdbUnique.Checked = true;
			}
			finally
			{
				rec.List.Free();
				rec.List = null;
			}
		}
	}
}
