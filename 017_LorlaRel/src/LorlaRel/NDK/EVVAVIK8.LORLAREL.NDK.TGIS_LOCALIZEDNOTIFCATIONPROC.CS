using System;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;

using LorlaRel.NDK;
#pragma warning disable 1591

namespace LorlaRel.NDK
{
	/// <summary>Type helper</summary>
	public delegate void TGIS_LocalizedNotificationProc();
}
