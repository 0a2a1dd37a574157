namespace Elrevia.Vcl
{
    /// <summary>
    /// Set of the operations in progress on the command's connection (FConnectionFlags): the
    /// dataset open (1), an execute (2), an index-schema read (3), a parameter refresh (4), a
    /// batch update (5).
    /// </summary>
    public sealed class ConnectionFlagsHolder
    {
        [System.Flags]
        public enum ConnectionFlagMask : byte
        {
        }
    }

    /// <summary>Frame of TADOCommand.AssignCommandText handed to its nested ParseCommandParameters.</summary>
    public sealed class AssignCommandTextHolder
    {
        public struct vu
        {
            /// <summary>Loading: the command is being read from a stream.</summary>
            public bool o7yn25EnX;
            /// <summary>The command text.</summary>
            public string i2ObgHMb2;
        }
    }

    public partial class TADOCommand
    {
        /// <summary>Sets or clears one operation flag; returns whether it was set before. Setting one first
        /// gives the command its active connection, opened from Connection or ConnectionString.</summary>
        protected internal bool SetConnectionFlag(int Flag, bool Value)
        {
            ConnectionFlagsHolder.ConnectionFlagMask Bit = (ConnectionFlagsHolder.ConnectionFlagMask)(1 << Flag);
            bool Result = (FConnectionFlags & Bit) != 0;
            if (Value)
            {
                OpenConnection();
                FConnectionFlags |= Bit;
            }
            else
                FConnectionFlags &= ~Bit;
            return Result;
        }
    }
}
