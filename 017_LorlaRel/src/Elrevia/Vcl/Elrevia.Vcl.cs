/*
 * Exposes registry storage through the TCustomIniFile interface: each INI section maps to a
 * registry subkey of the wrapped TRegIniFile, and each identifier maps to a value under that
 * subkey. Most typed reads and writes share one sequence. They obtain the section's key handle,
 * make it the current key, do the value operation, restore the previous current key, and pass the
 * section key to GraphicsNative.Api.ZDsbIAAH3 in a finally block. The string and section-level
 * operations are handed straight to TRegIniFile. The file also declares a plain registry
 * key-handle holder, a key-information record, and two graphics holders that pass a native handle
 * to GraphicsNative.Api.xF2nCrSGtF on Dispose. Every class has a nested metaclass with a static
 * Instance and Create factories.
 */
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
    #region Elrevia.Vcl.Registry

    /// <summary>
    /// Adapter from TCustomIniFile to one owned TRegIniFile. Instances must be disposed so the
    /// owned TRegIniFile is freed.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Registry")]
    public class TRegistryIniFile : TCustomIniFile, System.IDisposable
    {
        /// <summary>
        /// Owned registry object: created in the constructor, freed by Dispose, and returned as-is
        /// by RegIniFile, so iniFile and RegIniFile always refer to the same instance.
        /// </summary>
        internal Elrevia.Vcl.TRegIniFile iniFile;
        /// <summary>
        /// Forces the Registry unit's class constructor to run before this type is used, so
        /// unit-level setup is done before the first instance exists.
        /// </summary>
        static TRegistryIniFile()
        {
            { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Registry).TypeHandle); }
        }

        /// <summary>
        /// Passes the fixed access value 983103u unchanged to the two-argument constructor; callers
        /// that need a different access value must use that overload.
        /// </summary>
        public TRegistryIniFile([In] string FileName) :
        this(FileName, 983103u)
        {
        }

        /// <summary>
        /// FileName goes to both the base ini class and the wrapped TRegIniFile, and AAccess goes
        /// to the TRegIniFile only.
        /// </summary>
        public TRegistryIniFile([In] string FileName, uint AAccess) :
        base(FileName)
        {
            iniFile = new Elrevia.Vcl.TRegIniFile(FileName, AAccess);
        }

        /// <summary>
        /// The Disposed_ check makes repeat calls harmless: only the first call frees iniFile.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                iniFile.Free();
                Disposed_ = true;
            };
        }
        /// <summary>
        /// Returns Default when the section key cannot be obtained or the value is missing, and
        /// otherwise returns the stored date. Example: if Section "Opts" opens but has no value
        /// "Start", Default comes back and nothing is written.
        /// </summary>
        public override Elrevia.Delphi.TDateTime ReadDate([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Default)
        {
            TRegIniFile reg = iniFile;
            Elrevia.Delphi.TDateTime ____result;
            // GetKey is used instead of CreateKey, so reading a missing section creates nothing; a
            // zero handle sends control to the else branch.
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    // The previous current key is saved so the inner finally can restore it;
                    // otherwise later calls on the same TRegIniFile would keep working against
                    // this section's key after it has been passed to ZDsbIAAH3.
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        // Checking existence first lets a missing value produce Default instead of
                        // reaching ReadDate for a name that is not there.
                        if (reg.ValueExists(Name))
                        {
                            ____result = reg.ReadDate(Name);
                        }
                        else
                        {
                            ____result = Default;
                        };
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    // Runs on every path once a nonzero section key was obtained, including when
                    // the read or the key restore throws.
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            }
            else
            {
                ____result = Default;
            };
            return ____result;
        }
        /// <summary>
        /// Same open, switch, read, restore sequence as ReadDate, reading through ReadDateTime
        /// instead.
        /// </summary>
        public override Elrevia.Delphi.TDateTime ReadDateTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Default)
        {
            TRegIniFile reg = iniFile;
            Elrevia.Delphi.TDateTime ____result;
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        if (reg.ValueExists(Name))
                        {
                            ____result = reg.ReadDateTime(Name);
                        }
                        else
                        {
                            ____result = Default;
                        };
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            }
            else
            {
                ____result = Default;
            };
            return ____result;
        }
        /// <summary>
        /// Accepts both integer and string registry values. Example: a string value "42" gives 42,
        /// a string value "abc" gives Default through StrToIntDef, and an integer value is returned
        /// as stored.
        /// </summary>
        public override int ReadInteger([In] string Section, [In] string Ident, int Default)
        {
            // The same object is used through its TRegistry type here, which provides GetDataType
            // and the value-level ReadString and ReadInteger.
            TRegistry reg = iniFile;
            int ____result;
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        // Preset so that a missing value falls through to Default without an else
                        // branch.
                        ____result = Default;
                        if (reg.ValueExists(Ident))
                        {
                            // String-typed values are parsed, so settings stored as text still
                            // read as integers; other data types go to ReadInteger.
                            if ((reg.GetDataType(Ident) == TRegDataType.rdString))
                            {
                                ____result = Elrevia.Vcl.Units.SysUtils.StrToIntDef(reg.ReadString(Ident), Default);
                            }
                            else
                            {
                                ____result = reg.ReadInteger(Ident);
                            };
                        };
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            }
            else
            {
                ____result = Default;
            };
            return ____result;
        }
        /// <summary>
        /// Same sequence as ReadDate, returning the value from ReadFloat when it exists.
        /// </summary>
        public override double ReadFloat([In] string Section, [In] string Name, double Default)
        {
            TRegIniFile reg = iniFile;
            double ____result;
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        if (reg.ValueExists(Name))
                        {
                            ____result = reg.ReadFloat(Name);
                        }
                        else
                        {
                            ____result = Default;
                        };
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            }
            else
            {
                ____result = Default;
            };
            return ____result;
        }
        /// <summary>
        /// Handed to TRegIniFile's own section-aware ReadString, which takes the section name
        /// itself, so no key switching happens here.
        /// </summary>
        public override string ReadString([In] string Section, [In] string Ident, [In] string Default)
        {
            string ____result = iniFile.ReadString(Section, Ident, Default);
            return ____result;
        }
        /// <summary>
        /// Same sequence as ReadDate, returning the value from ReadTime when it exists.
        /// </summary>
        public override Elrevia.Delphi.TDateTime ReadTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Default)
        {
            TRegIniFile reg = iniFile;
            Elrevia.Delphi.TDateTime ____result;
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        if (reg.ValueExists(Name))
                        {
                            ____result = reg.ReadTime(Name);
                        }
                        else
                        {
                            ____result = Default;
                        };
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            }
            else
            {
                ____result = Default;
            };
            return ____result;
        }
        /// <summary>
        /// Returns 0 when the section or value is missing. Otherwise it returns the value's size,
        /// and for binary or unknown data it returns ReadBinaryData's count and appends the bytes
        /// to Value at its current position.
        /// </summary>
        public override int ReadBinaryStream([In] string Section, [In] string Name, TStream Value)
        {
            TRegIniFile reg;
            int ____result = 0;
            // RegIniFile returns iniFile itself, so reg.CurrentKey and iniFile.SetCurrentKey act
            // on the same object.
            reg = RegIniFile;
            byte[] Buffer = default;
            TRegDataInfo Info = default;
            IntPtr sectionKey = iniFile.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    iniFile.SetCurrentKey(sectionKey);
                    try
                    {
                        // Both the existence check and GetDataInfo must succeed before Info is
                        // trusted; a false from GetDataInfo leaves the result at 0.
                        if (reg.ValueExists(Name) && reg.GetDataInfo(Name, ref Info))
                        {
                            // Set before the type check, so a value of another data type still
                            // reports its size even though nothing is written to Value.
                            ____result = (int)Info.DataSize;
                            // Only binary and unknown data are copied; string and integer values
                            // are left for the typed readers.
                            if ((Info.RegData == TRegDataType.rdBinary) || (Info.RegData == TRegDataType.rdUnknown))
                            {
                                #region Sys.SetLength(ref Buffer, (int)Info.DataSize);
                                {
                                    System.Int32 numBytes;
                                    {
                                        // The size is first cast to int, and a negative result is
                                        // clamped to zero. Example: a DataSize of 12 gives a
                                        // 12-byte buffer.
                                        long checkedValue = (long)((int)Info.DataSize);
                                        if (checkedValue < 0)
                                        {
                                            numBytes = 0;
                                        }
                                        else
                                        {
                                            numBytes = (System.Int32)checkedValue;
                                        };
                                    };
                                    {
                                        // Buffer is still null at this point, so no old bytes are
                                        // copied and the new array is simply zero-filled at the
                                        // requested length.
                                        byte[] oldArray = Buffer;
                                        int copyLength = oldArray?.Length ?? 0;
                                        if (copyLength > numBytes)
                                        {
                                            copyLength = numBytes;
                                        };
                                        byte[] newArray = new byte[numBytes];
                                        if ((numBytes > 0) && (oldArray != null))
                                        {
                                            System.Array.Copy(oldArray, newArray, copyLength);
                                        };
                                        Buffer = newArray;
                                    };
                                };
                                #endregion
                                // The result becomes whatever count ReadBinaryData reports,
                                // replacing the size taken from Info.
                                ____result = reg.ReadBinaryData(Name, Buffer, (int)Info.DataSize);
                                // Writes Info.DataSize bytes from Buffer, not the count returned
                                // by ReadBinaryData.
                                Value.WriteBuffer(Buffer, ((int)Info.DataSize));
                            };
                        };
                    }
                    finally
                    {
                        // Restores the key that was current before the switch, whether or not the
                        // read succeeded.
                        iniFile.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
            return ____result;
        }
        /// <summary>
        /// CreateKey runs first so that GetKey can open the section even when it did not exist. If
        /// GetKey still returns zero, the write is skipped without an error.
        /// </summary>
        public override void WriteDate([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Value)
        {
            TRegIniFile reg = iniFile;
            reg.CreateKey(Section);
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        // Runs with the section key current, so Name is resolved inside that
                        // section's subkey.
                        reg.WriteDate(Name, Value);
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Same create, open, switch, write, restore sequence as WriteDate, storing through
        /// WriteDateTime.
        /// </summary>
        public override void WriteDateTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Value)
        {
            TRegIniFile reg = iniFile;
            reg.CreateKey(Section);
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        reg.WriteDateTime(Name, Value);
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Same sequence as WriteDate, storing the number through WriteFloat.
        /// </summary>
        public override void WriteFloat([In] string Section, [In] string Name, double Value)
        {
            TRegIniFile reg = iniFile;
            reg.CreateKey(Section);
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        reg.WriteFloat(Name, Value);
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Keeps the existing data type of a value. Example: if "Count" already holds the string
        /// "7", writing 9 stores the string "9"; if it is missing or non-string, an integer value
        /// is written.
        /// </summary>
        public override void WriteInteger([In] string Section, [In] string Ident, int Value)
        {
            TRegistry reg = iniFile;
            reg.CreateKey(Section);
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        {
                            // ValueExists is evaluated first, so GetDataType is only asked about a
                            // value that exists; a missing value yields false and takes the
                            // integer path.
                            bool condition = ((reg.ValueExists(Ident) && (reg.GetDataType(Ident) == TRegDataType.rdString)));
                            if (condition)
                            {
                                reg.WriteString(Ident, Convert.ToString(Value));
                            }
                            else
                            {
                                reg.WriteInteger(Ident, Value);
                            };
                        };
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Handed to TRegIniFile's own section-aware WriteString.
        /// </summary>
        public override void WriteString([In] string Section, [In] string Ident, [In] string Value)
        {
            iniFile.WriteString(Section, Ident, Value);
        }
        /// <summary>
        /// Same sequence as WriteDate, storing through WriteTime.
        /// </summary>
        public override void WriteTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Value)
        {
            TRegIniFile reg = iniFile;
            reg.CreateKey(Section);
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        reg.WriteTime(Name, Value);
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Stores the bytes from Value's current position to its end as one binary value. Example:
        /// Size 100 and Position 40 give a 60-byte buffer and leave Value at position 100.
        /// </summary>
        public override void WriteBinaryStream([In] string Section, [In] string Name, TStream Value)
        {
            TRegIniFile reg = RegIniFile;
            reg.CreateKey(Section);
            byte[] Buffer = default;
            IntPtr sectionKey = iniFile.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    // Captured before any switch so the inner finally can put it back.
                    IntPtr oldKey = reg.CurrentKey;
                    #region Sys.SetLength(ref Buffer, (int)(Value.Size - Value.Position));
                    {
                        System.Int32 numBytes;
                        {
                            // Remaining length is Size minus Position, cast to int; a negative
                            // result (position past the end) becomes an empty buffer.
                            long checkedValue = (long)((int)(Value.Size - Value.Position));
                            if (checkedValue < 0)
                            {
                                numBytes = 0;
                            }
                            else
                            {
                                numBytes = (System.Int32)checkedValue;
                            };
                        };
                        {
                            // Buffer starts null, so this only allocates a zero-filled array of
                            // the remaining length.
                            byte[] oldArray = Buffer;
                            int copyLength = oldArray?.Length ?? 0;
                            if (copyLength > numBytes)
                            {
                                copyLength = numBytes;
                            };
                            byte[] newArray = new byte[numBytes];
                            if ((numBytes > 0) && (oldArray != null))
                            {
                                System.Array.Copy(oldArray, newArray, copyLength);
                            };
                            Buffer = newArray;
                        };
                    };
                    #endregion
                    // Fills the buffer before the current key changes. A stream error here still
                    // reaches the outer finally, so the section key is still passed to ZDsbIAAH3.
                    Value.ReadBuffer(Buffer, Buffer?.Length ?? 0);
                    // Switching the current key is deferred until the data is in memory, so only
                    // the WriteBinaryData call runs with the section key current.
                    iniFile.SetCurrentKey(sectionKey);
                    try
                    {
                        // The value length is the buffer length, so an empty remainder writes a
                        // zero-length binary value.
                        reg.WriteBinaryData(Name, Buffer, Buffer?.Length ?? 0);
                    }
                    finally
                    {
                        iniFile.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Handed to TRegIniFile, which takes the section name and fills Strings itself.
        /// </summary>
        public override void ReadSection([In] string Section, TStrings Strings)
        {
            iniFile.ReadSection(Section, Strings);
        }
        /// <summary>
        /// Handed to TRegIniFile to fill Strings with the section list.
        /// </summary>
        public override void ReadSections(TStrings Strings)
        {
            iniFile.ReadSections(Strings);
        }
        /// <summary>
        /// Lists the subkey names under Section through GetKeyNames while that section is the
        /// current key. If the section cannot be opened, Strings is left untouched.
        /// </summary>
        public override void ReadSections([In] string Section, TStrings Strings)
        {
            TRegIniFile reg = RegIniFile;
            IntPtr sectionKey = reg.GetKey(Section);
            if (THandleHelper.op_Inequality(sectionKey, 0L))
            {
                try
                {
                    IntPtr oldKey = reg.CurrentKey;
                    reg.SetCurrentKey(sectionKey);
                    try
                    {
                        reg.GetKeyNames(Strings);
                    }
                    finally
                    {
                        reg.SetCurrentKey(oldKey);
                    };
                }
                finally
                {
                    GraphicsNative.Api.ZDsbIAAH3(sectionKey);
                };
            };
        }
        /// <summary>
        /// Handed to TRegIniFile to fill Strings from the named section.
        /// </summary>
        public override void ReadSectionValues([In] string Section, TStrings Strings)
        {
            iniFile.ReadSectionValues(Section, Strings);
        }
        /// <summary>
        /// Handed to TRegIniFile, which removes the named section.
        /// </summary>
        public override void EraseSection([In] string Section)
        {
            iniFile.EraseSection(Section);
        }
        /// <summary>
        /// Handed to TRegIniFile, which removes Ident from Section.
        /// </summary>
        public override void DeleteKey([In] string Section, [In] string Ident)
        {
            iniFile.DeleteKey(Section, Ident);
        }
        /// <summary>
        /// Empty because this class keeps no pending data of its own; every write above goes
        /// straight to the TRegIniFile.
        /// </summary>
        public override void UpdateFile()
        {
        }
        /// <summary>
        /// Gives access to the owned TRegIniFile. Dispose frees this object, so callers must not
        /// free it or use it after Dispose. Browsable(false) keeps it out of designer property
        /// lists.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public Elrevia.Vcl.TRegIniFile RegIniFile
        {
            get
            {
                TRegIniFile reg = iniFile;
                return reg;
            }
        }
        /// <summary>
        /// Set once by Dispose; guards against freeing iniFile twice.
        /// </summary>
        protected internal bool Disposed_;
        /// <summary>
        /// Class reference for TRegistryIniFile. It records the instance type and sets FClassParent
        /// to TCustomIniFile's metaclass, so class-level queries follow the same parent chain.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class RegistryIniFileMetaClass : TCustomIniFile.ls
        {
            public static Elrevia.Vcl.TRegistryIniFile.RegistryIniFileMetaClass Instance;
            public RegistryIniFileMetaClass()
            {
                {
                    FInstanceTypeHandle = typeof(Elrevia.Vcl.TRegistryIniFile).TypeHandle;
                    FClassParent = Elrevia.Vcl.TCustomIniFile.ls.btl;
                };
            }

            /// <summary>
            /// Creates the shared Instance, then runs TRegistryIniFile's static constructor so the
            /// Registry unit setup is done before any instance is built through this metaclass.
            /// </summary>
            static RegistryIniFileMetaClass()
            {
                {
                    Instance = new Elrevia.Vcl.TRegistryIniFile.RegistryIniFileMetaClass();
                    { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TRegistryIniFile).TypeHandle); }
                };
            }

            /// <summary>
            /// Factory matching the one-argument constructor, so the instance gets the same fixed
            /// access value.
            /// </summary>
            public virtual object Create([In] string FileName)
            {
                object ____result = new Elrevia.Vcl.TRegistryIniFile(FileName);
                return ____result;
            }
            /// <summary>
            /// Factory matching the two-argument constructor; AAccess is passed through unchanged.
            /// </summary>
            public virtual object Create([In] string FileName, uint AAccess)
            {
                object ____result = new Elrevia.Vcl.TRegistryIniFile(FileName, AAccess);
                return ____result;
            }
        };
    }
    #endregion;
    #region Elrevia.Vcl.Registry

    /// <summary>
    /// Holds a raw key handle and a lazy-write flag. No code here opens or releases the handle, and
    /// it has no Dispose.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Registry")]
    public class TRegKeyHandle
    {
        /// <summary>
        /// Raw value behind Handle; zero until something assigns it.
        /// </summary>
        internal IntPtr keyHandle;
        static TRegKeyHandle()
        {
            { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Registry).TypeHandle); }
        }

        public TRegKeyHandle()
        {
        }
        
        /// <summary>
        /// Plain get and set of keyHandle, with no validation.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [THandle]
        public IntPtr Handle
        {
            [return: THandle]
            get
            {
                IntPtr ____result = keyHandle;
                return ____result;
            }
            [param: THandle]
            set
            {
                keyHandle = value;
            }
        }
        
        /// <summary>
        /// Plain get and set of lazyWriteFlag.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public bool LazyWrite
        {
            get
            {
                bool ____result = lazyWriteFlag;
                return ____result;
            }
            set
            {
                lazyWriteFlag = value;
            }
        }
        /// <summary>
        /// Handed to TObjectHelper.Free with this instance.
        /// </summary>
        public void Free()
        {
            Elrevia.Delphi.TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType()
        {
            return Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// Class-level helpers take the metaclass as Self and pass it to the matching TObjectHelper
        /// method, mirroring class methods called without an instance.
        /// </summary>
        [TMethod(4u)]
        public static string ClassName(RegKeyHandleMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassName(Self);
        }

        [TMethod(4u)]
        public static bool ClassNameIs(RegKeyHandleMetaClass Self, [In] string Name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
        }

        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(RegKeyHandleMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
        }

        [TMethod(4u)]
        public static Type ClassInfo(RegKeyHandleMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
        }

        [TMethod(4u)]
        public static bool InheritsFrom(RegKeyHandleMetaClass Self, ClassRef AClass)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethod(4u)]
        public static System.Reflection.MemberInfo MethodAddress(RegKeyHandleMetaClass Self, [In] string AName)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
        }

        [TMethod(4u)]
        public static string MethodName(RegKeyHandleMetaClass Self, System.Reflection.MemberInfo ACode)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
        }

        /// <summary>
        /// Instance-level lookup handed to TObjectHelper with this object.
        /// </summary>
        public object FieldAddress([In] string AName)
        {
            return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
        }

        /// <summary>
        /// Message is passed by reference, so a handler reached through TObjectHelper.Dispatch may
        /// replace it.
        /// </summary>
        public void Dispatch(ref object Message)
        {
            Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
        }

        /// <summary>
        /// Backing field for LazyWrite; starts false.
        /// </summary>
        internal bool lazyWriteFlag;
        /// <summary>
        /// Class reference for TRegKeyHandle. Instance is created once in the static constructor,
        /// and Create builds a new TRegKeyHandle.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class RegKeyHandleMetaClass : ClassRef
        {
            public static Elrevia.Vcl.TRegKeyHandle.RegKeyHandleMetaClass Instance;
            public RegKeyHandleMetaClass()
            {
                {
                    FInstanceTypeHandle = typeof(Elrevia.Vcl.TRegKeyHandle).TypeHandle;
                };
            }

            static RegKeyHandleMetaClass()
            {
                {
                    Instance = new Elrevia.Vcl.TRegKeyHandle.RegKeyHandleMetaClass();
                    { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TRegKeyHandle).TypeHandle); }
                };
            }

            public virtual object Create()
            {
                object ____result = new Elrevia.Vcl.TRegKeyHandle();
                return ____result;
            }
        };
    }
    #endregion;
    #region Elrevia.Vcl.Registry

    /// <summary>
    /// Key summary record. LayoutKind.Auto lets the runtime choose the field order, so the declared
    /// order does not fix the memory layout.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    public struct TRegKeyInfo
    {
        /// <summary>
        /// Counts of subkeys and values, together with the largest subkey-name, value-name and data
        /// lengths, as unsigned 32-bit numbers.
        /// </summary>
        public uint NumSubKeys;
        public uint MaxSubKeyLen;
        public uint NumValues;
        public uint MaxValueLen;

        public uint MaxDataLen;
        /// <summary>
        /// Timestamp of the key in the two-part FILETIME form.
        /// </summary>
        public _FILETIME FileTime;
        static TRegKeyInfo()
        {
            { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Registry).TypeHandle); }
        }
    }
    #endregion;
    #region Elrevia.Vcl.Graphics

    /// <summary>
    /// Abstract holder of a graphics handle with a public reference count. Subclasses decide where
    /// the handle lives by implementing GetHandle and ClearHandle, and Dispose relies on both.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Graphics")]
    public abstract class TResData : System.IDisposable
    {
        /// <summary>
        /// Public counter with no checks here; Clone resets it to 0, and nothing in this class
        /// changes it otherwise.
        /// </summary>
        public int RefCount;
        static TResData()
        {
            { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle); }
        }

        public TResData()
        {
        }
        /// <summary>
        /// On the first call it suppresses finalization, passes any nonzero handle to
        /// GraphicsNative.Api.xF2nCrSGtF, has the subclass clear it, and marks the object disposed;
        /// later calls do nothing.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                GC.SuppressFinalize(this);
                // Read through Handle, so the subclass's GetHandle decides which value is passed
                // on.
                IntPtr H = Handle;
                if (H != new IntPtr(0))
                {
                    GraphicsNative.Api.xF2nCrSGtF(H);
                    // Clearing after the call means a later Handle read returns whatever the
                    // subclass resets to instead of the old value.
                    ClearHandle();
                };
                Disposed_ = true;
            };
        }
        /// <summary>
        /// Returns the subclass's current handle; Dispose treats zero as no handle.
        /// </summary>
        [return: THandle]
        protected internal abstract IntPtr GetHandle();
        /// <summary>
        /// Must reset the subclass's stored handle; Clone and Dispose both depend on it.
        /// </summary>
        protected internal abstract void ClearHandle();
        /// <summary>
        /// Memberwise copy whose handle is cleared and whose count is 0, so the copy and the
        /// original never both pass the same handle to xF2nCrSGtF. Reference fields stay shared,
        /// and Disposed_ is copied as it stands.
        /// </summary>
        public TResData Clone()
        {
            TResData ____result = (TResData)(this.MemberwiseClone());
            ____result.ClearHandle();
            ____result.RefCount = 0;
            return ____result;
        }
        
        /// <summary>
        /// Read-only view over GetHandle.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [THandle]
        public IntPtr Handle
        {
            [return: THandle]
            get
            {
                IntPtr ____result = GetHandle();
                return ____result;
            }
        }
        public void Free()
        {
            Elrevia.Delphi.TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType()
        {
            return Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        [TMethod(4u)]
        public static string ClassName(ResDataMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassName(Self);
        }

        [TMethod(4u)]
        public static bool ClassNameIs(ResDataMetaClass Self, [In] string Name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
        }

        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(ResDataMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
        }

        [TMethod(4u)]
        public static Type ClassInfo(ResDataMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
        }

        [TMethod(4u)]
        public static bool InheritsFrom(ResDataMetaClass Self, ClassRef AClass)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethod(4u)]
        public static System.Reflection.MemberInfo MethodAddress(ResDataMetaClass Self, [In] string AName)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
        }

        [TMethod(4u)]
        public static string MethodName(ResDataMetaClass Self, System.Reflection.MemberInfo ACode)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
        }

        public object FieldAddress([In] string AName)
        {
            return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
        }

        public void Dispatch(ref object Message)
        {
            Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
        }
        /// <summary>
        /// Set once by Dispose; blocks a second release of the handle.
        /// </summary>
        protected internal bool Disposed_;
        /// <summary>
        /// Class reference for the abstract TResData. Create returns null because an abstract class
        /// cannot be instantiated.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ResDataMetaClass : ClassRef
        {
            public static Elrevia.Vcl.TResData.ResDataMetaClass Instance;
            public ResDataMetaClass()
            {
                {
                    FInstanceTypeHandle = typeof(Elrevia.Vcl.TResData).TypeHandle;
                };
            }

            static ResDataMetaClass()
            {
                {
                    Instance = new Elrevia.Vcl.TResData.ResDataMetaClass();
                    { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TResData).TypeHandle); }
                };
            }

            public virtual object Create()
            {
                object ____result = null;
                return ____result;
            }
        };
    }
    #endregion;
    #region Elrevia.Vcl.Graphics

    /// <summary>
    /// Holds one graphics handle. Dispose passes it to GraphicsNative.Api.xF2nCrSGtF when it is
    /// nonzero and then zeroes it.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Graphics")]
    public class TResHandleWrapper : System.IDisposable
    {
        /// <summary>
        /// Zero means no handle; Dispose skips the release call in that case.
        /// </summary>
        internal IntPtr wrappedHandle;
        static TResHandleWrapper()
        {
            { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle); }
        }

        public TResHandleWrapper()
        {
        }
        /// <summary>
        /// Guarded by Disposed_, so the handle is passed on at most once even if Dispose is called
        /// repeatedly.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                if (THandleHelper.op_Inequality(wrappedHandle, 0L))
                {
                    GraphicsNative.Api.xF2nCrSGtF(wrappedHandle);
                    // Zeroed so Handle reads as empty after disposal.
                    wrappedHandle = System.IntPtr.Zero;
                };
                GC.SuppressFinalize(this);
                Disposed_ = true;
            };
        }
        
        /// <summary>
        /// The setter only stores the value. Only Dispose passes a handle to xF2nCrSGtF, so a value
        /// replaced through this setter is not passed on here.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [THandle]
        public IntPtr Handle
        {
            [return: THandle]
            get
            {
                IntPtr ____result = wrappedHandle;
                return ____result;
            }
            [param: THandle]
            set
            {
                wrappedHandle = value;
            }
        }
        /// <summary>
        /// Handed to TObjectHelper.Free with this instance.
        /// </summary>
        public void Free()
        {
            Elrevia.Delphi.TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType()
        {
            return Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        [TMethod(4u)]
        public static string ClassName(ResHandleWrapperMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassName(Self);
        }

        [TMethod(4u)]
        public static bool ClassNameIs(ResHandleWrapperMetaClass Self, [In] string Name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
        }

        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(ResHandleWrapperMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
        }

        [TMethod(4u)]
        public static Type ClassInfo(ResHandleWrapperMetaClass Self)
        {
            return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
        }

        [TMethod(4u)]
        public static bool InheritsFrom(ResHandleWrapperMetaClass Self, ClassRef AClass)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethod(4u)]
        public static System.Reflection.MemberInfo MethodAddress(ResHandleWrapperMetaClass Self, [In] string AName)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
        }

        [TMethod(4u)]
        public static string MethodName(ResHandleWrapperMetaClass Self, System.Reflection.MemberInfo ACode)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
        }

        public object FieldAddress([In] string AName)
        {
            return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
        }

        public void Dispatch(ref object Message)
        {
            Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
        }
        /// <summary>
        /// Set once by Dispose.
        /// </summary>
        protected internal bool Disposed_;
        /// <summary>
        /// Class reference for TResHandleWrapper. Instance is created once in the static
        /// constructor, and Create returns a new wrapper with a zero handle.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ResHandleWrapperMetaClass : ClassRef
        {
            public static Elrevia.Vcl.TResHandleWrapper.ResHandleWrapperMetaClass Instance;
            public ResHandleWrapperMetaClass()
            {
                {
                    FInstanceTypeHandle = typeof(Elrevia.Vcl.TResHandleWrapper).TypeHandle;
                };
            }

            static ResHandleWrapperMetaClass()
            {
                {
                    Instance = new Elrevia.Vcl.TResHandleWrapper.ResHandleWrapperMetaClass();
                    { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TResHandleWrapper).TypeHandle); }
                };
            }

            public virtual object Create()
            {
                object ____result = new Elrevia.Vcl.TResHandleWrapper();
                return ____result;
            }
        };
    }
    #endregion;
}
