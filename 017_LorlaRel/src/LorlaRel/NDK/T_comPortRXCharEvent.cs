using System;
using ms = System;
using System.Windows.Forms;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace LorlaRel.NDK
{
  using inherited = System.EventHandler;

  /// <summary>
  /// Declares a callback type that receives the sending object and an integer count and returns
  /// nothing.
  /// </summary>
  internal delegate void T_comPortRXCharEvent(object Sender, int Count) ;
}

    // end of namespace LorlaRel.NDK
