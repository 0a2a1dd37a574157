/*
 * Value type grouping a data reader with its position, row flag, current object, key and table.
 */
using System.Data;
using System.Runtime.InteropServices;

namespace DataReader.State
{
    [StructLayout(LayoutKind.Auto)]
    internal struct ReaderState
    {
        public int Position;
        public IDataReader Reader;
        public bool HasRows;
        public object Current;
        public object Key;
        public DataTable Table;

        static ReaderState()
        {
        }
    }
}
