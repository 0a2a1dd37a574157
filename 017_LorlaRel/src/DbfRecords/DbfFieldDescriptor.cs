/*
 * Holds one DBF field descriptor's raw values in a struct. Initialize must run before the two
 * arrays are used. Copying the struct shares those arrays, and CloneArrays gives a copy its own.
 */
namespace DbfRecords
{   
    using LorlaRel.NDK.Units;    
	internal struct DbfFieldDescriptor {
		#region Fields
        public byte[/* 11 */] FieldName;
        public byte FieldType;
        public int DataAddress;
        public byte FieldLength;
        public byte DecimalCount;
        public short Reserved1;
        public byte WorkAreaId;
        public byte[/* 10 */] Reserved2;
        public byte IndexFlag;
		#endregion // Fields

        #region Constructors
        static DbfFieldDescriptor() {
            // Forces GisFileDBF's static constructor to run before this struct's is first used.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisFileDBF).TypeHandle);
        }
        #endregion // Constructors

        #region Internal Methods
        public void Initialize() {
            FieldName = new byte[11];
            Reserved2 = new byte[10];
        }
        public void CloneArrays() {
            // Replaces the shared array references with copies, so later edits stay with this
            // copy.
            FieldName = (byte[])FieldName.Clone();
            Reserved2 = (byte[])Reserved2.Clone();
        }
        #endregion // Internal Methods
	}
}
