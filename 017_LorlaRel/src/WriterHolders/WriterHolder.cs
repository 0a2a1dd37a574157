/*
 * Wraps one TWriter reference in a struct; copies share that writer.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace WriterHolders
{
    [StructLayout(LayoutKind.Auto )]
    internal struct WriterHolder
    {
        public TWriter Writer;
    }
}
