/*
 * Declares a callback type that takes an input TStream and an output TStream and returns nothing.
 */
using System;
using ms = System;
using System.Windows.Forms;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
  using inherited = System.EventHandler;

  internal delegate void TObjectTextConvertProc(Elrevia.Vcl.TStream Input, Elrevia.Vcl.TStream Output) ;
}

    // end of namespace Elrevia.Vcl
