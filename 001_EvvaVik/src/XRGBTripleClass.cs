/*
 * Imports a COM coclass by its CLSID; its single method is hidden from the type library and is
 * implemented by the runtime, which forwards calls to the native object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace EvvaVik
{
	// CoClasses:
	[ComImport, Guid("CC28023A-A8BA-48F6-B3CB-B863A4627F02"), TypeLibType(2), ClassInterface(ClassInterfaceType.None)]
	public class XRGBTripleClass : IXRGBTriple, XRGBTriple
	{
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(64), DispId(100000302)]
        public virtual extern void AttachDelphiObj([In] int _obj, [In] bool _own);
	}

}
