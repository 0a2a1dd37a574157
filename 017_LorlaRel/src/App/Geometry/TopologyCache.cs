using System ;
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Units ;

namespace App.Geometry
{
	/// <summary>
	/// Chain of topology nodes with its signed area and cached buffered
	/// extents for each vertex.
	/// </summary>
	internal class TopologyCache : System.IDisposable
	{
		public LorlaRel.NDK.TGIS_Extent BoundsExtent ;
		public double Area ;
		public App.Geometry.TopologyCache ParentCache ;
		public Elrevia.Vcl.TList Nodes ;
		/// <summary>
		/// After a full rebuild in UpdateExtents, slot k holds the buffered extent of the last
		/// count - k nodes, walked backwards from the last node through Sibling. Growth can leave
		/// spare slots past Nodes.Count.
		/// </summary>
		public LorlaRel.NDK.TGIS_Extent[] ExtentBuffer ;
		public int Position ;
		public bool IsLocked ;

		protected internal bool  IsDisposed                         ;
		#region IDisposable

		/// <inheritdoc/>
		public virtual void Dispose()
		{
			// The flag makes Dispose run once; later calls free nothing.
			if ( !IsDisposed )
			{
				
				{
					// The list owns its nodes. They are freed from the last to the first, then the
					// list itself is freed.
					int index = Nodes.Count - 1 ;
					if( index >= 0 ) do
					{
						Objects.DelphiObject node = Nodes[index] as Objects.DelphiObject ;
						object item = node; 
						LorlaRel.NDK.Units.GisDefs.FreeObject( ref item ) ;
						node = item as Objects.DelphiObject ;
						--index;
					} while( index != -1 ) ;
					object list = Nodes; 
					LorlaRel.NDK.Units.GisDefs.FreeObject( ref list ) ;
					Nodes = list as Elrevia.Vcl.TList ;
				}
				IsDisposed = true;
			}
		}

		#endregion IDisposable
		static TopologyCache()
		{
			// Forces the GisTopology type initializer to run before any member of this class is
			// used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisTopology ).TypeHandle ) ;
		}

		/// <summary>
		/// Constructor without parameters, to be used by automatic
		/// instance creation. Should never be used directly.
		/// </summary>
		public TopologyCache()
		{
			Area = 0 ;
			ParentCache = null ;
			// Nodes is created here and belongs to this instance until Dispose.
			Nodes = new Elrevia.Vcl.TList();
		}

		/// <summary>
		/// Clears.
		/// </summary>
		public void Reset(          )
		{
			Area = 0 ;
			ParentCache = null ;
			{
				// The nodes are freed but the list is kept, so the cache can be filled again after
				// Reset.
				int index = Nodes.Count - 1 ;
				if( index >= 0 ) do
				{
					( Nodes[index] as Objects.DelphiObject ).Free() ;
					--index;
				} while( index != -1 ) ;
				Nodes.Clear() ;
			}
			// Dropping the buffer makes the next UpdateExtents reallocate it and rebuild every
			// slot instead of shifting.
			if ( ExtentBuffer != null )
			{
				ExtentBuffer = null ;
			}
			
		}

		/// <summary>
		/// Assigns the given topology to every node.
		/// </summary>
		/// <param name="topology">
		/// topology to assign
		/// </param>
		public void SetRingSource(
			[In] Gis.Topology.PolygonTopology topology
		)
		{
			int first = 0 ;
			int last = Nodes.Count - 1 ;
			int index = first ;
			if ( last >= index )
			{
				// Making last exclusive lets the do-while reach the final index. An empty list
				// skips the loop.
				last ++ ;
				do
				{
					( Nodes[index] as Objects.DelphiObject ).Bounds = topology ;
					index ++ ;
				} while( index != last );
			}
		}

