/*
 * Wraps a hierarchical store of keys and typed values that is reached through handles passed to
 * GraphicsNative.Api, keeping one current key handle, one root key handle and an access mask per
 * object. Paths are resolved against either RootKey or the current key through GetBaseKey.
 * OpenKey, OpenKeyReadOnly and ChangeKey replace the current handle only after CloseKey has dealt
 * with the previous one. The typed Read and Write methods all go through GetData and PutData,
 * which convert between TRegDataType and raw type codes. DeleteKey and the Copy helpers repoint
 * the current key with SetCurrentKey and restore it in finally blocks.
 */
namespace Elrevia.Vcl
{

    [global::Elrevia.Delphi.TUnitName("Elrevia.Vcl.Registry")]
    public class TRegistry : global::System.IDisposable
    {

        /// <summary>
        /// Holds the current key handle and the lazy-write flag. CurrentKey and LazyWrite both read
        /// through it, so it must exist before any other member runs.
        /// </summary>
        internal global::Elrevia.Vcl.TRegKeyHandle KeyHandle;

        /// <summary>
        /// The order matters here. KeyHandle is created first because the RootKey setter calls
        /// SetRootKey, which calls CloseKey, which reads CurrentKey from KeyHandle. RootKeyHandle
        /// starts at zero, so the new root value always differs and SetRootKey runs in full.
        /// Nothing is released at that point, because OwnsRootKey is still false.
        /// </summary>
        public TRegistry()
        {
            this.KeyHandle = new global::Elrevia.Vcl.TRegKeyHandle();
            this.RootKey = global::Elrevia.Vcl.THandleHelper.op_Implicit(2147483649u);
            this.AccessMask = 983103u;
            this.LazyWrite = true;
        } //ctor

        /// <summary>
        /// Runs the default constructor first, so the root key and LazyWrite are set as usual. Only
        /// the access mask is then replaced with AAccess.
        /// </summary>
        public TRegistry(uint AAccess) : this()
        {
            this.AccessMask = AAccess;
        } //ctor

        [return: THandle]
        internal nint GetCurrentKeyHandle()
        {
            // The getter of CurrentKey reads the handle stored in KeyHandle, not a field of this
            // class.
            nint Result = this.KeyHandle.Handle;
            return Result;
        } //GetCurrentKeyHandle

        /// <summary>
        /// Backing field for RootKey. It is written only by SetRootKey, so assigning RootKey always
        /// passes through the release and close logic there.
        /// </summary>
        internal nint RootKeyHandle;

        internal bool GetLazyWrite()
        {
            bool Result = this.KeyHandle.LazyWrite;
            return Result;
        } //GetLazyWrite

        internal void SetLazyWrite(bool b)
        {
            this.KeyHandle.LazyWrite = b;
        } //SetLazyWrite

        /// <summary>
        /// Does nothing if b equals the current root. Otherwise it hands an owned old root to
        /// ZDsbIAAH3 and clears OwnsRootKey, then stores b and calls CloseKey, so no current key
        /// stays open against the previous root.
        /// </summary>
        internal void SetRootKey([THandle] global::System.IntPtr b)
        {
            if (this.RootKeyHandle != b)
            {
                if (this.OwnsRootKey)
                {
                    GraphicsNative.Api.ZDsbIAAH3(this.RootKeyHandle);
                    this.OwnsRootKey = false;
                }
                this.RootKeyHandle = b;
                this.CloseKey();
            }
        } //SetRootKey

        /// <summary>
        /// Text form of the path of the open key. ChangeKey sets it and CloseKey resets it to an
        /// empty string.
        /// </summary>
        internal string OpenKeyPath;

        /// <summary>
        /// CloseKey runs before the handle is replaced, so the previous current handle is passed to
        /// ZDsbIAAH3 and not lost. Callers must build Path before calling here, because CloseKey
        /// clears OpenKeyPath.
        /// </summary>
        protected internal void ChangeKey([THandle] global::System.IntPtr Value, [global::System.Runtime.InteropServices.In()] string Path)
        {
            this.CloseKey();
            this.KeyHandle.Handle = Value;
            this.OpenKeyPath = Path;
        } //ChangeKey

        [return: THandle]
        protected internal nint GetBaseKey(bool Relative)
        {
            nint Result;
            if (global::Elrevia.Vcl.THandleHelper.op_Equality(this.CurrentKey, 0L) || !Relative)
            {
                Result = this.RootKey;
            }
            else
            {
                Result = this.CurrentKey;
            }
            return Result;
        } //GetBaseKey

