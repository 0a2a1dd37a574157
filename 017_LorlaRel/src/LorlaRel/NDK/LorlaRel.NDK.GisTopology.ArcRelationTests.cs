/*
 * Arc-to-arc relation tests on a topology. PrepareRelation builds a graph from state.Arc into
 * FirstGraph and one from state.PrevArc into ClipGraph, reusing the graph held in CachedNode when
 * an arc equals LastShape. It then computes intersections, builds edges on both graphs and counts
 * endpoints. The other static helpers read the rings of the graphs that PrepareRelation sets up.
 * Results pass back through the ArcState or FlagRecord given by ref, whose fields keep the ring
 * and node last inspected. Each ring loop visits indices 0 to TotalRings - 1 and does nothing when
 * a graph has no rings.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using Elrevia.Delphi;
using Elrevia.Vcl;
using App.Geometry;
using FlagRecords;
using Gis.Topology;
using Objects;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Editing routines for topology consistency.
  /// </summary>
  public partial class TGIS_Topology : global::System.IDisposable
  {
    /// <summary>
    /// Sequential layout with Pack = 1 places Index, Weight and Anchor back to back with no padding
    /// between them.
    /// </summary>
    [StructLayout( LayoutKind.Sequential, Pack = 1 )]
    internal struct CrossingInfo
    {
      public int Index;
      public double Weight;
      public TGIS_Point Anchor;
      static CrossingInfo()
      {
        // Runs the class constructor of the GisTopology unit before this struct is first used, so
        // that unit's static setup is in place.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisTopology).TypeHandle);
      }
    } // eof struct CrossingInfo


    /// <summary>
    /// Walks the rings of graph and returns true at the first ring whose active dangling first
    /// node, or otherwise active last node, leads by Child links to a node that is not dangling;
    /// state.Kind, Start and End keep that ring and its nodes.
    /// </summary>
    private static bool IsLineTouching( [In] TGIS_Topology topology, [In] ref ArcRelations.ArcState state, object graph, object other )
    {
       int steps, count, index;
      bool touching = false;
      bool checkLast;
      int start = 0;
      // The ring loop uses count as an exclusive bound after the increment below: with TotalRings
      // = 3, count goes 2 then 3 and index takes 0, 1, 2; with TotalRings = 0 the if skips the
      // loop.
      count = (graph as PolygonTopology).TotalRings - 1;
      index = start;
      if ( count >= index )
      {
        count++;
        do
        {
          state.Kind = (graph as PolygonTopology).Rings[index] as TopologyCache;
          state.Start = state.Kind.Nodes[0] as DelphiObject;
          // The last node is checked unless the first node is active and not dangling; an inactive
          // first node, or an active dangling one whose walk found no match, falls through to the
          // last node.
          checkLast = true;
          if ( state.Start.IsActive )
          {
            if ( !IsDanglingNode( topology, state.Start ) )
            {
              checkLast = false;
            }
            else
            {
              state.End = state.Start.Child;
              steps = 0;
              // Skips Child nodes with the same Bounds as Start, but advances at most three times
              // after the first Child step, since the break fires when steps reaches 3, so a run
              // of equal bounds cannot loop indefinitely.
              while ( object.Equals( state.End.Bounds, state.Start.Bounds ) )
              {
                state.End = state.End.Child;
                steps++;
                if ( steps > 2 )
                {
                  break;
                } // eof if
              } // eof while
              // A dangling start whose neighbour beyond the equal-bounds run is not dangling
              // counts as touching, and the break ends the ring loop at once.
              if ( !IsDanglingNode( topology, state.End ) )
              {
                touching = true;
                break;
              } // eof if
            } // eof if
          } // eof if
          if ( checkLast )
          {
            // Unlike the first node, the last node is walked whenever it is active, without first
            // testing whether it dangles.
            state.Start = state.Kind.Nodes[state.Kind.Nodes.Count - 1] as DelphiObject;
            if ( state.Start.IsActive )
            {
              state.End = state.Start.Child;
              steps = 0;
              while ( object.Equals( state.End.Bounds, state.Start.Bounds ) )
              {
                state.End = state.End.Child;
                steps++;
                if ( steps > 2 )
                {
                  break;
                } // eof if
              } // eof while
              if ( !IsDanglingNode( topology, state.End ) )
              {
                touching = true;
                break;
              } // eof if
            } // eof if
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
      return touching;
    } // eof method IsLineTouching

    /// <summary>
    /// Mirrors IsLineTouching on topology.FirstGraph, but a ring counts only when an active
    /// dangling endpoint leads by Child links to another dangling node, and both endpoints need to
    /// dangle before they are walked.
    /// </summary>
    private static bool IsLineTouchingSecondary( [In] ref ArcRelations.ArcState state, [In] TGIS_Topology topology )
    {
       int steps, count, index;
      bool touching = false;
      bool checkLast;
      int start = 0;
      count = (topology.FirstGraph as PolygonTopology).TotalRings - 1;
      index = start;
      if ( count >= index )
      {
        count++;
        do
        {
          state.Kind = (topology.FirstGraph as PolygonTopology).Rings[index] as TopologyCache;
          state.Start = state.Kind.Nodes[0] as DelphiObject;
          checkLast = true;
          if ( state.Start.IsActive )
          {
            if ( !IsDanglingNode( topology, state.Start ) )
            {
              // An active first node that is not dangling stops the check of this ring, including
              // its last node.
              checkLast = false;
            }
            else
            {
              state.End = state.Start.Child;
              steps = 0;
              while ( object.Equals( state.End.Bounds, state.Start.Bounds ) )
              {
                state.End = state.End.Child;
                steps++;
                if ( steps > 2 )
                {
                  break;
                } // eof if
              } // eof while
              // The test is inverted relative to IsLineTouching: here the node reached after the
              // walk has to be dangling as well.
              if ( IsDanglingNode( topology, state.End ) )
              {
                touching = true;
                break;
              } // eof if
            } // eof if
          } // eof if
          if ( checkLast )
          {
            state.Start = state.Kind.Nodes[state.Kind.Nodes.Count - 1] as DelphiObject;
            if ( state.Start.IsActive )
            {
              // The last node is walked only when it is active and dangling, the same condition
              // applied to the first node.
              if ( IsDanglingNode( topology, state.Start ) )
              {
                state.End = state.Start.Child;
                steps = 0;
                while ( object.Equals( state.End.Bounds, state.Start.Bounds ) )
                {
                  state.End = state.End.Child;
                  steps++;
                  if ( steps > 2 )
                  {
                    break;
                  } // eof if
                } // eof while
                if ( IsDanglingNode( topology, state.End ) )
                {
                  touching = true;
                  break;
                } // eof if
              } // eof if
            } // eof if
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
      return touching;
    } // eof method IsLineTouchingSecondary

    /// <summary>
    /// Fills state.Segments from FirstGraph and state.Count from ClipGraph; only rings whose first
    /// node is dangling contribute, adding one for each inactive endpoint.
    /// </summary>
    private static void CountEndpointCrossings( [In] TGIS_Topology topology, [In] ref ArcRelations.ArcState state )
    {
      TopologyCache ring;
      int index;
      int count;
      int start = 0;
      // Reset before counting, so repeated calls do not accumulate; a ring with both ends inactive
      // adds 2, so two such rings plus one with only its last node inactive give 5.
      state.Segments = 0;
      count = (topology.FirstGraph as PolygonTopology).TotalRings - 1;
      index = start;
      if ( count >= index )
      {
        count++;
        do
        {
          ring = (topology.FirstGraph as PolygonTopology).Rings[index] as TopologyCache;
          // The dangling test looks only at the first node, yet both first and last nodes are
          // counted when inactive.
          if ( IsDanglingNode( topology, ring.Nodes[0] as DelphiObject ) )
          {
            if ( !(ring.Nodes[0] as DelphiObject).IsActive )
            {
              state.Segments = state.Segments + 1;
            } // eof if
            if ( !(ring.Nodes[ring.Nodes.Count - 1] as DelphiObject).IsActive )
            {
              state.Segments = state.Segments + 1;
            } // eof if
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
      // The second pass repeats the count on ClipGraph, kept separately in state.Count.
      int clipStart = 0;
      state.Count = 0;
      count = (topology.ClipGraph as PolygonTopology).TotalRings - 1;
      index = clipStart;
      if ( count >= index )
      {
        count++;
        do
        {
          ring = (topology.ClipGraph as PolygonTopology).Rings[index] as TopologyCache;
          if ( IsDanglingNode( topology, ring.Nodes[0] as DelphiObject ) )
          {
            if ( !(ring.Nodes[0] as DelphiObject).IsActive )
            {
              state.Count = state.Count + 1;
            } // eof if
            if ( !(ring.Nodes[ring.Nodes.Count - 1] as DelphiObject).IsActive )
            {
              state.Count = state.Count + 1;
            } // eof if
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
    } // eof method CountEndpointCrossings

    /// <summary>
    /// Builds both graphs and their intersections for state.Arc against state.PrevArc; returns
    /// false after cleaning up when validation fails or anything throws, true otherwise.
    /// </summary>
    private static bool PrepareRelation( [In] TGIS_Topology topology, [In] ref ArcRelations.ArcState state )
    {
      object obj;
      bool success = true;
      try
      {
        // Reuses the cached graph when Arc is LastShape; its node flags are reset first, and a
        // cached graph with no points calls Abort instead of being used.
        if ( object.Equals( state.Arc, topology.LastShape ) && (topology.CachedNode != null) )
        {
          (topology.CachedNode as PolygonTopology).ResetNodeFlags();
          topology.FirstGraph = topology.CachedNode;
          if ( (topology.FirstGraph as PolygonTopology).PointTotal == 0 )
          {
            global::Elrevia.Vcl.Units.SysUtils.Abort();
          } // eof if
        }
        else
        {
          // UpdateToleranceFromExtent runs whenever no cached graph will serve PrevArc, before any
          // new graph is built.
          if ( !object.Equals( state.PrevArc, topology.LastShape ) || (topology.CachedNode == null) )
          {
            topology.UpdateToleranceFromExtent();
          } // eof if
          if ( object.Equals( state.Arc, topology.LastShape ) )
          {
            // A graph built for LastShape is flagged Tracking and stored in CachedNode; the catch
            // block and later calls leave Tracking graphs alive and reuse them.
            topology.FirstGraph = new PolygonTopology( state.Arc, topology, true, false, PolygonTopology.OpenCreateMode.Default );
            (topology.FirstGraph as PolygonTopology).Tracking = true;
            topology.CachedNode = topology.FirstGraph;
          }
          else
          {
            topology.FirstGraph = new PolygonTopology( state.Arc, topology, false, false, PolygonTopology.OpenCreateMode.Default );
          } // eof if
          if ( (topology.FirstGraph as PolygonTopology).PointTotal == 0 )
          {
            // An empty graph is freed, but whether it was the tracked cache is remembered first in
            // IsClosed, so the cache can be cleared or rebuilt.
            state.IsClosed = (topology.FirstGraph as PolygonTopology).Tracking;
            obj = topology.FirstGraph;
            LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
            topology.FirstGraph = obj;
            // The empty graph is freed before ValidateShortMask runs; on failure the cache links
            // are cleared if they pointed to the freed graph, so they keep no freed object.
            success = topology.ValidateShortMask( ref state.Text );
            if ( !success )
            {
              if ( state.IsClosed )
              {
                topology.LastShape = null;
                topology.CachedNode = null;
              } // eof if
              global::Elrevia.Delphi.Units.System.CurrentException = null;
              return success;
            } // eof if
            // Builds a replacement arc from the point shape, builds the graph from it, then frees
            // the temporary arc; if the freed graph was cached, the new one takes its place with
            // Tracking restored.
            state.NextArc = topology.CreateArcFromPoint( state.Arc );
            topology.FirstGraph = new PolygonTopology( state.NextArc, topology, false, false, PolygonTopology.OpenCreateMode.Default );
            state.NextArc.Free();
            if ( state.IsClosed )
            {
              topology.CachedNode = topology.FirstGraph;
              (topology.FirstGraph as PolygonTopology).Tracking = state.IsClosed;
            } // eof if
          } // eof if
        } // eof if
        // ClipGraph follows the same steps for PrevArc, with ValidateLongMask in place of
        // ValidateShortMask.
        if ( object.Equals( state.PrevArc, topology.LastShape ) && (topology.CachedNode != null) )
        {
          (topology.CachedNode as PolygonTopology).ResetNodeFlags();
          topology.ClipGraph = topology.CachedNode;
          if ( (topology.ClipGraph as PolygonTopology).PointTotal == 0 )
          {
            global::Elrevia.Vcl.Units.SysUtils.Abort();
          } // eof if
        }
        else
        {
          if ( object.Equals( state.PrevArc, topology.LastShape ) )
          {
            topology.ClipGraph = new PolygonTopology( state.PrevArc, topology, true, false, PolygonTopology.OpenCreateMode.Default );
            (topology.ClipGraph as PolygonTopology).Tracking = true;
            topology.CachedNode = topology.ClipGraph;
          }
          else
          {
            topology.ClipGraph = new PolygonTopology( state.PrevArc, topology, false, false, PolygonTopology.OpenCreateMode.Default );
          } // eof if
          if ( (topology.ClipGraph as PolygonTopology).PointTotal == 0 )
          {
            state.IsClosed = (topology.ClipGraph as PolygonTopology).Tracking;
            obj = topology.ClipGraph;
            LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
            topology.ClipGraph = obj;
            success = topology.ValidateLongMask( ref state.Text );
            if ( !success )
            {
              if ( state.IsClosed )
              {
                topology.LastShape = null;
                topology.CachedNode = null;
              } // eof if
              global::Elrevia.Delphi.Units.System.CurrentException = null;
              return success;
            } // eof if
            state.NextArc = topology.CreateArcFromPoint( state.PrevArc );
            topology.ClipGraph = new PolygonTopology( state.NextArc, topology, false, false, PolygonTopology.OpenCreateMode.Default );
            state.NextArc.Free();
            if ( state.IsClosed )
            {
              topology.CachedNode = topology.ClipGraph;
              (topology.ClipGraph as PolygonTopology).Tracking = state.IsClosed;
            } // eof if
          } // eof if
        } // eof if
        // Needs both graphs in place: intersections first, then edges on each graph, then the
        // endpoint counts that read node activity.
        topology.ComputeIntersections();
        (topology.FirstGraph as PolygonTopology).BuildEdges( null );
        (topology.ClipGraph as PolygonTopology).BuildEdges( null );
        CountEndpointCrossings( topology, ref state );
      }
      catch ( global::System.Exception wrappedException )
      {
        // Non-Exception objects thrown from other languages arrive wrapped in
        // RuntimeWrappedException; the inner object is unwrapped so CurrentException holds what
        // was actually thrown.
        object inner = wrappedException is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)wrappedException).WrappedException : wrappedException;
        global::Elrevia.Delphi.Units.System.CurrentException = inner;
        // Only graphs without Tracking are freed here; a Tracking graph is the one held in
        // CachedNode and is left for reuse.
        if ( (topology.FirstGraph != null) && !(topology.FirstGraph as PolygonTopology).Tracking )
        {
          obj = topology.FirstGraph;
          LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
          topology.FirstGraph = obj;
        } // eof if
        if ( (topology.ClipGraph != null) && !(topology.ClipGraph as PolygonTopology).Tracking )
        {
          obj = topology.ClipGraph;
          LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
          topology.ClipGraph = obj;
        } // eof if
        success = false;
        // CurrentException is cleared again before returning false, so the error does not stay
        // visible to later code.
        global::Elrevia.Delphi.Units.System.CurrentException = null;
      }
      return success;
    } // eof method PrepareRelation

    /// <summary>
    /// Sets record.Id to twice the number of FirstGraph rings whose first and last node start
    /// points lie farther apart than Tolerance2; with three rings, two of them open beyond
    /// tolerance, Id becomes 4.
    /// </summary>
    private static void MarkLongSegments( [In] TGIS_Topology topology, [In] ref FlagRecord record )
    {
       int start;
      int count, index;
      record.Id = 0;
      // IsEnabled is set to true on every call, whatever the ring count.
      record.IsEnabled = true;
      start = 0;
      count = (topology.FirstGraph as PolygonTopology).TotalRings - 1;
      index = start;
      if ( count >= index )
      {
        count++;
        do
        {
          record.Mode = (topology.FirstGraph as PolygonTopology).Rings[index] as TopologyCache;
          DelphiObject first = record.Mode.Nodes[0] as DelphiObject;
          DelphiObject last = record.Mode.Nodes[record.Mode.Nodes.Count - 1] as DelphiObject;
          if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( first.StartPoint, last.StartPoint ) > topology.Tolerance2 )
          {
            record.Id = record.Id + 2;
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
    } // eof method MarkLongSegments

    /// <summary>
    /// Returns true at the first ring that has exactly one end within Tolerance2 of
    /// record.Location; rings with both ends near or neither near are passed over, and zero rings
    /// give false.
    /// </summary>
    private static bool AnyEndNearPoint( [In] ref FlagRecord record, [In] TGIS_Topology topology )
    {
       int start;
      bool nearFirst = false;
      start = 0;
      int count = (topology.FirstGraph as PolygonTopology).TotalRings - 1;
      int index = start;
      if ( count >= index )
      {
        count++;
        do
        {
          record.Mode = (topology.FirstGraph as PolygonTopology).Rings[index] as TopologyCache;
          record.Handle = record.Mode.Nodes[0] as DelphiObject;
          if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( record.Location, record.Handle.StartPoint ) <= topology.Tolerance2 )
          {
            nearFirst = true;
          } // eof if
          record.Handle = record.Mode.Nodes[record.Mode.Nodes.Count - 1] as DelphiObject;
          if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( record.Location, record.Handle.StartPoint ) <= topology.Tolerance2 )
          {
            // Both ends near clears nearFirst, so the flag is always false again before the next
            // ring starts.
            if ( nearFirst )
            {
              nearFirst = false;
            }
            else
            {
              return true;
            } // eof if
          }
          else
          {
            if ( nearFirst )
            {
              return true;
            } // eof if
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
      return false;
    } // eof method AnyEndNearPoint

    /// <summary>
    /// Returns true only when every endpoint of every ring lies within Tolerance2 of
    /// record.Location, so a graph with no rings gives true; record.Handle keeps the last node
    /// tested.
    /// </summary>
    private static bool AllEndsWithinTolerance( [In] ref FlagRecord record, [In] TGIS_Topology topology )
    {
       int start;
      start = 0;
      int count = (topology.FirstGraph as PolygonTopology).TotalRings - 1;
      int index = start;
      if ( count >= index )
      {
        count++;
        do
        {
          record.Mode = (topology.FirstGraph as PolygonTopology).Rings[index] as TopologyCache;
          record.Handle = record.Mode.Nodes[0] as DelphiObject;
          if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( record.Location, record.Handle.StartPoint ) > topology.Tolerance2 )
          {
            return false;
          } // eof if
          record.Handle = record.Mode.Nodes[record.Mode.Nodes.Count - 1] as DelphiObject;
          if ( LorlaRel.NDK.Units.GisDefs.GisPoint2Point( record.Location, record.Handle.StartPoint ) > topology.Tolerance2 )
          {
            return false;
          } // eof if
          index++;
        }
        while ( index != count );
      } // eof if
      return true;
    } // eof method AllEndsWithinTolerance

    /// <summary>
    /// Writes code over the decoded seed string character by character, appending past its end,
    /// then reads nine characters from it in transposed order and trims trailing '*'.
    /// </summary>
    private static string FormatFixedCode( [In] string code )
    {
      StringBuilder source = new StringBuilder( TextHelpers.DecodeBase64Unicode( "" ) );
      int length = ( code == null ) ? 0 : code.Length;
      for ( int index = 0; index < length; index++ )
      {
        if ( index < source.Length )
        {
          source[index] = code[index];
        }
        else
        {
          source.Append( code[index] );
        } // eof if
      } // eof for
      char[] result = new char[9];
      for ( int index = 0; index < 9; index++ )
      {
        // Reads positions as a 3 by 3 grid by columns: index 1 takes source[3], index 3 takes
        // source[1], index 5 takes source[7], and indices 0, 4, 8 stay in place.
        result[index] = source[3 * ( index % 3 ) + index / 3];
      } // eof for
      return new string( result ).TrimEnd( '*' );
    } // eof method FormatFixedCode

    /// <summary>
    ///   Create a new instance (but do not initialize).
    /// </summary>
    [global::System.CLSCompliant( false )]
    [global::System.Runtime.InteropServices.ComVisible( false )]
    public class TopologyFactory : global::Elrevia.Delphi.ClassRef
    {
      /// <summary>
      ///   Create a new instance.
      /// </summary>
      /// <returns>
      ///   New class instance.
      /// </returns>
      public virtual object CreateInstance(  )
      {
        object result;
        object instance;
        // The instance is created with the parameterless constructor only; the caller handles any
        // further setup.
        instance = new TGIS_Topology(  );
        result = instance;
        return result;
      } // eof method CreateInstance

      public static TopologyFactory Instance;
      public TopologyFactory(  ) : base(  )

      {
        // The stored type handle ties this class reference to TGIS_Topology.
        FInstanceTypeHandle = typeof(TGIS_Topology).TypeHandle;
      } // eof constructor TopologyFactory
      static TopologyFactory(  )
      {
        // Creates the shared Instance once per type load, then makes sure TGIS_Topology's own
        // static constructor has run.
        Instance = new TGIS_Topology.TopologyFactory(  );
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_Topology).TypeHandle);
      }

    } // eof class TopologyFactory
  } // eof class TGIS_Topology
} // eof namespace LorlaRel.NDK