		/// <summary>
		/// Updates topology extent.
		/// </summary>
		/// <param name="buffer">
		/// buffer
		/// </param>
		/// <param name="index">
		/// index of modified vertex
		/// </param>
		/// <param name="shiftUp">
		/// if true, cached extents are shifted toward the end, otherwise toward the start
		/// </param>
		public void UpdateExtents(
			[In] double              buffer      ,
			[In] [Optional, DefaultParameterValue( 0 )] int                     index      ,
			[In] [Optional, DefaultParameterValue( true )] bool                    shiftUp
		)
		{
			// state carries the shift direction, the start slot and the last slot into
			// ShiftExtents.
			RangeState state ;
			state.RuubiQy8j = shiftUp ;
			Objects.DelphiObject node ;
			// Nodes must hold at least one node, because both ends are read before any check.
			Objects.DelphiObject first = Nodes[ 0 ] as Objects.DelphiObject ;
			node = Nodes[ Nodes.Count - 1 ] as Objects.DelphiObject ;
			int count = Nodes.Count ;
			LorlaRel.NDK.TGIS_Extent extent ;
			// The extent starts as the last node's start point, so min equals max before any
			// widening.
			extent.XMin = node.StartPoint.X ;
			extent.XMax = node.StartPoint.X ;
			extent.YMin = node.StartPoint.Y ;
			extent.YMax = node.StartPoint.Y ;
			LorlaRel.NDK.TGIS_Extent buffered ;
			// buffered is extent widened by buffer on every side. For example, XMin 2 with buffer
			// 0.5 gives 1.5.
			buffered.XMin = extent.XMin - buffer ;
			buffered.XMax = extent.XMax + buffer ;
			buffered.YMin = extent.YMin - buffer ;
			buffered.YMax = extent.YMax + buffer ;
			// When the last node links back to the first, the first start point is added to the
			// last slot's extent.
			if ( object.Equals( node.Last, first ) )
			{
				// The else-if is enough because min never exceeds max, so a point below the
				// minimum cannot also be above the maximum.
				if ( extent.XMin > first.StartPoint.X )
				{
					extent.XMin = first.StartPoint.X ;
					buffered.XMin = extent.XMin - buffer ;
				}
				else if ( extent.XMax < first.StartPoint.X )
				{
					extent.XMax = first.StartPoint.X ;
					buffered.XMax = extent.XMax + buffer ;
				}
				if ( extent.YMin > first.StartPoint.Y )
				{
					extent.YMin = first.StartPoint.Y ;
					buffered.YMin = extent.YMin - buffer ;
				}
				else if ( extent.YMax < first.StartPoint.Y )
				{
					extent.YMax = first.StartPoint.Y ;
					buffered.YMax = extent.YMax + buffer ;
				}
			}
			LorlaRel.NDK.TGIS_Extent[] current = ExtentBuffer ;
			// Grow only when the buffer is shorter than the node count. A null buffer counts as
			// length 0.
			if ( ( current != null ? current.Length : 0 ) < count )
			{
				{
					App.Geometry.TopologyCache owner = this ;
					LorlaRel.NDK.TGIS_Extent[] oldBuffer = ExtentBuffer ;
					// The buffer grows by half again, so 10 nodes give 15 slots. Old slots are
					// copied up to the new length.
					int newLength = count + count / 2 ;
					LorlaRel.NDK.TGIS_Extent[] source = oldBuffer ;
					int allocLength;
					// A negative length, from an overflowing sum, allocates an empty array.
					if ( newLength < 0 )
						allocLength = 0;
					else
						allocLength = newLength;
					LorlaRel.NDK.TGIS_Extent[] newBuffer = new LorlaRel.NDK.TGIS_Extent[allocLength];
					LorlaRel.NDK.TGIS_Extent[] target = newBuffer ;
					if ( newLength > 0 && source != null )
					{
						int copyCount;
						if( ( copyCount = source.Length ) > newLength ) copyCount = newLength ;
						if ( copyCount > 0 )
							System.Array.Copy( source, target, copyCount ) ;
					}
					owner.ExtentBuffer = newBuffer ;
				}
				// After growing, the start is forced to 0 so the full rebuild below runs and index
				// is ignored.
				state.KxrPTtNWU = 0 ;
			}
			else
			{
				state.KxrPTtNWU = index ;
			}
			state.VaIn2a5xN = count - 1 ;
			// A positive start only moves existing slots and computes nothing new. A start of 0 or
			// below rebuilds every slot.
			if ( state.KxrPTtNWU > 0 )
			{
				App.Geometry.TopologyCache.ShiftExtents( this, ref state ) ;
			}
			else
			{
				// The last slot is filled first. Each earlier slot then covers one more node than
				// the slot after it.
				ref LorlaRel.NDK.TGIS_Extent slot = ref ExtentBuffer[ state.VaIn2a5xN ] ;
				slot = buffered ;
				state.VaIn2a5xN = state.VaIn2a5xN - 1 ;
				if ( state.VaIn2a5xN >= 0 )
				{
					do
					{
						node = node.Sibling ;
						if ( extent.XMin > node.StartPoint.X )
						{
							extent.XMin = node.StartPoint.X ;
							buffered.XMin = extent.XMin - buffer ;
						}
						else if ( extent.XMax < node.StartPoint.X )
						{
							extent.XMax = node.StartPoint.X ;
							buffered.XMax = extent.XMax + buffer ;
						}
						if ( extent.YMin > node.StartPoint.Y )
						{
							extent.YMin = node.StartPoint.Y ;
							buffered.YMin = extent.YMin - buffer ;
						}
						else if ( extent.YMax < node.StartPoint.Y )
						{
							extent.YMax = node.StartPoint.Y ;
							buffered.YMax = extent.YMax + buffer ;
						}
						ref LorlaRel.NDK.TGIS_Extent nextSlot = ref ExtentBuffer[ state.VaIn2a5xN ] ;
						nextSlot = buffered ;
						state.VaIn2a5xN = state.VaIn2a5xN - 1 ;
					} while( state.VaIn2a5xN >= 0 ) ;
				}
			}
			
		}

