/*
 * Adds the name of each element in a compound storage to a string list, using the element
 * enumerator that the storage returns.
 */
namespace Storage
{
    internal partial class StorageReader
    {
        /// <summary>
        /// Add the names of a storage's elements to a list.
        /// </summary>
        /// <param name="List">
        /// list to fill
        /// </param>
        /// <param name="Parent">
        /// storage to enumerate
        /// </param>
        public void LoadStrings([global::System.Runtime.InteropServices.InAttribute()] global::Elrevia.Vcl.TStrings List, [global::System.Runtime.InteropServices.InAttribute()] global::LayerDgnModels.LayerDgnHandle Parent)
        {
            int tmpHResult;
            int Fetched;
            global::Elrevia.Vcl.IEnumSTATSTG Enum;
            // This is a one-slot buffer, so Next writes each fetched element here.
            global::System.Runtime.InteropServices.ComTypes.STATSTG[] Stat = new global::System.Runtime.InteropServices.ComTypes.STATSTG[1];
            // A null handle, or a handle with no storage, leaves the list unchanged.
            if ((Parent == null) || (Parent.Storage == null))
            {
                return;
            }

            tmpHResult = Parent.Storage.EnumElements(0, global::System.IntPtr.Zero, 0, out Enum);
            // A set sign bit marks a failing HRESULT, and that code is passed to OleError.
            if ((tmpHResult & int.MinValue) != 0)
            {
                global::Elrevia.Vcl.Units.ComObj.OleError(tmpHResult);
            }

            // Elements are fetched one at a time, and the loop stops once Next returns anything
            // but 0 or fetches nothing.
            while (Enum.Next(1, Stat, out Fetched) == 0 && Fetched == 1)
            {
                List.Add(Stat[0].pwcsName);
            }
        }
    }
}
