/*
 * Declares a COM interface through which managed code calls an externally implemented layer object
 * that is obtained elsewhere and cast to this type. No member has a managed body, because each
 * call is forwarded through COM with its arguments marshaled as the attributes describe. Strings
 * travel as BSTRs, geometry and shape objects travel as COM interface pointers, and field values
 * come back as VARIANTs. The interface inherits IXBaseObject, and its members are either called
 * directly through the vtable or late bound by their DispId.
 */
namespace EvvaVik
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// ComImport with this Guid makes the runtime request the interface by that identifier when a
	/// COM object is cast to it, so changing the Guid makes those casts fail. The order in which
	/// members are declared below fixes their vtable slots, so reordering, inserting or removing a
	/// member sends calls to the wrong native method.
	/// </summary>
	[ComImport, TypeLibType(((System.Int16)(4160))), Guid("7F8CB6EE-CC0E-4A64-B505-2F9ECB820615")]
	public interface IXGIS_LayerSqlPgdbAdo : IXBaseObject
	{
		/// <summary>
		/// The object is passed as a 32-bit integer and ownership as a Boolean. Its DispId lies far
		/// outside the range used by the other members, and it alone carries a TypeLibFunc
		/// attribute.
		/// </summary>
		[DispId(100000302)]
		[TypeLibFunc(((System.Int16)(64)))]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AttachDelphiObj(
			[In] System.Int32 _obj,
			[In] System.Boolean _own);
		
		
		[DispId(305)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Paint();
		
		/// <summary>
		/// A Boolean in a COM interface method marshals by default as a VARIANT_BOOL, so the
		/// runtime converts the native value to true or false.
		/// </summary>
		[DispId(306)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean Draw();
		
		[DispId(307)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DrawEditingPoints();
		
		[DispId(308)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PaintLabel();
		
		[DispId(309)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PaintChart();
		
		[DispId(310)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean DrawLabel();
		
		[DispId(311)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean DrawChart();
		
		[DispId(312)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RevertAll();
		
		/// <summary>
		/// Move and MoveEx both take a single Int32 step but have separate DispIds and vtable
		/// slots, so neither forwards to the other.
		/// </summary>
		[DispId(334)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Move(
			[In] System.Int32 _step);
		
		[DispId(335)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ReadConfig();
		
		[DispId(336)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RereadConfig();
		
		[DispId(337)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void WriteConfig();
		
		[DispId(338)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SaveAll();
		
		[DispId(339)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SaveData();
		
		[DispId(340)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean MustSave();
		
		[DispId(341)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RecalcExtent();
		
		[DispId(342)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RecalcProjectedExtent();
		
		[DispId(343)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Lock();
		
		[DispId(344)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Unlock();
		
		/// <summary>
		/// The point is passed as an interface pointer and a fresh interface reference is returned,
		/// so the caller works with COM objects rather than copied structs.
		/// </summary>
		[DispId(345)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point Project(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
		
		/// <summary>
		/// This is the 3D variant of Project, which takes and returns an XGIS_Point3D interface
		/// instead of an XGIS_Point.
		/// </summary>
		[DispId(346)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point3D Project3D(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
		
		/// <summary>
		/// Unproject has the same marshaling as Project, but its DispId and slot are distinct.
		/// </summary>
		[DispId(347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point Unproject(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
		
		[DispId(348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point3D Unproject3D(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
		
		[DispId(349)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Alive();
		
		[DispId(350)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Dormant();
		
		[DispId(357)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Open();
		
		[DispId(366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MoveEx(
			[In] System.Int32 _step);
		
		/// <summary>
		/// The path is converted to a BSTR for the duration of the call, and the runtime frees that
		/// copy afterwards. A null string goes across as a null BSTR.
		/// </summary>
		[DispId(412)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Build(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _path,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In] XGIS_ShapeType _type);
		
		[DispId(413)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ImportStructure(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
		
		/// <summary>
		/// The source layer, extent, shape type, scope string and truncation flag are all required.
		/// ExportLayer near the end takes the same five parameters in the same order.
		/// </summary>
		[DispId(414)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ImportLayer(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In] XGIS_ShapeType _type,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _scope,
			[In] System.Boolean _truncated);
		
		/// <summary>
		/// The default of false for _copyfield is compiled into each caller, so changing it here
		/// only affects callers after they are recompiled.
		/// </summary>
		[DispId(415)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape AddShape(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape,
			[In] System.Boolean _copyfield = false);
		
		[DispId(416)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape CreateShape(
			[In] XGIS_ShapeType _type);
		
		/// <summary>
		/// All five arguments are required, because this declaration gives none of them defaults.
		/// FindFirst declares the identical parameter list but returns a shape, while this method
		/// returns nothing.
		/// </summary>
		[DispId(417)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MoveFirst(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _de9im,
			[In] System.Boolean _skipDeleted);
		
		[DispId(418)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MoveNext();
		
		/// <summary>
		/// Eof takes no arguments and reports a Boolean converted from a VARIANT_BOOL.
		/// </summary>
		[DispId(419)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean Eof();
		
		[DispId(420)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape FindFirst(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _de9im,
			[In] System.Boolean _skipDeleted);
		
		[DispId(421)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape FindNext();
		
		[DispId(422)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape Shape();
		
		[DispId(423)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape GetShape(
			[In] System.Int32 _uid);
		
		[DispId(424)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Int32 GetLastUid();
		
		[DispId(425)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Int32 GetNewUid();
		
		/// <summary>
		/// MarshalAs Struct on an object return means a VARIANT comes back. Its managed type
		/// depends on the VARIANT type the callee sets, so callers must test the type before
		/// casting.
		/// </summary>
		[DispId(426)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		System.Object GetField(
			[In] System.Int32 _uid,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _field);
		
		/// <summary>
		/// This method has the same uid and field-name parameters and the same VARIANT return as
		/// GetField, but its own DispId.
		/// </summary>
		[DispId(427)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		System.Object GetFieldEx(
			[In] System.Int32 _uid,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _field);
		
		/// <summary>
		/// Each scope method in this group takes the same query and style BSTR pair. The Draw forms
		/// return a Boolean, while the Paint forms return nothing.
		/// </summary>
		[DispId(428)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PaintScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style);
		
		[DispId(429)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean DrawScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style);
		
		[DispId(430)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PaintLabelScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style);
		
		[DispId(431)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean DrawLabelScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style);
		
		[DispId(432)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PaintChartScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style);
		
		[DispId(433)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Boolean DrawChartScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style);
		
		/// <summary>
		/// When _full is omitted, true is passed.
		/// </summary>
		[DispId(434)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void InvalidateScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _style,
			[In] System.Boolean _full = true);
		
		/// <summary>
		/// The centroid argument is an in-only interface pointer, and the result comes back through
		/// the return value rather than through that argument.
		/// </summary>
		[DispId(435)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point CentroidScope(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _query,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
		
		[DispId(436)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Delete(
			[In] System.Int32 _uid);
		
		[DispId(437)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Revert(
			[In] System.Int32 _uid);
		
		[DispId(438)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Deselect(
			[In] System.Int32 _uid);
		
		[DispId(439)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeselectAll();
		
		/// <summary>
		/// When _visible is omitted, true is passed. _prec is sent as a double without any managed
		/// validation.
		/// </summary>
		[DispId(440)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape Locate(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg,
			[In] System.Double _prec,
			[In] System.Boolean _visible = true);
		
		/// <summary>
		/// The three ref parameters are copied in and then copied back after the call, so the
		/// caller's variables may change. Because _proj is a ref interface, the callee may replace
		/// the reference the caller holds, possibly with null.
		/// </summary>
		[DispId(441)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape LocateEx(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg,
			[In] System.Double _prec,
			[In] System.Int32 _uid,
			[In, Out] ref System.Double _dist,
			[In, Out] ref System.Int32 _part,
			[In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj,
			[In] System.Boolean _visible = true);
		
		/// <summary>
		/// FindField and FindFieldInternal share the same signature, a name in and an Int32 out,
		/// under different DispIds.
		/// </summary>
		[DispId(442)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Int32 FindField(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _name);
		
		[DispId(443)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		System.Int32 FindFieldInternal(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _name);
		
		[DispId(444)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddField(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _name,
			[In] XGIS_FieldType _type,
			[In] System.Int32 _width,
			[In] System.Int32 _decimal);
		
		/// <summary>
		/// The optional parameters default to false and 0 at the call site. This gives the method
		/// two more parameters than AddField, which has none that are optional.
		/// </summary>
		[DispId(445)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddFieldInternal(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _name,
			[In] XGIS_FieldType _type,
			[In] System.Int32 _width,
			[In] System.Int32 _decimal,
			[In] System.Boolean _saved = false,
			[In] System.Int32 _binary = 0);
		
		/// <summary>
		/// The existing name, new name, width and decimal count must all be supplied.
		/// </summary>
		[DispId(446)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RenameField(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _name,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _newname,
			[In] System.Int32 _width,
			[In] System.Int32 _decimal);
		
		[DispId(447)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteField(
			[In, MarshalAs(UnmanagedType.BStr)] System.String _name);
		
		/// <summary>
		/// The field is chosen by an Int32 id rather than by name, and the result is an interface
		/// reference.
		/// </summary>
		[DispId(448)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_FieldInfo FieldInfo(
			[In] System.Int32 _id);
		
		/// <summary>
		/// When _forced is omitted, false is passed, and the maximum width is a plain Int32.
		/// </summary>
		[DispId(449)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PrepareExportFieldNames(
			[In] System.Int32 _maxwidth,
			[In] System.Boolean _forced = false);
		
		/// <summary>
		/// This is the last declared member, so any member appended after it gets a new vtable slot
		/// without shifting the earlier ones.
		/// </summary>
		[DispId(452)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ExportLayer(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In] XGIS_ShapeType _type,
			[In, MarshalAs(UnmanagedType.BStr)] System.String _scope,
			[In] System.Boolean _truncated);
	}
}
