/*
 * Imports the rectangle COM coclass, whose members the runtime forwards to the native object by
 * DispId.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace EvvaVik
{
	// CoClasses:
	[ComImport, Guid("010B4F3E-CF6F-4C38-B3C2-A52F4F19A13F"), TypeLibType(2), ClassInterface(ClassInterfaceType.None)]
	public class XRectClass : IXRect, XRect
	{
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(64), DispId(100000302)]
        public virtual extern void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The arguments come in left, top, right, bottom order, not as a position plus width and
        /// height.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(301)]
        public virtual extern void Prepare([In] int _left, [In] int _top, [In] int _right, [In] int _bottom);
        /// <summary>
        /// _source is marshaled as a COM interface pointer, so any XRect implementation can be
        /// passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(302)]
        public virtual extern void Assign_([In, MarshalAs(UnmanagedType.Interface)] XRect _source);
	}

}
