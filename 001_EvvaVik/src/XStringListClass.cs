/*
 * Imports the string list COM coclass; the runtime forwards calls to its members to the native
 * list by DispId.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace EvvaVik
{
	// CoClasses:
	[ComImport, Guid("A96BFDDB-EEFB-46A9-B154-031437EC4273"), TypeLibType(2), ClassInterface(ClassInterfaceType.None)]
	public class XStringListClass : IXStringList, XStringList
	{
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(64), DispId(100000302)]
        public virtual extern void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Strings are passed as BSTRs, and a null string arrives as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(303)]
        public virtual extern void Add([In, MarshalAs(UnmanagedType.BStr)] string _str);
        /// <summary>
        /// _index is a position in the list; the native object decides what happens when it is out
        /// of range.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(304)]
        public virtual extern void Insert([In] int _index, [In, MarshalAs(UnmanagedType.BStr)] string _str);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(305)]
        public virtual extern void Delete([In] int _index);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(307)]
        public virtual extern void Clear();
	}

}