		/// <summary>
		/// Calculates the shoelace sum of the nodes' end points into Area,
		/// that is twice the signed area; negative for clockwise orientation.
		/// </summary>
		public void CalcArea()
		{
			Area = 0 ;
			// This needs at least one node. The loop runs exactly Nodes.Count steps along Last, so
			// the chain is expected to come back to node 0.
			Objects.DelphiObject node = Nodes[ 0 ] as Objects.DelphiObject ;
			Objects.DelphiObject next = node.Last ;
			int remaining = Nodes.Count - 1 ;
			int last = remaining ;
			int first = 0 ;
			remaining ++ ;
			if ( last >= first )
			{
				do
				{
					// For end points (0,0),(1,0),(1,1),(0,1) in Last order, the terms are 0, 1, 1
					// and 0, so a unit square gives Area 2.
					Area = Area + node.EndPoint.X * next.EndPoint.Y - node.EndPoint.Y * next.EndPoint.X ;
					node = next ;
					next = node.Last ;
					remaining -- ;
				} while( remaining != 0 );
			}
		}
		/// <summary>
		/// Destroy an object.
		/// </summary>
		public void DestroyInstance(          )
		{
			Elrevia.Delphi.TObjectHelper.Free(this) ;
		}

		/// <summary>
		/// Get object's class type.
		/// </summary>
		/// <returns>
		/// class type
		/// </returns>
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}

