/*
 * Declares the managed binding for a COM layer object that can be called both early-bound through
 * its vtable and late-bound through IDispatch, so .NET code can drive it through a
 * runtime-callable wrapper. Every member is a bodyless InternalCall stub, and the runtime forwards
 * each call to the unmanaged object. Strings cross as BSTRs, objects cross as COM interface
 * pointers and object results cross as VARIANTs, and a failing HRESULT is raised as a managed
 * exception. The members cover drawing the whole layer or a query scope, configuration and saving,
 * coordinate projection, cursor-style traversal of shapes, per-uid shape and field access, and
 * field schema edits. State kept between calls, such as the filter and position of a traversal,
 * lives in the COM object and not in this interface.
 */
using System;
namespace EvvaVik
{
/// <summary>
/// The Guid is the interface ID the wrapper requests from the COM object, so it must equal the
/// server's ID. FDual with FDispatchable marks the interface as reachable both by vtable and by
/// IDispatch. With no InterfaceType attribute the runtime treats the interface as dual, so its
/// slots follow the IDispatch methods in declaration order. Inserting, removing or reordering
/// members shifts every later slot and sends early-bound calls to the wrong native method, while
/// DispIds keep late-bound calls correct.
/// </summary>
[System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("6447CE7C-86FB-4102-8118-7F927BF4373D"), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
public interface IXGIS_LayerSqlOgisAbstract : IXBaseObject
{
	/// <summary>
	/// FHidden keeps this entry out of normal type-library browsing. The int carries a 32-bit value
	/// to the native side. The bool is marshaled as a VARIANT_BOOL, as is every bool parameter and
	/// return in this interface, since none has a MarshalAs override.
	/// </summary>
	[System.Runtime.InteropServices.DispId(100000302)]
	[System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void AttachDelphiObj([System.Runtime.InteropServices.In()] int _obj, [System.Runtime.InteropServices.In()] bool _own);
	/// <summary>
	/// Each DispId must match the server's dispatch identifier for the same method. Late-bound
	/// callers resolve members by these numbers, not by the C# names, so renaming a method here is
	/// harmless to them but changing its DispId is not.
	/// </summary>
	[System.Runtime.InteropServices.DispId(305)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Paint();
	/// <summary>
	/// Draw returns a bool from the native object, whereas Paint returns nothing. A caller that
	/// needs to branch on the outcome has to use the Draw form.
	/// </summary>
	[System.Runtime.InteropServices.DispId(306)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool Draw();
	[System.Runtime.InteropServices.DispId(307)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void DrawEditingPoints();
	/// <summary>
	/// PaintLabel and PaintChart follow the same split as Paint and Draw: these two are void, and
	/// DrawLabel and DrawChart below return a bool.
	/// </summary>
	[System.Runtime.InteropServices.DispId(308)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void PaintLabel();
	[System.Runtime.InteropServices.DispId(309)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void PaintChart();
	[System.Runtime.InteropServices.DispId(310)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool DrawLabel();
	[System.Runtime.InteropServices.DispId(311)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool DrawChart();
	/// <summary>
	/// RevertAll takes no uid, unlike Revert further down, so it acts on whatever the native object
	/// holds as a whole.
	/// </summary>
	[System.Runtime.InteropServices.DispId(312)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void RevertAll();
	/// <summary>
	/// The step is a plain 32-bit int passed by value. MoveEx takes the same argument under its own
	/// DispId, so the two are separate native entry points.
	/// </summary>
	[System.Runtime.InteropServices.DispId(334)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Move([System.Runtime.InteropServices.In()] int _step);
	/// <summary>
	/// ReadConfig, RereadConfig and WriteConfig take no arguments, so any configuration source or
	/// target must already be set on the native object before they are called.
	/// </summary>
	[System.Runtime.InteropServices.DispId(335)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void ReadConfig();
	[System.Runtime.InteropServices.DispId(336)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void RereadConfig();
	[System.Runtime.InteropServices.DispId(337)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void WriteConfig();
	/// <summary>
	/// SaveAll and SaveData are separate entry points with no parameters. MustSave returns a bool
	/// the caller can test before choosing to call either of them.
	/// </summary>
	[System.Runtime.InteropServices.DispId(338)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void SaveAll();
	[System.Runtime.InteropServices.DispId(339)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void SaveData();
	[System.Runtime.InteropServices.DispId(340)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool MustSave();
	/// <summary>
	/// The extent recalculations return nothing, so results are read back from the native object
	/// through other members after the call.
	/// </summary>
	[System.Runtime.InteropServices.DispId(341)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void RecalcExtent();
	[System.Runtime.InteropServices.DispId(342)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void RecalcProjectedExtent();
	/// <summary>
	/// Lock and Unlock are separate parameterless calls. The interface does not pair them itself,
	/// so a caller that locks should unlock in a finally block so that an exception from a call in
	/// between does not leave the object locked.
	/// </summary>
	[System.Runtime.InteropServices.DispId(343)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Lock();
	[System.Runtime.InteropServices.DispId(344)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Unlock();
	/// <summary>
	/// The point goes in and comes back as a COM interface reference, so the result is a wrapper
	/// around whatever object the native side returns. Project3D and the two Unproject methods use
	/// the same pattern with XGIS_Point3D or in the reverse direction.
	/// </summary>
	[System.Runtime.InteropServices.DispId(345)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	XGIS_Point Project([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
	[System.Runtime.InteropServices.DispId(346)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	XGIS_Point3D Project3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
	[System.Runtime.InteropServices.DispId(347)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	XGIS_Point Unproject([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
	[System.Runtime.InteropServices.DispId(348)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
	/// <summary>
	/// Alive and Dormant take no arguments and return nothing, so any state change they make is
	/// visible only through other members.
	/// </summary>
	[System.Runtime.InteropServices.DispId(349)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Alive();
	[System.Runtime.InteropServices.DispId(350)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Dormant();
	/// <summary>
	/// Open takes no arguments, so the source it opens has to be configured on the native object
	/// beforehand.
	/// </summary>
	[System.Runtime.InteropServices.DispId(357)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Open();
	[System.Runtime.InteropServices.DispId(366)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void MoveEx([System.Runtime.InteropServices.In()] int _step);
	/// <summary>
	/// Build takes a BSTR path, an extent passed as an interface pointer, and a shape type. The
	/// enum crosses as its underlying integer value, so the managed and native enum values must
	/// line up.
	/// </summary>
	[System.Runtime.InteropServices.DispId(412)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Build([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] XGIS_ShapeType _type);
	/// <summary>
	/// The source layer is typed as IXGIS_LayerVector, which is a wider interface than this one.
	/// Any object whose wrapper supports that interface can be passed.
	/// </summary>
	[System.Runtime.InteropServices.DispId(413)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void ImportStructure([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
	/// <summary>
	/// ImportLayer has the same parameter list as ExportLayer below: layer, extent, shape type,
	/// scope string and truncation flag. A null scope string is marshaled as a null BSTR.
	/// </summary>
	[System.Runtime.InteropServices.DispId(414)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void ImportLayer([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] XGIS_ShapeType _type, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In()] bool _truncated);
	/// <summary>
	/// _copyfield is a C# optional parameter. Its false default is compiled into each calling
	/// assembly, so editing the default here reaches only callers that are rebuilt afterward.
	/// </summary>
	[System.Runtime.InteropServices.DispId(415)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape AddShape([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In()] bool _copyfield = false);
	/// <summary>
	/// CreateShape takes only a shape type and returns a new wrapper for the interface the native
	/// side returns.
	/// </summary>
	[System.Runtime.InteropServices.DispId(416)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape CreateShape([System.Runtime.InteropServices.In()] XGIS_ShapeType _type);
	/// <summary>
	/// MoveFirst and FindFirst take the same five filter arguments: extent, query text, reference
	/// shape, DE-9IM pattern string and a skip-deleted flag. MoveNext, Eof, FindNext and Shape take
	/// no arguments, so the filter and current position set by a First call are kept by the COM
	/// object between calls.
	/// </summary>
	[System.Runtime.InteropServices.DispId(417)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void MoveFirst([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In()] bool _skipDeleted);
	/// <summary>
	/// MoveNext takes no arguments and advances whatever traversal the native object currently
	/// holds.
	/// </summary>
	[System.Runtime.InteropServices.DispId(418)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void MoveNext();
	/// <summary>
	/// Eof returns the native VARIANT_BOOL converted to a bool. It is the only end-of-traversal
	/// signal the cursor members expose.
	/// </summary>
	[System.Runtime.InteropServices.DispId(419)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool Eof();
	/// <summary>
	/// FindFirst returns the shape directly, whereas MoveFirst returns nothing and leaves the
	/// current shape to be read through Shape.
	/// </summary>
	[System.Runtime.InteropServices.DispId(420)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape FindFirst([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In()] bool _skipDeleted);
	[System.Runtime.InteropServices.DispId(421)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape FindNext();
	/// <summary>
	/// Shape takes no arguments, so what it returns depends on the traversal state the native
	/// object holds at the moment of the call.
	/// </summary>
	[System.Runtime.InteropServices.DispId(422)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape Shape();
	/// <summary>
	/// GetShape looks up a shape by an int uid, not by cursor position, so it does not need
	/// MoveFirst or FindFirst to be called first.
	/// </summary>
	[System.Runtime.InteropServices.DispId(423)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape GetShape([System.Runtime.InteropServices.In()] int _uid);
	/// <summary>
	/// GetLastUid and GetNewUid both return a 32-bit int computed on the native side. Neither takes
	/// an argument.
	/// </summary>
	[System.Runtime.InteropServices.DispId(424)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	int GetLastUid();
	[System.Runtime.InteropServices.DispId(425)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	int GetNewUid();
	/// <summary>
	/// The VARIANT result arrives as object, so its CLR type depends on the variant type the native
	/// side sets. For example, VT_I4 comes back as a boxed int, VT_BSTR as a string, VT_EMPTY as
	/// null and VT_NULL as DBNull.Value, so a caller must test for both null and DBNull.
	/// </summary>
	[System.Runtime.InteropServices.DispId(426)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
	object GetField([System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
	/// <summary>
	/// GetFieldEx has the same signature and the same VARIANT marshaling as GetField but a separate
	/// DispId and vtable slot.
	/// </summary>
	[System.Runtime.InteropServices.DispId(427)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
	object GetFieldEx([System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
	/// <summary>
	/// The scope methods each take a query string and a style string as BSTRs. Paint variants
	/// return nothing, while Draw variants return a bool, mirroring the whole-layer pair at the
	/// top.
	/// </summary>
	[System.Runtime.InteropServices.DispId(428)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void PaintScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
	[System.Runtime.InteropServices.DispId(429)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool DrawScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
	[System.Runtime.InteropServices.DispId(430)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void PaintLabelScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
	[System.Runtime.InteropServices.DispId(431)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool DrawLabelScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
	[System.Runtime.InteropServices.DispId(432)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void PaintChartScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
	[System.Runtime.InteropServices.DispId(433)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	bool DrawChartScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
	/// <summary>
	/// _full is optional with a default of true, compiled into callers that omit it. The query and
	/// style strings are passed exactly as in PaintScope.
	/// </summary>
	[System.Runtime.InteropServices.DispId(434)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void InvalidateScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.In()] bool _full = true);
	/// <summary>
	/// CentroidScope takes a point as well as the query and also returns a point. Both travel as
	/// interface references, so the caller gets back whichever object the native side returns.
	/// </summary>
	[System.Runtime.InteropServices.DispId(435)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	XGIS_Point CentroidScope([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _centroid);
	/// <summary>
	/// Delete, Revert and Deselect each take a single int uid and return nothing, so their effect
	/// can be checked only through other members such as GetShape.
	/// </summary>
	[System.Runtime.InteropServices.DispId(436)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Delete([System.Runtime.InteropServices.In()] int _uid);
	[System.Runtime.InteropServices.DispId(437)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Revert([System.Runtime.InteropServices.In()] int _uid);
	[System.Runtime.InteropServices.DispId(438)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Deselect([System.Runtime.InteropServices.In()] int _uid);
	/// <summary>
	/// DeselectAll takes no uid and is the parameterless counterpart of Deselect.
	/// </summary>
	[System.Runtime.InteropServices.DispId(439)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void DeselectAll();
	/// <summary>
	/// The precision is a double passed by value. _visible defaults to true for callers that omit
	/// it.
	/// </summary>
	[System.Runtime.InteropServices.DispId(440)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape Locate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.In()] bool _visible = true);
	/// <summary>
	/// The three ref parameters are In and Out, so C# requires each to be assigned before the call.
	/// Their values are sent to the native side and replaced with what it writes back. For _proj
	/// this means the caller's variable may end up referring to a different interface object.
	/// </summary>
	[System.Runtime.InteropServices.DispId(441)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	IXGIS_Shape LocateEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double _dist, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int _part, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj, [System.Runtime.InteropServices.In()] bool _visible = true);
	/// <summary>
	/// FindField and FindFieldInternal both map a BSTR name to an int under separate DispIds.
	/// </summary>
	[System.Runtime.InteropServices.DispId(442)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	int FindField([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
	[System.Runtime.InteropServices.DispId(443)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	int FindFieldInternal([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
	/// <summary>
	/// AddFieldInternal extends AddField with _saved, which defaults to false, and _binary, which
	/// defaults to 0. Callers that omit them get those compiled-in values.
	/// </summary>
	[System.Runtime.InteropServices.DispId(444)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void AddField([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] XGIS_FieldType _type, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal);
	[System.Runtime.InteropServices.DispId(445)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void AddFieldInternal([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] XGIS_FieldType _type, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal, [System.Runtime.InteropServices.In()] bool _saved = false, [System.Runtime.InteropServices.In()] int _binary = 0);
	/// <summary>
	/// RenameField passes a new width and decimal count along with the new name, so a caller that
	/// only renames must still supply both ints.
	/// </summary>
	[System.Runtime.InteropServices.DispId(446)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void RenameField([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal);
	/// <summary>
	/// DeleteField identifies the field by its BSTR name and not by an int index.
	/// </summary>
	[System.Runtime.InteropServices.DispId(447)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void DeleteField([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
	/// <summary>
	/// FieldInfo takes an int id and returns the field description as an interface reference.
	/// </summary>
	[System.Runtime.InteropServices.DispId(448)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.In()] int _id);
	/// <summary>
	/// _maxwidth is a plain int limit passed to the native side. _forced defaults to false when
	/// omitted.
	/// </summary>
	[System.Runtime.InteropServices.DispId(449)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void PrepareExportFieldNames([System.Runtime.InteropServices.In()] int _maxwidth, [System.Runtime.InteropServices.In()] bool _forced = false);
	/// <summary>
	/// ExportLayer takes the target layer plus the same extent, shape type, scope and truncation
	/// arguments as ImportLayer.
	/// </summary>
	[System.Runtime.InteropServices.DispId(452)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void ExportLayer([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] XGIS_ShapeType _type, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In()] bool _truncated);
	/// <summary>
	/// Restructure is the last slot in declaration order. New members belong after it so that every
	/// existing vtable slot keeps its position.
	/// </summary>
	[System.Runtime.InteropServices.DispId(509)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
	void Restructure();
}
}
