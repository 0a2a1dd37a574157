#pragma warning disable 1591
#region Using directives
using System;
using System.Runtime.InteropServices;
using PointHolders;

using Elrevia.Delphi;
using Elrevia.Vcl;

#endregion
namespace LorlaRel.NDK
{
    /// <summary>
    /// Point type definition.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    public struct TGIS_Point3D
    {
        /// <summary>
        /// X coordinate.
        /// </summary>
        public Double X;
        /// <summary>
        /// Y coordinate.
        /// </summary>
        public Double Y;
        /// <summary>
        /// Z coordinate.
        /// </summary>
        public Double Z;
        /// <summary>
        /// M coordinate.
        /// </summary>
        public Double M;
    }

    /// <summary>
    /// TGIS_Point list definition;
    /// </summary>
    [TUnitName("LorlaRel.NDK.GisDefs")]
    public class TGIS_PointList
        : TObjectList 
    {
            [ComVisible(false)]
            [System.CLSCompliant(false)]
            public class Meta : TObjectList.ov
            {
                /// <summary>
                /// Class reference initialization.
                /// </summary>
                public static Meta Instance = new Meta();

                /// <summary>
                /// Class constructor.
                /// </summary>
                public Meta()
                    : base()
                {
                    // This ties the class reference to TGIS_PointList so that the class system
                    // creates this type.
                    FInstanceTypeHandle = typeof(TGIS_PointList).TypeHandle;
                    // The parent link points at the TObjectList class reference, so lookups that
                    // climb the class chain reach the base list.
                    FClassParent = TObjectList.ov.bzf;
                }

                /// <summary>
                /// Class instances constructor (AKA constructor of the class).
                /// </summary>
                /// <returns>
                /// New class (AKA object or instance).
                /// </returns>
                public virtual object CreateInstance()
                {
                    return new TGIS_PointList();
                }

                /// <summary>
                /// Class instances constructor (AKA constructor of the class).
                /// </summary>
                /// <param name="AOwnsObjects"></param>
                /// <returns>
                /// New class (AKA object or instance).
                /// </returns>
                public virtual object CreateInstance(bool AOwnsObjects)
                {
                    return new TGIS_PointList(AOwnsObjects);
                }
            }


        protected internal TGIS_Point getItem(int _index)
            /// {@exclude}
        {
            // Each stored element is expected to be a PointListItem wrapper; if it is
            // anything else, the 'as' cast yields null and reading mhZ1V3lo0 throws
            // NullReferenceException.
            return (((base[_index]) as PointListItem)).mhZ1V3lo0;
        }

        protected internal void setItem(int _index, TGIS_Point _val)
            /// {@exclude}
        {
            // The point held by the existing wrapper is updated rather than a new wrapper being
            // stored, so the list element at _index stays the same object.
            PointListItem holder = (base[_index]) as PointListItem;
            // Only X and Y are carried over from _val; nothing else on the stored point is
            // assigned here.
            holder.mhZ1V3lo0.X = _val.X;
            holder.mhZ1V3lo0.Y = _val.Y;
        }

        /// <summary>
        /// Class destructor.
        /// </summary>
        public override void Dispose()
        {
            // The Disposed_ flag makes repeated Dispose calls do nothing after the first one.
            if (!this.Disposed_)
            {
                // The items are cleared before the base list is disposed, so the wrappers are
                // released while the list is still usable.
                this.Clear();
                base.Dispose();

                this.Disposed_ = true;
            }
        }

        /// <summary>
        /// Adds point to the list.
        /// </summary>
        /// <param name="_val">
        /// point to be added to the list;
        /// </param>
        /// <returns></returns>
        public int Add(TGIS_Point _val) // overload method
        {
            // The point is wrapped in a new holder object because the base list stores objects,
            // and the base Add returns the new element's position.
            return Add(new PointListItem(_val));
        }

        /// <summary>
        /// Inserts point into the list.
        /// </summary>
        /// <param name="_index">index position;</param>
        /// <param name="_val">point to be inserted to the list;</param>
        public void Insert(int _index, TGIS_Point _val)
        {
            // The point is wrapped the same way as in Add, so getItem and setItem can read every
            // element through the same cast.
            Insert(_index, new PointListItem(_val));
        }

        /// <summary>
        /// Access to the points.
        /// </summary>
        /// <param name="_index">
        /// position in the list of points;
        /// </param>
        /// <returns>
        /// retrieved point;
        /// </returns>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        [System.ComponentModel.Browsable(false)]
        public TGIS_Point this[int _index]
        {
            get
            {
                return this.getItem(_index);
            }

            set
            {
                this.setItem(_index, value);
            }

        }

        /// <summary>
        /// Class constructor.
        /// </summary>
        public TGIS_PointList()
            : base()
        { 
        }

        /// <summary>
        /// Class constructor.
        /// </summary>
        /// <param name="AOwnsObjects"></param>
        public TGIS_PointList(bool AOwnsObjects)
            : base(AOwnsObjects)
        { 
        }        
   }

}