		/// <summary>
		/// Get object's class name.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <returns>
		/// full class name (with namespace)
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static string GetClassName(                           [In] App.Geometry.TopologyCache.TopologyCacheClass classRef )
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}

		/// <summary>
		/// Checks whether a class has a given name.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="name">
		/// class name
		/// </param>
		/// <returns>
		/// true if the name matches
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static  bool IsClassNamed(                      [In] App.Geometry.TopologyCache.TopologyCacheClass classRef,
			[In] string     name )
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}

		/// <summary>
		/// Get object's class parent.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <returns>
		/// reference to parent class
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(                           [In] App.Geometry.TopologyCache.TopologyCacheClass classRef )
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}

		/// <summary>
		/// Get object's class info.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <returns>
		/// associated type or null if not found
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static System.Type GetClassInfo(                           [In] App.Geometry.TopologyCache.TopologyCacheClass classRef )
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}

		/// <summary>
		/// If a class is of a given class type (and is not nil).
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="classType">
		/// class type
		/// </param>
		/// <returns>
		/// true if the class inherits from the class type
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static  bool InheritsFrom(                      [In] App.Geometry.TopologyCache.TopologyCacheClass classRef,
			[In] global::Elrevia.Delphi.ClassRef     classType )
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, classType);
		}

		/// <summary>
		/// Checks if the object exposes the method name.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="name">
		/// method name
		/// </param>
		/// <returns>
		/// address of the method presented as MemberInfo class,
		/// or null if not found
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static System.Reflection.MemberInfo GetMethodAddress(                           [In] App.Geometry.TopologyCache.TopologyCacheClass classRef,
			[In] string     name )
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}

		/// <summary>
		/// Get class method name. If more than one method name available returns
		/// the first one.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="method">
		/// method data
		/// </param>
		/// <returns>
		/// method name
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static string GetMethodName(                           [In] App.Geometry.TopologyCache.TopologyCacheClass classRef,
			[In] System.Reflection.MemberInfo method )
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}

		/// <summary>
		/// Get address of a field using the formal field name.
		/// </summary>
		/// <param name="fieldName">
		/// field name
		/// </param>
		/// <returns>
		/// object of the field. Retrieve value using Convert class
		/// </returns>
		public object GetFieldAddress(                     [In] string     fieldName )
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, fieldName);
		}

		/// <summary>
		/// Dispatches a message to the object.
		/// </summary>
		/// <param name="message">
		/// message structure
		/// </param>
		public void DispatchMessage(              ref object    message )
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		/// <summary>
		/// With RuubiQy8j set, each slot from VaIn2a5xN down to KxrPTtNWU takes the slot before it.
		/// For count 5 and start 2, slots 1 to 3 move into 2 to 4. Otherwise each slot from
		/// KxrPTtNWU up to VaIn2a5xN takes the slot after it.
		/// </summary>
		private static void ShiftExtents(                   [In] App.Geometry.TopologyCache cache ,
			                 [In] ref RangeState state  )
		{
			int index ;
			if ( state.RuubiQy8j )
			{
				int last = state.VaIn2a5xN ;
				int stop = state.KxrPTtNWU ;
				index = last ;
				if ( stop <= index )
				{
					// Lowering stop makes KxrPTtNWU the last slot written.
					-- stop ;
					do
					{
						ref LorlaRel.NDK.TGIS_Extent slot = ref cache.ExtentBuffer[ index  ] ;
						slot = cache.ExtentBuffer[ index - 1 ] ;
						-- index ;
					} while( index != stop ) ;
				}
			}
			else
			{
				int start = state.KxrPTtNWU ;
				int stop = state.VaIn2a5xN ;
				index = start ;
				if ( stop >= index )
				{
					// Raising stop makes VaIn2a5xN the last slot written.
					++ stop ;
					do
					{
						ref LorlaRel.NDK.TGIS_Extent slot = ref cache.ExtentBuffer[ index  ] ;
						slot = cache.ExtentBuffer[ index + 1 ] ;
						++ index ;
					} while( index != stop ) ;
				}
			}
		}
		/// <summary>
		/// Class metadata.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible( false)]
		[System.CLSCompliant(false)]
		public class TopologyCacheClass : Elrevia.Delphi.ClassRef
		{
			public TopologyCacheClass()
			{
				// Binds this metadata object to TopologyCache, which the helper methods use as the
				// instance type.
				FInstanceTypeHandle = typeof(TopologyCache).TypeHandle;
			}
			static TopologyCacheClass()
			{
				// Instance is created first. Then the TopologyCache initializer is forced, which
				// in turn runs the GisTopology initializer.
				Instance = new TopologyCacheClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TopologyCache ).TypeHandle ) ;
			}

			/// <inheritdoc/>
			public virtual object CreateInstance ()
			{
				// This goes through the parameterless constructor, so Nodes already exists.
				object instance = new App.Geometry.TopologyCache() ;
				return instance;
			}

			/// <summary>
			/// Stores class metadata pointer.
			/// </summary>
			public static App.Geometry.TopologyCache.TopologyCacheClass Instance   ;
		}
	}
}
