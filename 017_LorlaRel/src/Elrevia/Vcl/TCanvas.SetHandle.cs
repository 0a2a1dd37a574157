using System;

namespace Elrevia.Vcl
{
    public partial class TCanvas
    {
        /// <summary>
        /// Hands the canvas another device context: the old one gets its stock objects back and
        /// the pen position is carried over; a non-zero handle makes the canvas valid again, with
        /// font, pen and brush selected on the next drawing.
        /// </summary>
        internal void SetHandle(IntPtr Value)
        {
            if (handle == Value) return;
            if (handle != IntPtr.Zero)
            {
                ReleaseStockObjects();
                GraphicsNative.Api.GetCurrentPositionEx(handle, out penPosition);
                handle = IntPtr.Zero;
                state &= ~TCanvasState.csHandleValid;
            }
            if (Value != IntPtr.Zero)
            {
                state |= TCanvasState.csHandleValid;
                handle = Value;
                GraphicsNative.Api.MoveToEx(handle, penPosition.X, penPosition.Y, IntPtr.Zero);
            }
        }
    }
}
