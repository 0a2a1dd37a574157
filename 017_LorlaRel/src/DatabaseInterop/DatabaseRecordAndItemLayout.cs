/*
 * Declares two value records whose static constructors make a library unit run its type
 * initializer before the record is first used; one record leaves its layout to the runtime, the
 * other is byte-packed.
 */
namespace DatabaseInterop {
    using Elrevia.Vcl;
    using Elrevia.Vcl.Design.DesignIntf;
    using Elrevia.Vcl.Design.DesignEditors;
    using Elrevia.Vcl.Units;
    using System;
    using System.Runtime.InteropServices;
    
    #region Records
    /// <summary>
    /// Auto layout lets the runtime reorder and pad these fields, so no code may rely on their
    /// memory order.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct DatabaseRecord
    {
        public ushort Kind;
        public ushort Flags;
        public Int32 Value;
        static DatabaseRecord()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
        }
    }
    #endregion
}
namespace ItemLayouts {
    using Elrevia.Vcl;
    using Elrevia.Vcl.Design.DesignIntf;
    using Elrevia.Vcl.Design.DesignEditors;
    using Elrevia.Vcl.Units;
    using System;
    using System.Runtime.InteropServices;
    
    #region Records
    /// <summary>
    /// Pack = 1 keeps declared order with no padding: Left at offset 0, Index at 4, Bounds at 6.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    internal struct ItemLayout
    {
        public Int32 Left;
        public Int16 Index;
        public _SMALL_RECT Bounds;
        public ushort Style;
        public Int32 Handle;
        public ushort Order;
        static ItemLayout()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }
    }
    #endregion
}
