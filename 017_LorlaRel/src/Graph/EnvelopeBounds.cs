namespace Graph
{
	using System;
	using LorlaRel.NDK;

	/// <summary>
	/// A link (arc) of the shortest-path graph, as TGIS_ShortestPath.AddLink fills it: the two end
	/// nodes, the forward and reverse costs, the link type that picks the cost modifier, and the
	/// shape it was made from. The search marks it visited, the path builder processed.
	/// </summary>
	internal class EnvelopeBounds
	{
		public ObjectModel.DelphiObject intExtNode1;
		public ObjectModel.DelphiObject intExtNode2;
		public double vf;
		public double vr;
		public uint followed;
		public TGIS_LayerVector from_shp;
		public int from_shp_uid;
		public bool visited;
		public bool isProcessed;

		public void FreeInstance()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
	}
}
