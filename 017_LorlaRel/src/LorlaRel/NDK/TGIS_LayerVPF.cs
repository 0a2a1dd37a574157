namespace LorlaRel.NDK
{
	using System;
	using LorlaRel.NDK.Units;

	// The kernel's VPF (Vector Product Format) vector layer, held in memory like the other vector
	// file layers. Its unit GisLayerVPF hands a layer the pending change of its key
	// (GisLayerVPF.CopyLayerState, a TGIS_HashList walk over al.LayerChangeArgs entries). The VPF
	// table reader is not part of these sources: opening reports the file-read error for a table
	// file that cannot be read, and NotSupportedException for one that can.
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerVPF")]
	public class TGIS_LayerVPF : TGIS_LayerVector
	{
		/// <summary>Key under which the layer's changes are listed (matched with LayerChangeArgs.alk).</summary>
		internal string egy;

		/// <summary>State taken over from a matching change (LayerChangeArgs.vEO3L4f7s).</summary>
		internal object ZNVAtc3ta;

		/// <summary>Second state taken over from a matching change (LayerChangeArgs.El6J9TuCL).</summary>
		internal object changeValue;

		public TGIS_LayerVPF()
			: base()
		{
			this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
		}

		/// <summary>Takes on the second state of a matching change.</summary>
		internal void ZR8LZi1Vp(object _value)
		{
			changeValue = _value;
		}

		/// <summary>Opens the layer's table file (Path).</summary>
		protected internal override void setUp()
		{
			try
			{
				using (new System.IO.FileStream(Path ?? "", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read))
				{
				}
			}
			catch (Exception ex)
			{
				Elrevia.Delphi.Units.System.baf = ex;
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
			}
			throw new NotSupportedException("TGIS_LayerVPF: the VPF table reader is not part of these sources.");
		}
	}
}

namespace al
{
	using System.Runtime.InteropServices;

	/// <summary>A pending change of a VPF layer: its key and the two states the layer takes on.</summary>
	[StructLayout(LayoutKind.Auto)]
	internal struct LayerChangeArgs
	{
		public string alk;
		public object vEO3L4f7s;
		public object El6J9TuCL;
	}
}
