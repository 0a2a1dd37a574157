/*
 * Value type that pairs a component with an arbitrary tag object; LayoutKind.Auto lets the runtime
 * choose the field order in memory.
 */
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Vcl.Design;
using LorlaRel.NDK.Units;

namespace StateHolders {
   [StructLayout(LayoutKind.Auto)]
   internal struct ComponentState
   {
		public object Tag;
      public System.ComponentModel.Component Component;
	}
}
