namespace Gis.Topology
{
	internal partial class PolygonTopology
	{
		// The topology operations label and count this graph's arcs under these two names:
		// against the other graph of an overlay, or with null only the shared crossing edges.
		internal void MarkIntersections([global::System.Runtime.InteropServices.In] object _test)
		{
			this.ClassifyArcs(_test);
		}

		internal void BuildEdges([global::System.Runtime.InteropServices.In] object _test)
		{
			this.ClassifyArcs(_test);
		}
	}
}