        /// <summary>
        /// BufSize is passed by reference, so after the native call it holds the byte count that
        /// call reported, and that count is returned. A nonzero status throws ERegistryException,
        /// whose message is built from a resource looked up through bah, formatted with Name. The
        /// raw type code is mapped to TRegDataType through Registry.fRu5cmwNv.
        /// </summary>
        protected internal int GetData([global::System.Runtime.InteropServices.In()] string Name, byte[] Buffer, uint BufSize, ref global::Elrevia.Vcl.TRegDataType RegData)
        {
            int Result;
            uint Type = 0;
            if (GraphicsNative.Api.igKWAZjOa(this.CurrentKey, Name, global::System.IntPtr.Zero, out Type, Buffer, ref BufSize) != 0)
            {
                throw global::Elrevia.Vcl.ERegistryException.CreateFmt(global::Elrevia.Vcl.ERegistryException.ja.bit, global::Elrevia.Delphi.Units.System.bah(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFIAZQBnAEcAZQB0AEQAYQB0AGEARgBhAGkAbABlAGQA")), new object[] { Name });
            }
            Result = (int)BufSize;
            RegData = global::Elrevia.Vcl.Units.Registry.fRu5cmwNv((int)Type);
            return Result;
        } //GetData

        [return: THandle]
        protected internal nint GetKey([global::System.Runtime.InteropServices.In()] string Key)
        {
            nint Result;
            // Works on a copy, so the caller's Key string is left as it is. When fHsnS0599 reports
            // false, bdq edits the copy, and that same flag makes GetBaseKey choose RootKey.
            global::System.String s = Key;
            bool b = global::Elrevia.Vcl.Units.Registry.fHsnS0599(s);
            if (!b)
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            // The status of the open call is not checked. The method returns whatever handle comes
            // back in Result, and callers treat a nonzero result as an opened key that they must
            // pass to ZDsbIAAH3 themselves.
            Result = global::System.IntPtr.Zero;
            GraphicsNative.Api.BNLjaecC1(this.GetBaseKey(b), s, 0, this.AccessMask, out Result);
            return Result;
        } //GetKey

        /// <summary>
        /// Converts RegData to a raw type code with jgkPpd5Xf and writes Buffer to CurrentKey. A
        /// nonzero status throws ERegistryException, formatted with Name, in the same way as
        /// GetData.
        /// </summary>
        protected internal void PutData([global::System.Runtime.InteropServices.In()] string Name, byte[] Buffer, int BufSize, global::Elrevia.Vcl.TRegDataType RegData)
        {
            int Type = global::Elrevia.Vcl.Units.Registry.jgkPpd5Xf(RegData);
            if (GraphicsNative.Api.eT8UMjBiS(this.CurrentKey, Name, 0, (uint)Type, Buffer, (uint)BufSize) != 0)
            {
                throw global::Elrevia.Vcl.ERegistryException.CreateFmt(global::Elrevia.Vcl.ERegistryException.ja.bit, global::Elrevia.Delphi.Units.System.bah(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFIAZQBnAFMAZQB0AEQAYQB0AGEARgBhAGkAbABlAGQA")), new object[] { Name });
            }
        } //PutData

        /// <summary>
        /// Unlike ChangeKey, this swaps the handle without calling CloseKey and without changing
        /// OpenKeyPath. Callers that borrow the current key must save the old handle, restore it,
        /// and release their own handle.
        /// </summary>
        protected internal void SetCurrentKey([THandle] global::System.IntPtr Value)
        {
            this.KeyHandle.Handle = Value;
        } //SetCurrentKey

        /// <summary>
        /// Set once Dispose has finished, so later calls to Dispose return at once.
        /// </summary>
        protected internal bool Disposed_;

        /// <summary>
        /// Closes the current key and then releases the root handle only if RegistryConnect made
        /// this object its owner. GC.SuppressFinalize is applied to KeyHandle, not to this object.
        /// </summary>
        public virtual void Dispose()
        {
            if (!this.Disposed_)
            {
                this.CloseKey();
                if (this.OwnsRootKey)
                {
                    GraphicsNative.Api.ZDsbIAAH3(this.RootKeyHandle);
                    this.OwnsRootKey = false;
                }
                global::System.GC.SuppressFinalize(this.KeyHandle);
                this.Disposed_ = true;
            }
        } //Dispose

        public void CloseKey()
        {
            // A zero handle means nothing is open, so calling this twice is harmless.
            if (global::Elrevia.Vcl.THandleHelper.op_Inequality(this.CurrentKey, 0L))
            {
                // With LazyWrite off, the handle goes to nSZpZ1Q0y before it is released by
                // ZDsbIAAH3.
                if (!this.LazyWrite)
                {
                    GraphicsNative.Api.nSZpZ1Q0y(this.CurrentKey);
                }
                GraphicsNative.Api.ZDsbIAAH3(this.CurrentKey);
                // Resets both the handle and the path, so CurrentKey and CurrentPath read as
                // "nothing open" afterwards.
                this.KeyHandle.Handle = global::System.IntPtr.Zero;
                this.OpenKeyPath = "";
            }
        } //CloseKey

        /// <summary>
        /// The key is created or opened under the base key with the fixed mask 983103, not
        /// AccessMask. The returned handle is released at once, so the current key does not change.
        /// Failure throws ERegistryException formatted with the caller's original Key, not the
        /// edited copy, so the method never returns false.
        /// </summary>
        public bool CreateKey([global::System.Runtime.InteropServices.In()] string Key)
        {
            bool Result;
            nint NewKey = global::System.IntPtr.Zero;
            uint Disposition;
            global::System.String s = Key;
            bool Relative = global::Elrevia.Vcl.Units.Registry.fHsnS0599(s);
            if (!Relative)
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            Result = GraphicsNative.Api.fRu5cmwNv(this.GetBaseKey(Relative), s, 0, global::System.IntPtr.Zero, 0, 983103u, global::System.IntPtr.Zero, out NewKey, out Disposition) == 0;
            if (Result)
            {
                GraphicsNative.Api.ZDsbIAAH3(NewKey);
            }
            else
            {
                throw global::Elrevia.Vcl.ERegistryException.CreateFmt(global::Elrevia.Vcl.ERegistryException.ja.bit, global::Elrevia.Delphi.Units.System.bah(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFIAZQBnAEMAcgBlAGEAdABlAEYAYQBpAGwAZQBkAA==")), new object[] { Key });
            }
            return Result;
        } //CreateKey

        /// <summary>
        /// Removes a key and, recursively, all its subkeys. The key is opened with GetKey and made
        /// current only through SetCurrentKey, so GetKeyInfo and each recursive call work relative
        /// to it. The caller's key is restored in finally without being closed. The last step
        /// deletes s under the base key, and its status is the result.
        /// </summary>
        public bool DeleteKey([global::System.Runtime.InteropServices.In()] string Key)
        {
            int i;
            uint Len;
            global::System.Text.StringBuilder SubKeyName;
            global::System.String s = Key;
            bool Relative = global::Elrevia.Vcl.Units.Registry.fHsnS0599(s);
            if (!Relative)
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            nint OldKey = this.CurrentKey;
            nint DeleteKeyHandle = this.GetKey(Key);
            global::Elrevia.Vcl.TRegKeyInfo Info = default(global::Elrevia.Vcl.TRegKeyInfo);
            if (global::Elrevia.Vcl.THandleHelper.op_Inequality(DeleteKeyHandle, 0L))
            {
                try
                {
                    this.SetCurrentKey(DeleteKeyHandle);
                    if (this.GetKeyInfo(ref Info))
                    {
                        // The buffer is sized MaxSubKeyLen + 1 from GetKeyInfo, and Len is reset
                        // to that capacity on every pass because the enumeration call overwrites
                        // it.
                        SubKeyName = new global::System.Text.StringBuilder((int)(Info.MaxSubKeyLen + 1));
                        // Walks indices from NumSubKeys - 1 down to 0. Deleting a subkey then only
                        // shifts entries that have already been visited. For example, with 3
                        // subkeys, indices 2, 1 and 0 are read in turn.
                        for (i = (int)(Info.NumSubKeys - 1); i >= 0; i--)
                        {
                            Len = (uint)SubKeyName.Capacity;
                            if (GraphicsNative.Api.qka7QPZYc(DeleteKeyHandle, (uint)i, SubKeyName, ref Len, global::System.IntPtr.Zero, null, global::System.IntPtr.Zero, global::System.IntPtr.Zero) == 0)
                            {
                                this.DeleteKey(SubKeyName.ToString());
                            }
                        }
                    }
                }
                finally
                {
                    this.SetCurrentKey(OldKey);
                    GraphicsNative.Api.ZDsbIAAH3(DeleteKeyHandle);
                }
            }
            // Runs even when GetKey returned zero, in which case no recursion happened and this
            // one call decides the result.
            bool Result = GraphicsNative.Api.afqISustZ(this.GetBaseKey(Relative), s) == 0;
            return Result;
        } //DeleteKey

        /// <summary>
        /// Acts only on CurrentKey. The result is true only when the native call returns status 0.
        /// </summary>
        public bool DeleteValue([global::System.Runtime.InteropServices.In()] string Name)
        {
            bool Result = GraphicsNative.Api.jCHCqdU7H(this.CurrentKey, Name) == 0;
            return Result;
        } //DeleteValue

        /// <summary>
        /// Passes a null data pointer, so only the type and Value.DataSize are filled in. RegData
        /// is mapped even when the call fails, so callers should check the returned flag before
        /// using it.
        /// </summary>
        public bool GetDataInfo([global::System.Runtime.InteropServices.In()] string ValueName, ref global::Elrevia.Vcl.TRegDataInfo Value)
        {
            bool Result;
            uint Type;
            Result = GraphicsNative.Api.Xy8JJ1v6w(this.CurrentKey, ValueName, global::System.IntPtr.Zero, out Type, global::System.IntPtr.Zero, ref Value.DataSize) == 0;
            Value.RegData = global::Elrevia.Vcl.Units.Registry.fRu5cmwNv((int)Type);
            return Result;
        } //GetDataInfo

        /// <summary>
        /// Returns -1 when the value cannot be queried. A result of 0 therefore means the value
        /// exists but has no data.
        /// </summary>
        public int GetDataSize([global::System.Runtime.InteropServices.In()] string ValueName)
        {
            int Result;
            global::Elrevia.Vcl.TRegDataInfo Info = default(global::Elrevia.Vcl.TRegDataInfo);
            if (this.GetDataInfo(ValueName, ref Info))
            {
                Result = (int)Info.DataSize;
            }
            else
            {
                Result = -1;
            }
            return Result;
        } //GetDataSize

        /// <summary>
        /// Returns rdUnknown when the query fails, so a missing value and a value of unknown type
        /// give the same answer.
        /// </summary>
        public global::Elrevia.Vcl.TRegDataType GetDataType([global::System.Runtime.InteropServices.In()] string ValueName)
        {
            global::Elrevia.Vcl.TRegDataType Result;
            global::Elrevia.Vcl.TRegDataInfo Info = default(global::Elrevia.Vcl.TRegDataInfo);
            if (this.GetDataInfo(ValueName, ref Info))
            {
                Result = Info.RegData;
            }
            else
            {
                Result = global::Elrevia.Vcl.TRegDataType.rdUnknown;
            }
            return Result;
        } //GetDataType

        /// <summary>
        /// Fills subkey and value counts, maximum name and data lengths, and FileTime for
        /// CurrentKey. The result is true only on status 0.
        /// </summary>
        public bool GetKeyInfo(ref global::Elrevia.Vcl.TRegKeyInfo Value)
        {
            bool Result = GraphicsNative.Api.opkKxDWE4(this.CurrentKey, global::System.IntPtr.Zero, global::System.IntPtr.Zero, global::System.IntPtr.Zero, ref Value.NumSubKeys, ref Value.MaxSubKeyLen, global::System.IntPtr.Zero, out Value.NumValues, out Value.MaxValueLen, out Value.MaxDataLen, global::System.IntPtr.Zero, out Value.FileTime) == 0;
            // When SysLocale.FarEast is set and Win32Platform equals 2, both maximum name lengths
            // are doubled. For example, a MaxSubKeyLen of 10 becomes 20, so the buffers sized from
            // them grow by the same factor.
            if (global::Elrevia.Vcl.Units.SysUtils.SysLocale.FarEast && global::Elrevia.Vcl.Units.SysUtils.Win32Platform == 2)
            {
                Value.MaxSubKeyLen = Value.MaxSubKeyLen + Value.MaxSubKeyLen;
                Value.MaxValueLen = Value.MaxValueLen + Value.MaxValueLen;
            }
            return Result;
        } //GetKeyInfo

        /// <summary>
        /// Clears Strings first, so it ends up empty when GetKeyInfo fails. Names are read by index
        /// from 0 to NumSubKeys - 1.
        /// </summary>
        public void GetKeyNames(global::Elrevia.Vcl.TStrings Strings)
        {
            Strings.Clear();
            global::System.Text.StringBuilder Name;
            int i;
            int LoopEnd;
            uint Len;
            global::Elrevia.Vcl.TRegKeyInfo Info = default(global::Elrevia.Vcl.TRegKeyInfo);
            if (this.GetKeyInfo(ref Info))
            {
                Name = new global::System.Text.StringBuilder((int)(Info.MaxSubKeyLen + 1));
                LoopEnd = (int)(Info.NumSubKeys - 1);
                for (i = 0; i <= LoopEnd; i++)
                {
                    // Len must be reset to the capacity before each call, because the call passes
                    // it by reference and overwrites it.
                    Len = (uint)Name.Capacity;
                    // The status of this call is not checked. Whatever Name holds afterwards is
                    // added to Strings.
                    GraphicsNative.Api.qka7QPZYc(this.CurrentKey, (uint)i, Name, ref Len, global::System.IntPtr.Zero, null, global::System.IntPtr.Zero, global::System.IntPtr.Zero);
                    Strings.Add(Name.ToString());
                }
            }
        } //GetKeyNames

        /// <summary>
        /// Same pattern as GetKeyNames, but it enumerates value names with eC8YyaO95 and sizes the
        /// buffer from MaxValueLen + 1.
        /// </summary>
        public void GetValueNames(global::Elrevia.Vcl.TStrings Strings)
        {
            Strings.Clear();
            global::System.Text.StringBuilder Name;
            int i;
            int LoopEnd;
            uint Len;
            global::Elrevia.Vcl.TRegKeyInfo Info = default(global::Elrevia.Vcl.TRegKeyInfo);
            if (this.GetKeyInfo(ref Info))
            {
                Name = new global::System.Text.StringBuilder((int)(Info.MaxValueLen + 1));
                LoopEnd = (int)(Info.NumValues - 1);
                for (i = 0; i <= LoopEnd; i++)
                {
                    Len = (uint)Name.Capacity;
                    GraphicsNative.Api.eC8YyaO95(this.CurrentKey, (uint)i, Name, ref Len, global::System.IntPtr.Zero, global::System.IntPtr.Zero, global::System.IntPtr.Zero, global::System.IntPtr.Zero);
                    Strings.Add(Name.ToString());
                }
            }
        } //GetValueNames

        /// <summary>
        /// Returns false both when GetKeyInfo fails and when the key has zero subkeys.
        /// </summary>
        public bool HasSubKeys()
        {
            global::Elrevia.Vcl.TRegKeyInfo Info = default(global::Elrevia.Vcl.TRegKeyInfo);
            bool Result = this.GetKeyInfo(ref Info) && Info.NumSubKeys > 0;
            return Result;
        } //HasSubKeys

        public bool KeyExists([global::System.Runtime.InteropServices.In()] string Key)
        {
            uint OldAccess = this.AccessMask;
            bool Result;
            try
            {
                // Swaps in a narrower mask for the probe. It is 131081 plus only those bits of the
                // old mask that fall within 768. For example, an old mask of 983103 shares no bits
                // with 768, so the probe uses 131081. An old mask with bit 256 set would give
                // 131337.
                this.AccessMask = 131081u | (OldAccess & 768u);
                nint TempKey = this.GetKey(Key);
                if (global::Elrevia.Vcl.THandleHelper.op_Inequality(TempKey, 0L))
                {
                    GraphicsNative.Api.ZDsbIAAH3(TempKey);
                }
                // The probe handle is released above before this check, so nothing stays open. The
                // finally block restores the caller's mask even if GetKey throws.
                Result = global::Elrevia.Vcl.THandleHelper.op_Inequality(TempKey, 0L);
            }
            finally
            {
                this.AccessMask = OldAccess;
            }
            return Result;
        } //KeyExists

        /// <summary>
        /// The relative flag here only decides whether bdq edits s. The call always targets
        /// RootKey, never the current key.
        /// </summary>
        public bool LoadKey([global::System.Runtime.InteropServices.In()] string Key, [global::System.Runtime.InteropServices.In()] string FileName)
        {
            global::System.String s = Key;
            if (!global::Elrevia.Vcl.Units.Registry.fHsnS0599(s))
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            bool Result = GraphicsNative.Api.LNEH9sMDt(this.RootKey, s, FileName) == 0;
            return Result;
        } //LoadKey

        /// <summary>
        /// Runs only when OldName exists and NewName does not. It creates NewName, opens both keys,
        /// copies the values and then the subkeys, and deletes OldName only when Delete is true.
        /// Nothing is reported back. Each handle is released in its own finally, the destination
        /// first and then the source.
        /// </summary>
        public void MoveKey([global::System.Runtime.InteropServices.In()] string OldName, [global::System.Runtime.InteropServices.In()] string NewName, bool Delete)
        {
            if (this.KeyExists(OldName) && !this.KeyExists(NewName))
            {
                nint SrcKey = this.GetKey(OldName);
                if (global::Elrevia.Vcl.THandleHelper.op_Inequality(SrcKey, 0L))
                {
                    try
                    {
                        this.CreateKey(NewName);
                        nint DestKey = this.GetKey(NewName);
                        if (global::Elrevia.Vcl.THandleHelper.op_Inequality(DestKey, 0L))
                        {
                            try
                            {
                                CopyValues(this, SrcKey, DestKey);
                                CopyKeys(this, SrcKey, DestKey);
                                if (Delete)
                                {
                                    // The source handle is still open here. It is released by the
                                    // outer finally only after DeleteKey returns.
                                    this.DeleteKey(OldName);
                                }
                            }
                            finally
                            {
                                GraphicsNative.Api.ZDsbIAAH3(DestKey);
                            }
                        }
                    }
                    finally
                    {
                        GraphicsNative.Api.ZDsbIAAH3(SrcKey);
                    }
                }
            }
        } //MoveKey

        /// <summary>
        /// Returns whether the key was opened. On success the new handle becomes CurrentKey through
        /// ChangeKey, which closes the previous one.
        /// </summary>
        public bool OpenKey([global::System.Runtime.InteropServices.In()] string Key, bool CanCreate)
        {
            bool Result;
            nint NewKey;
            global::System.String s = Key;
            bool Relative = global::Elrevia.Vcl.Units.Registry.fHsnS0599(s);
            if (!Relative)
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            NewKey = global::System.IntPtr.Zero;
            // A plain open is used when CanCreate is false or when bdb compares s with an empty
            // string and returns 0. Otherwise the create-or-open call is made, and both paths use
            // AccessMask.
            if (!CanCreate || global::Elrevia.Delphi.Units.System.bdb(s, "") == 0)
            {
                Result = GraphicsNative.Api.BNLjaecC1(this.GetBaseKey(Relative), s, 0, this.AccessMask, out NewKey) == 0;
            }
            else
            {
                uint Disposition;
                Result = GraphicsNative.Api.fRu5cmwNv(this.GetBaseKey(Relative), s, 0, global::System.IntPtr.Zero, 0, this.AccessMask, global::System.IntPtr.Zero, out NewKey, out Disposition) == 0;
            }
            if (Result)
            {
                // The new path is built before ChangeKey, because ChangeKey calls CloseKey, which
                // clears CurrentPath. A relative open under an already open key joins CurrentPath,
                // a decoded string and s. Otherwise s alone becomes the path.
                if (global::Elrevia.Vcl.THandleHelper.op_Inequality(this.CurrentKey, 0L) && Relative)
                {
                    s = this.CurrentPath + TextHelpers.DecodeBase64Unicode("XAA=") + s;
                }
                this.ChangeKey(NewKey, s);
            }
            return Result;
        } //OpenKey

        public bool OpenKeyReadOnly([global::System.Runtime.InteropServices.In()] string Key)
        {
            bool Result;
            nint NewKey;
            global::System.String s = Key;
            bool Relative = global::Elrevia.Vcl.Units.Registry.fHsnS0599(s);
            if (!Relative)
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            NewKey = global::System.IntPtr.Zero;
            // Keeps only the bits of the current mask that fall within 768, so they carry over
            // into every attempt below.
            uint WowFlags = this.AccessMask & 768u;
            // Tries three masks in turn: 131097, then 131081, then 1, each ORed with WowFlags. The
            // first that succeeds is written into AccessMask and stays in effect for later opens.
            // If all three fail, the current key is left unchanged and false is returned.
            Result = GraphicsNative.Api.BNLjaecC1(this.GetBaseKey(Relative), s, 0, 131097u | WowFlags, out NewKey) == 0;
            if (Result)
            {
                this.AccessMask = 131097u | WowFlags;
                if (global::Elrevia.Vcl.THandleHelper.op_Inequality(this.CurrentKey, 0L) && Relative)
                {
                    s = this.CurrentPath + TextHelpers.DecodeBase64Unicode("XAA=") + s;
                }
                this.ChangeKey(NewKey, s);
            }
            else
            {
                Result = GraphicsNative.Api.BNLjaecC1(this.GetBaseKey(Relative), s, 0, 131081u | WowFlags, out NewKey) == 0;
                if (Result)
                {
                    this.AccessMask = 131081u | WowFlags;
                    if (global::Elrevia.Vcl.THandleHelper.op_Inequality(this.CurrentKey, 0L) && Relative)
                    {
                        s = this.CurrentPath + TextHelpers.DecodeBase64Unicode("XAA=") + s;
                    }
                    this.ChangeKey(NewKey, s);
                }
                else
                {
                    Result = GraphicsNative.Api.BNLjaecC1(this.GetBaseKey(Relative), s, 0, 1u | WowFlags, out NewKey) == 0;
                    if (Result)
                    {
                        this.AccessMask = 1u | WowFlags;
                        if (global::Elrevia.Vcl.THandleHelper.op_Inequality(this.CurrentKey, 0L) && Relative)
                        {
                            s = this.CurrentPath + TextHelpers.DecodeBase64Unicode("XAA=") + s;
                        }
                        this.ChangeKey(NewKey, s);
                    }
                }
            }
            return Result;
        } //OpenKeyReadOnly

        /// <summary>
        /// Reads into an 8-byte buffer. GetData throws if the native call fails. After that, a type
        /// other than rdBinary, or a length other than 8, hands Name to Registry.ZDsbIAAH3.
        /// </summary>
        public global::Elrevia.Delphi.Currency ReadCurrency([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Vcl.TRegDataType RegData = default(global::Elrevia.Vcl.TRegDataType);
            byte[] Buffer = new byte[8];
            int Len = this.GetData(Name, Buffer, 8, ref RegData);
            global::Elrevia.Delphi.Currency Result = global::Elrevia.Delphi.Currency.FromBytes(Buffer);
            if (RegData != global::Elrevia.Vcl.TRegDataType.rdBinary || Len != 8)
            {
                global::Elrevia.Vcl.Units.Registry.ZDsbIAAH3(Name);
            }
            return Result;
        } //ReadCurrency

        /// <summary>
        /// Returns the stored size, or 0 when the value cannot be queried. Data is copied only for
        /// rdBinary or rdUnknown values whose size fits in BufSize. In every other case Name goes
        /// to Registry.ZDsbIAAH3. For example, a 16-byte value with BufSize 8 is not copied.
        /// </summary>
        public int ReadBinaryData([global::System.Runtime.InteropServices.In()] string Name, byte[] Buffer, int BufSize)
        {
            int Result;
            global::Elrevia.Vcl.TRegDataInfo Info = default(global::Elrevia.Vcl.TRegDataInfo);
            if (this.GetDataInfo(Name, ref Info))
            {
                Result = (int)Info.DataSize;
                global::Elrevia.Vcl.TRegDataType RegData = Info.RegData;
                if ((RegData == global::Elrevia.Vcl.TRegDataType.rdBinary || RegData == global::Elrevia.Vcl.TRegDataType.rdUnknown) && Result <= BufSize)
                {
                    this.GetData(Name, Buffer, (uint)Result, ref RegData);
                }
                else
                {
                    global::Elrevia.Vcl.Units.Registry.ZDsbIAAH3(Name);
                }
            }
            else
            {
                Result = 0;
            }
            return Result;
        } //ReadBinaryData

        /// <summary>
        /// Any nonzero integer counts as true. For example, a stored 2 reads as true, which matches
        /// WriteBool writing 1 or 0.
        /// </summary>
        public bool ReadBool([global::System.Runtime.InteropServices.In()] string Name)
        {
            bool Result = this.ReadInteger(Name) != 0;
            return Result;
        } //ReadBool

        public global::Elrevia.Delphi.TDateTime ReadDate([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Delphi.TDateTime Result = this.ReadDateTime(Name);
            return Result;
        } //ReadDate

        /// <summary>
        /// Dates and times are stored as the 8-byte float that WriteDateTime writes, so the type
        /// and length checks in ReadFloat also apply here.
        /// </summary>
        public global::Elrevia.Delphi.TDateTime ReadDateTime([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Delphi.TDateTime Result = (global::Elrevia.Delphi.TDateTime)this.ReadFloat(Name);
            return Result;
        } //ReadDateTime

        public double ReadFloat([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Vcl.TRegDataType RegData = default(global::Elrevia.Vcl.TRegDataType);
            byte[] Buffer = new byte[8];
            // The bytes are decoded as a double before the type check. A value that is not an
            // 8-byte rdBinary then goes to Registry.ZDsbIAAH3.
            int Len = this.GetData(Name, Buffer, 8, ref RegData);
            double Result = global::System.BitConverter.ToDouble(Buffer, 0);
            if (RegData != global::Elrevia.Vcl.TRegDataType.rdBinary || Len != 8)
            {
                global::Elrevia.Vcl.Units.Registry.ZDsbIAAH3(Name);
            }
            return Result;
        } //ReadFloat

        public int ReadInteger([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Vcl.TRegDataType RegData = default(global::Elrevia.Vcl.TRegDataType);
            byte[] Buffer = new byte[4];
            // Only the type is checked, not the returned length. The 4-byte buffer is decoded as
            // an int whatever the length was.
            this.GetData(Name, Buffer, 4, ref RegData);
            int Result = global::System.BitConverter.ToInt32(Buffer, 0);
            if (RegData != global::Elrevia.Vcl.TRegDataType.rdInteger)
            {
                global::Elrevia.Vcl.Units.Registry.ZDsbIAAH3(Name);
            }
            return Result;
        } //ReadInteger

        /// <summary>
        /// A missing value, whose size is -1, and an empty one, whose size is 0, both return an
        /// empty string and never reach GetData.
        /// </summary>
        public string ReadString([global::System.Runtime.InteropServices.In()] string Name)
        {
            int Len = this.GetDataSize(Name);
            string Result = null;
            global::Elrevia.Vcl.TRegDataType RegData = default(global::Elrevia.Vcl.TRegDataType);
            if (Len > 0)
            {
                byte[] Buffer = new byte[Len];
                this.GetData(Name, Buffer, (uint)Len, ref RegData);
                if (RegData == global::Elrevia.Vcl.TRegDataType.rdString || RegData == global::Elrevia.Vcl.TRegDataType.rdExpandString)
                {
                    // Drops the bytes of the final character before conversion, clamping at zero.
                    // For example, 12 bytes with a 2-byte SystemDefaultCharSize leave 10 bytes for
                    // PlatformStringOf.
                    int TextLen = Len - global::System.Runtime.InteropServices.Marshal.SystemDefaultCharSize;
                    if (TextLen < 0)
                    {
                        TextLen = 0;
                    }
                    byte[] Text = new byte[TextLen];
                    global::System.Array.Copy(Buffer, Text, TextLen);
                    Result = global::Elrevia.Delphi.Units.System.PlatformStringOf(Text);
                }
                else
                {
                    // On this branch Result is still null when Registry.ZDsbIAAH3 returns.
                    global::Elrevia.Vcl.Units.Registry.ZDsbIAAH3(Name);
                }
            }
            else
            {
                Result = "";
            }
            return Result;
        } //ReadString

        public global::Elrevia.Delphi.TDateTime ReadTime([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Delphi.TDateTime Result = this.ReadDateTime(Name);
            return Result;
        } //ReadTime

        /// <summary>
        /// On success the remote handle is assigned through RootKey. SetRootKey then releases any
        /// root this object already owned and closes the current key. OwnsRootKey is set only after
        /// that, so the new handle is not released by that same setter.
        /// </summary>
        public bool RegistryConnect([global::System.Runtime.InteropServices.In()] string UNCName)
        {
            nint RemoteKey;
            bool Result = GraphicsNative.Api.fHsnS0599(UNCName, this.RootKey, out RemoteKey) == 0;
            if (Result)
            {
                this.RootKey = RemoteKey;
                this.OwnsRootKey = true;
            }
            return Result;
        } //RegistryConnect

        /// <summary>
        /// Runs only when OldName exists and NewName does not, and only for values with a positive
        /// size, so zero-length values are left as they are. The data is read, OldName is deleted,
        /// and then NewName is written. If PutData throws, the old value is already gone.
        /// </summary>
        public void RenameValue([global::System.Runtime.InteropServices.In()] string OldName, [global::System.Runtime.InteropServices.In()] string NewName)
        {
            int Len;
            global::Elrevia.Vcl.TRegDataType RegData = default(global::Elrevia.Vcl.TRegDataType);
            if (this.ValueExists(OldName) && !this.ValueExists(NewName))
            {
                Len = this.GetDataSize(OldName);
                if (Len > 0)
                {
                    byte[] Buffer = new byte[Len];
                    Len = this.GetData(OldName, Buffer, (uint)Len, ref RegData);
                    this.DeleteValue(OldName);
                    this.PutData(NewName, Buffer, Len, RegData);
                }
            }
        } //RenameValue

        /// <summary>
        /// Unlike LoadKey and UnLoadKey, this resolves the key against GetBaseKey, so a relative
        /// name is taken under the open key.
        /// </summary>
        public bool ReplaceKey([global::System.Runtime.InteropServices.In()] string Key, [global::System.Runtime.InteropServices.In()] string FileName, [global::System.Runtime.InteropServices.In()] string BackUpFileName)
        {
            global::System.String s = Key;
            bool Relative = global::Elrevia.Vcl.Units.Registry.fHsnS0599(s);
            if (!Relative)
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            bool Result = GraphicsNative.Api.anx(this.GetBaseKey(Relative), s, FileName, BackUpFileName) == 0;
            return Result;
        } //ReplaceKey

        /// <summary>
        /// Returns false when the key cannot be opened. Otherwise it passes the temporary handle
        /// and FileName to aRhwDWJRv and releases the handle in finally whether or not that call
        /// throws.
        /// </summary>
        public bool RestoreKey([global::System.Runtime.InteropServices.In()] string Key, [global::System.Runtime.InteropServices.In()] string FileName)
        {
            bool Result = false;
            nint RestoreKeyHandle = this.GetKey(Key);
            if (global::Elrevia.Vcl.THandleHelper.op_Inequality(RestoreKeyHandle, 0L))
            {
                try
                {
                    Result = GraphicsNative.Api.aRhwDWJRv(RestoreKeyHandle, FileName, 0) == 0;
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(RestoreKeyHandle);
                }
            }
            return Result;
        } //RestoreKey

        /// <summary>
        /// Same shape as RestoreKey, using dP4BPCdw1. The result is true only when the key opens
        /// and the call returns 0.
        /// </summary>
        public bool SaveKey([global::System.Runtime.InteropServices.In()] string Key, [global::System.Runtime.InteropServices.In()] string FileName)
        {
            bool Result = false;
            nint SaveKeyHandle = this.GetKey(Key);
            if (global::Elrevia.Vcl.THandleHelper.op_Inequality(SaveKeyHandle, 0L))
            {
                try
                {
                    Result = GraphicsNative.Api.dP4BPCdw1(SaveKeyHandle, FileName, global::System.IntPtr.Zero) == 0;
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(SaveKeyHandle);
                }
            }
            return Result;
        } //SaveKey

        /// <summary>
        /// Like LoadKey, this always targets RootKey. The relative flag only decides whether bdq
        /// edits s.
        /// </summary>
        public bool UnLoadKey([global::System.Runtime.InteropServices.In()] string Key)
        {
            global::System.String s = Key;
            if (!global::Elrevia.Vcl.Units.Registry.fHsnS0599(s))
            {
                global::Elrevia.Delphi.Units.System.bdq(ref s, 1, 1);
            }
            bool Result = GraphicsNative.Api.Gy0iQ6dpN(this.RootKey, s) == 0;
            return Result;
        } //UnLoadKey

        /// <summary>
        /// A value counts as existing whenever its type and size can be queried, even if its size
        /// is 0.
        /// </summary>
        public bool ValueExists([global::System.Runtime.InteropServices.In()] string Name)
        {
            global::Elrevia.Vcl.TRegDataInfo Info = default(global::Elrevia.Vcl.TRegDataInfo);
            bool Result = this.GetDataInfo(Name, ref Info);
            return Result;
        } //ValueExists

        public void WriteCurrency([global::System.Runtime.InteropServices.In()] string Name, global::Elrevia.Delphi.Currency Value)
        {
            // Stored as 8 bytes of rdBinary, which is the type and length that ReadCurrency
            // expects.
            this.PutData(Name, global::Elrevia.Delphi.Currency.ToBytes(Value), 8, global::Elrevia.Vcl.TRegDataType.rdBinary);
        } //WriteCurrency

        public void WriteBinaryData([global::System.Runtime.InteropServices.In()] string Name, byte[] Buffer, int BufSize)
        {
            this.PutData(Name, Buffer, BufSize, global::Elrevia.Vcl.TRegDataType.rdBinary);
        } //WriteBinaryData

        public void WriteBool([global::System.Runtime.InteropServices.In()] string Name, bool Value)
        {
            // Stored as the integer 1 or 0 with rdInteger type.
            this.WriteInteger(Name, Value ? 1 : 0);
        } //WriteBool

        public void WriteDate([global::System.Runtime.InteropServices.In()] string Name, global::Elrevia.Delphi.TDateTime Value)
        {
            this.WriteDateTime(Name, Value);
        } //WriteDate

        public void WriteDateTime([global::System.Runtime.InteropServices.In()] string Name, global::Elrevia.Delphi.TDateTime Value)
        {
            this.WriteFloat(Name, (double)Value);
        } //WriteDateTime

        public void WriteFloat([global::System.Runtime.InteropServices.In()] string Name, double Value)
        {
            // Floats, and through WriteDateTime also dates and times, are stored as 8 rdBinary
            // bytes from BitConverter, matching the checks in ReadFloat.
            this.PutData(Name, global::System.BitConverter.GetBytes(Value), 8, global::Elrevia.Vcl.TRegDataType.rdBinary);
        } //WriteFloat

        public void WriteInteger([global::System.Runtime.InteropServices.In()] string Name, int Value)
        {
            // Writes exactly 4 bytes with rdInteger type, the size that ReadInteger reads back.
            this.PutData(Name, global::System.BitConverter.GetBytes(Value), 4, global::Elrevia.Vcl.TRegDataType.rdInteger);
        } //WriteInteger

        public void WriteString([global::System.Runtime.InteropServices.In()] string Name, [global::System.Runtime.InteropServices.In()] string Value)
        {
            byte[] Bytes = global::Elrevia.Delphi.Units.System.PlatformBytesOf(Value);
            // A null byte array from PlatformBytesOf is written with size 0.
            this.PutData(Name, Bytes, Bytes != null ? Bytes.Length : 0, global::Elrevia.Vcl.TRegDataType.rdString);
        } //WriteString

        public void WriteExpandString([global::System.Runtime.InteropServices.In()] string Name, [global::System.Runtime.InteropServices.In()] string Value)
        {
            byte[] Bytes = global::Elrevia.Delphi.Units.System.PlatformBytesOf(Value);
            // Same as WriteString, but the type is rdExpandString, which ReadString also accepts.
            this.PutData(Name, Bytes, Bytes != null ? Bytes.Length : 0, global::Elrevia.Vcl.TRegDataType.rdExpandString);
        } //WriteExpandString

        public void WriteTime([global::System.Runtime.InteropServices.In()] string Name, global::Elrevia.Delphi.TDateTime Value)
        {
            this.WriteDateTime(Name, Value);
        } //WriteTime

        /// <summary>
        /// Read-only. Moving the current key goes through OpenKey, ChangeKey or the internal
        /// SetCurrentKey.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [THandle]
        public global::System.IntPtr CurrentKey
        {
            [return: THandle]
            get
            {
                global::System.IntPtr Result = GetCurrentKeyHandle();
                return Result;
            } //get_CurrentKey
        } //CurrentKey

        /// <summary>
        /// Empty after CloseKey. For relative opens it holds the accumulated path built in OpenKey.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        public string CurrentPath
        {
            get
            {
                string Result = this.OpenKeyPath;
                return Result;
            } //get_CurrentPath
        } //CurrentPath

        /// <summary>
        /// Stored on KeyHandle. It is checked only when CloseKey runs, so changing it affects the
        /// next close.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        public bool LazyWrite
        {
            get
            {
                bool Result = GetLazyWrite();
                return Result;
            } //get_LazyWrite

            set
            {
                SetLazyWrite(value);
            } //set_LazyWrite
        } //LazyWrite

        /// <summary>
        /// The setter is not a plain store. It goes through SetRootKey, which may release an owned
        /// root and always closes the current key when the value changes.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [THandle]
        public global::System.IntPtr RootKey
        {
            [return: THandle]
            get
            {
                nint Result = RootKeyHandle;
                return Result;
            } //get_RootKey

            [param: THandle]
            set
            {
                SetRootKey(value);
            } //set_RootKey
        } //RootKey

        /// <summary>
        /// Used by GetKey, OpenKey and OpenKeyReadOnly. KeyExists replaces it temporarily, and
        /// OpenKeyReadOnly overwrites it on success.
        /// </summary>
        internal uint AccessMask;

        /// <summary>
        /// Setting this has no immediate effect. It applies to the next open.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        public uint Access
        {
            get
            {
                uint Result = this.AccessMask;
                return Result;
            } //get_Access

            set
            {
                this.AccessMask = value;
            } //set_Access
        } //Access

        public void Free()
        {
            global::Elrevia.Delphi.TObjectHelper.Free(this);
        } //Free

        [return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
        public global::Elrevia.Delphi.ClassRef ClassType()
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
        } //ClassType

        /// <summary>
        /// Class reference for TRegistry. The shared instance and the CreateInstance overloads
        /// build objects through the same two constructors.
        /// </summary>
        [global::System.CLSCompliant(false)]
        [global::System.Runtime.InteropServices.ComVisible(false)]
        public class RegistryFactory : global::Elrevia.Delphi.ClassRef
        {

            public static global::Elrevia.Vcl.TRegistry.RegistryFactory Shared;

            public RegistryFactory()
            {
                this.FInstanceTypeHandle = typeof(global::Elrevia.Vcl.TRegistry).TypeHandle;
            } //ctor

            /// <summary>
            /// Creates Shared and forces TRegistry's static constructor to run, so Units.Registry
            /// is initialised before any instance exists.
            /// </summary>
            static RegistryFactory()
            {
                Shared = new global::Elrevia.Vcl.TRegistry.RegistryFactory();
                global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.TRegistry).TypeHandle);
            } //cctor

            public virtual global::System.Object CreateInstance()
            {
                global::System.Object Result = new global::Elrevia.Vcl.TRegistry();
                return Result;
            } //CreateInstance

            public virtual global::System.Object CreateInstance(uint AAccess)
            {
                global::System.Object Result = new global::Elrevia.Vcl.TRegistry(AAccess);
                return Result;
            } //CreateInstance

        } //RegistryFactory

        /// <summary>
        /// These static helpers take the factory as Self and forward it to TObjectHelper.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string ClassName(global::Elrevia.Vcl.TRegistry.RegistryFactory Self)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassName(Self);
        } //ClassName

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool ClassNameIs(global::Elrevia.Vcl.TRegistry.RegistryFactory Self, [global::System.Runtime.InteropServices.In()] string Name)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
        } //ClassNameIs

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        [return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
        public static global::Elrevia.Delphi.ClassRef ClassParent(global::Elrevia.Vcl.TRegistry.RegistryFactory Self)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassParent(Self);
        } //ClassParent

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Type ClassInfo(global::Elrevia.Vcl.TRegistry.RegistryFactory Self)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
        } //ClassInfo

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFrom(global::Elrevia.Vcl.TRegistry.RegistryFactory Self, global::Elrevia.Delphi.ClassRef AClass)
        {
            return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
        } //InheritsFrom

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Reflection.MemberInfo MethodAddress(global::Elrevia.Vcl.TRegistry.RegistryFactory Self, [global::System.Runtime.InteropServices.In()] string AName)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
        } //MethodAddress

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string MethodName(global::Elrevia.Vcl.TRegistry.RegistryFactory Self, global::System.Reflection.MemberInfo ACode)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
        } //MethodName

        public object FieldAddress([global::System.Runtime.InteropServices.In()] string AName)
        {
            return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
        } //FieldAddress

        public void Dispatch(ref object Message)
        {
            global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
        } //Dispatch

        /// <summary>
        /// Runs the class constructor of Units.Registry, whose helpers are used by the key and data
        /// methods.
        /// </summary>
        static TRegistry()
        {
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.Units.Registry).TypeHandle);
        } //cctor

        /// <summary>
        /// True only after a successful RegistryConnect. SetRootKey and Dispose release the root
        /// handle only while it is set, then clear it.
        /// </summary>
        internal bool OwnsRootKey;

        /// <summary>
        /// Copies one named value from Source to Destination by repointing CurrentKey to each in
        /// turn. Values with size 0 or -1 are skipped. Both temporary switches are undone in nested
        /// finally blocks, so the caller's current key comes back even if GetData or PutData
        /// throws.
        /// </summary>
        private static void CopyValue([global::System.Runtime.InteropServices.In()] global::Elrevia.Vcl.TRegistry Reg, [THandle] nint Source, [THandle] nint Destination, [global::System.Runtime.InteropServices.In()] string Name)
        {
            int Result;
            nint Key = Reg.CurrentKey;
            Reg.SetCurrentKey(Source);
            try
            {
                Result = Reg.GetDataSize(Name);
                if (Result > 0)
                {
                    byte[] Origin = new byte[Result];
                    global::Elrevia.Vcl.TRegDataType RegData = default(global::Elrevia.Vcl.TRegDataType);
                    Result = Reg.GetData(Name, Origin, (uint)Result, ref RegData);
                    nint Key2 = Reg.CurrentKey;
                    Reg.SetCurrentKey(Destination);
                    try
                    {
                        Reg.PutData(Name, Origin, Result, RegData);
                    }
                    finally
                    {
                        Reg.SetCurrentKey(Key2);
                    }
                }
            }
            finally
            {
                Reg.SetCurrentKey(Key);
            }
        } //CopyValue

        /// <summary>
        /// Copies every value of Source to Destination. The value with an empty name is copied
        /// first, separately from the index walk over NumValues. A failed enumeration of an index
        /// only skips that name.
        /// </summary>
        private static void CopyValues([global::System.Runtime.InteropServices.In()] global::Elrevia.Vcl.TRegistry Reg, [THandle] nint Source, [THandle] nint Destination)
        {
            global::System.Text.StringBuilder ValueName;
            int i;
            int LoopEnd;
            uint Result;
            global::Elrevia.Vcl.TRegKeyInfo Info = default(global::Elrevia.Vcl.TRegKeyInfo);
            nint Key = Reg.CurrentKey;
            Reg.SetCurrentKey(Source);
            try
            {
                if (Reg.GetKeyInfo(ref Info))
                {
                    CopyValue(Reg, Source, Destination, "");
                    ValueName = new global::System.Text.StringBuilder((int)(Info.MaxValueLen + 1));
                    LoopEnd = (int)(Info.NumValues - 1);
                    for (i = 0; i <= LoopEnd; i++)
                    {
                        Result = (uint)ValueName.Capacity;
                        if (GraphicsNative.Api.eC8YyaO95(Source, (uint)i, ValueName, ref Result, global::System.IntPtr.Zero, global::System.IntPtr.Zero, global::System.IntPtr.Zero, global::System.IntPtr.Zero) == 0)
                        {
                            CopyValue(Reg, Source, Destination, ValueName.ToString());
                        }
                    }
                }
            }
            finally
            {
                Reg.SetCurrentKey(Key);
            }
        } //CopyValues

        /// <summary>
        /// Copies the subkeys of Source into Destination, recursing through CopyValues and
        /// CopyKeys. Each name is opened with GetKey while Source is current, so it resolves
        /// relative to Source. The matching key is created and opened while Destination is current.
        /// </summary>
        private static void CopyKeys([global::System.Runtime.InteropServices.In()] global::Elrevia.Vcl.TRegistry Reg, [THandle] nint Source, [THandle] nint Destination)
        {
            int LoopEnd;
            global::System.Text.StringBuilder Name;
            int i;
            uint Result;
            nint Key;
            nint Key2;
            nint Key3;
            nint Key4;
            global::Elrevia.Vcl.TRegKeyInfo Info = default(global::Elrevia.Vcl.TRegKeyInfo);
            Key = Reg.CurrentKey;
            Reg.SetCurrentKey(Source);
            try
            {
                if (Reg.GetKeyInfo(ref Info))
                {
                    Name = new global::System.Text.StringBuilder((int)(Info.MaxSubKeyLen + 1));
                    LoopEnd = (int)(Info.NumSubKeys - 1);
                    for (i = 0; i <= LoopEnd; i++)
                    {
                        // The length is reset to MaxSubKeyLen + 1 on each pass because the
                        // enumeration call overwrites it by reference.
                        Result = Info.MaxSubKeyLen + 1;
                        if (GraphicsNative.Api.qka7QPZYc(Source, (uint)i, Name, ref Result, global::System.IntPtr.Zero, null, global::System.IntPtr.Zero, global::System.IntPtr.Zero) == 0)
                        {
                            Key2 = Reg.GetKey(Name.ToString());
                            if (global::Elrevia.Vcl.THandleHelper.op_Inequality(Key2, 0L))
                            {
                                try
                                {
                                    Key3 = Reg.CurrentKey;
                                    Reg.SetCurrentKey(Destination);
                                    try
                                    {
                                        // The status of CreateKey is not inspected here, because
                                        // it throws on failure. Key4 is then opened separately,
                                        // since CreateKey releases its own handle.
                                        Reg.CreateKey(Name.ToString());
                                        Key4 = Reg.GetKey(Name.ToString());
                                        try
                                        {
                                            CopyValues(Reg, Key2, Key4);
                                            CopyKeys(Reg, Key2, Key4);
                                        }
                                        finally
                                        {
                                            GraphicsNative.Api.ZDsbIAAH3(Key4);
                                        }
                                    }
                                    finally
                                    {
                                        Reg.SetCurrentKey(Key3);
                                    }
                                }
                                finally
                                {
                                    // Key2 is released only after the destination handle Key4 and
                                    // the caller's current key have been dealt with in the inner
                                    // finally blocks.
                                    GraphicsNative.Api.ZDsbIAAH3(Key2);
                                }
                            }
                        }
                    }
                }
            }
            finally
            {
                Reg.SetCurrentKey(Key);
            }
        } //CopyKeys

    } //TRegistry

} //Elrevia.Vcl
