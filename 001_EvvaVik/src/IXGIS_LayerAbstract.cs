/*
 * Declares the COM dual interface, identified by its GUID, through which .NET code calls members
 * of an unmanaged layer object; it extends IXBaseObject, so callers get those members as well.
 * Late-bound callers reach each member through its DispId via IDispatch, while early-bound callers
 * use vtable slots that follow the declaration order, so neither the ids nor the member order can
 * change unless the server changes to match.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual), Guid("25032702-2190-48D9-B2E5-438836682487")]
    public interface IXGIS_LayerAbstract : IXBaseObject
    {
        /// <summary>
        /// Hidden in the type library so browsers do not list it, though it can still be bound; its
        /// DispId lies far outside the 305–366 range used by every other member here.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        [DispId(305)]
        void Paint();
        [DispId(306)]
        bool Draw();
        [DispId(307)]
        void DrawEditingPoints();
        [DispId(308)]
        void PaintLabel();
        [DispId(309)]
        void PaintChart();
        [DispId(310)]
        bool DrawLabel();
        [DispId(311)]
        bool DrawChart();
        [DispId(312)]
        void RevertAll();
        [DispId(334)]
        void Move([In] int _step);
        [DispId(335)]
        void ReadConfig();
        [DispId(336)]
        void RereadConfig();
        [DispId(337)]
        void WriteConfig();
        [DispId(338)]
        void SaveAll();
        [DispId(339)]
        void SaveData();
        [DispId(340)]
        bool MustSave();
        [DispId(341)]
        void RecalcExtent();
        [DispId(342)]
        void RecalcProjectedExtent();
        [DispId(343)]
        void Lock();
        [DispId(344)]
        void Unlock();
        /// <summary>
        /// Point arguments and results cross as COM interface pointers rather than copied
        /// structures, in both directions.
        /// </summary>
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(349)]
        void Alive();
        [DispId(350)]
        void Dormant();
        /// <summary>
        /// DispIds are not contiguous (for example 350, then 357, then 366), so each member keeps
        /// the exact id the server expects.
        /// </summary>
        [DispId(357)]
        void Open();
        [DispId(366)]
        void MoveEx([In] int _step);
    }
}
