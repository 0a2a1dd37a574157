/*
 * Declares plain data-holding structs, each in its own namespace, with public fields and no
 * behaviour apart from one static constructor. Callers fill and read the fields directly to pass
 * grouped values around: polygon vertices, bounds and parts; member binding details; index pairs;
 * layer index ranges; file extents; CADRG sublayers and maps; a 3D point with related doubles; and
 * import settings.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;

namespace
ShapeGeometry
{
	/// <summary>
	/// LayoutKind.Auto lets the runtime order these fields as it likes, so this struct, like every
	/// struct here, cannot be marshalled to unmanaged code or relied on for a fixed memory layout.
	/// </summary>
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	PolygonState
	{
		public Double
			Scale;
		/// <summary>
		/// Vertices and VertexCount are separate fields, so nothing here keeps VertexCount equal to
		/// Vertices.Length; whoever fills the struct must keep them consistent.
		/// </summary>
		public TGIS_Point[]
			Vertices;
		public Double
			Tolerance;
		public Int32
			VertexCount;
		public Double
			MinX;
		public Double
			MinY;
		public Double
			MaxX;
		public Int32
			PartIndex;
		public TGIS_Point
			StartPoint;
		public TGIS_Point
			EndPoint;
		public TGIS_Point[]
			Ring;
		public TGIS_ShapePolygon
			Polygon;
	}

}
namespace MemberBindings
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	MemberBinding
	{
		public System.Reflection.MemberInfo
			Member;
		public System.Type
			MemberClass;
		public System.MarshalByRefObject
			Target;
		/// <summary>
		/// IsBound is set independently of Member and Target, so a null Member or Target does not
		/// clear it.
		/// </summary>
		public bool
			IsBound;
	}

}
namespace IndexPairs
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	IndexPair
	{
		/// <summary>
		/// The struct gives First and Second no ordering rule; either may be the larger.
		/// </summary>
		public Int32
			First;
		public Int32
			Second;
	}

}
namespace
LayerIndexes
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	LayerIndexState
	{
		public Int32
			Start;
		public Int32
			Step;
		public Int32
			Count;
		public TGIS_LayerAbstract[]
			Layers;
		public Int32
			Index;
	}

}
namespace
FileExtents
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	FileExtentState
	{
		public Int32
			Version;
		public string
			FileName;
		public TGIS_Extent
			Extent;
		/// <summary>
		/// When this struct's static constructor runs, it forces GisLayerVPF's class constructor
		/// too, so that type's static setup is done first.
		/// </summary>
		static
		FileExtentState(
		)
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( GisLayerVPF ).TypeHandle );
		}
	}

}
namespace
CadrgMaps
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	CadrgMapState
	{
		public Elrevia.Vcl.TList
			Sublayers;
		public TGIS_FileCADRG_Sublayer
			CurrentSublayer;
		public TGIS_FileCADRG_Map
			Map;
	}

}
namespace
Point3DData
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	Point3DState
	{
		public TGIS_Point3D
			Origin;
		public Double
			X;
		public Double
			Y;
		public Double
			Z;
		public Double
			Heading;
		public Double
			Left;
		public Double
			Right;
		public Double
			Top;
		public Double
			Bottom;
		public Double
			Near;
		public Double
			Far;
		public Double
			Tilt;
		public Double
			Pitch;
	}

}
namespace
ImportSettings
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	ImportSettingsState
	{
		public Elrevia.Delphi.Text
			Source;
		public String[]
			Lines;
		public String[]
			Files;
		public String
			Title;
		public String
			Description;
		public String
			Author;
		public String
			Version;
		public String[]
			Tags;
		public Double
			Scale;
		public TGIS_Point
			Anchor;
		public TGIS_ImportProject.ImportRule[]
			Rules;
		public TGIS_ImportProject.ImportFilter[]
			Filters;
		public TGIS_LayerVector
			Layer;
		public String
			Path;
	}

}
namespace
StringHolder
{
	[StructLayoutAttribute( LayoutKind.Auto )]
	internal struct
	StringHolder
	{
		public String
			Text;
	}

}
