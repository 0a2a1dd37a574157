/*
 * Value-type wrapper holding one TFiler reference, with runtime-chosen automatic field layout.
 */
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using LorlaRel.NDK;
namespace FilerStorage
{
	[StructLayout(LayoutKind.Auto)]
	internal struct FilerRecord
	{
		public Elrevia.Vcl.TFiler Filer;
	}
}
