/*
 * Gives a stream view of one blob field in the active record of an ADO dataset, buffered entirely
 * in memory. The constructor checks the requested mode against the field and the dataset state. It
 * then either empties the buffer or loads the field's current variant into it. Write and Truncate
 * set IsModified, and Dispose later uses that flag to convert the buffer back into a variant and
 * store it in the record. The nested meta class creates instances through its Create method.
 */
namespace Elrevia.Vcl
{
	using System;
	using System.Drawing;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;
	using Elrevia.Delphi;
	using Elrevia.Vcl.Units;
	using Elrevia.Delphi.Units;
	using Variant = Elrevia.Vcl.VariantHelper;
	using BSTR = System.String;

	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADODB")]
	public class TADOBlobStream : Elrevia.Vcl.TMemoryStream, global::System.IDisposable
	{
		internal Elrevia.Vcl.TBlobField BlobField;
		internal Elrevia.Vcl.TCustomADODataSet DataSet;
		internal int FieldIndex;
		internal bool IsModified;
		internal object Value;
		protected internal bool Disposed_;

		///<summary>Instantiates TADOBlobStream with a Field as field</summary>
		public TADOBlobStream(Elrevia.Vcl.TBlobField Field, Elrevia.Vcl.TBlobStreamMode Mode) : base()
		{
			{
				{
					BlobField = Field;
					{
						// Turns the one-based FieldNo into a zero-based index, so FieldNo 3 gives
						// 2.
						FieldIndex = BlobField.FieldNo - 1;
						// A direct cast, so a dataset that is not a TCustomADODataSet throws
						// InvalidCastException here.
						DataSet = (Elrevia.Vcl.TCustomADODataSet) BlobField.DataSet;
						// ReadBlobData only assigns Value when field data is returned, so starting
						// from Null means nothing is loaded otherwise.
						Value = Elrevia.Vcl.Units.Variants.Null();
						global::System.IntPtr recordBuffer = global::System.IntPtr.Zero;
						// Without an active record buffer, neither the mode checks nor the loading
						// run.
						if (DataSet.GetActiveRecBuf(ref recordBuffer))
						{
							{
								{
									// Any mode other than bmRead requires a writable field and a
									// dataset that is being edited.
									if (Mode != Elrevia.Vcl.TBlobStreamMode.bmRead)
									{
										if (BlobField.ReadOnly)
										{
											Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQAUgBlAGEAZABPAG4AbAB5AA==")), new object [] {BlobField.DisplayName}, DataSet);
										}
										// Only the dsEdit and dsInsert states pass; every other
										// state reports an error through DatabaseError.
										switch (DataSet.State)
										{
											case Elrevia.Vcl.TDataSetState.dsEdit:
											case Elrevia.Vcl.TDataSetState.dsInsert:
												{
												}
												break;


											default:
												{
													Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBOAG8AdABFAGQAaQB0AGkAbgBnAA==")), DataSet);
												}
												break;

										}
									}
									// bmWrite discards the existing contents. Because Truncate
									// also sets IsModified, Dispose stores the result even when
									// nothing is written, for example an empty blob.
									if (Mode == Elrevia.Vcl.TBlobStreamMode.bmWrite)
									{
										Truncate();
									}
									else
									{
										ReadBlobData();
									}
								}
							}
						}
					}
				}
			}
		}

		static TADOBlobStream()
		{
			// Runs the ADODB unit's static constructor before this class is used.
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
		}

		protected internal void ReadBlobData()
		{
			{
				// Allocates unmanaged room for one native VARIANT; the finally block frees it even
				// if GetFieldData throws.
				var value = global::System.Runtime.InteropServices.Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TOleVarData)));
				try
				{
					if (DataSet.GetFieldData((Elrevia.Vcl.TField) BlobField, value, true))
					{
						Value = Marshal.GetObjectForNativeVariant(value);
					}
					if (!Elrevia.Vcl.Units.Variants.VarIsNull(Value))
					{
						// String variants are turned into bytes: WideBytesOf for ftWideMemo blobs,
						// BytesOf otherwise. Size is assigned before each copy, which relies on
						// Memory then holding that many bytes.
						if (Elrevia.Vcl.Units.Variants.VarType(Value) == Elrevia.Vcl.Units.Variants.varOleStr)
						{
							if (BlobField.BlobType == Elrevia.Vcl.TBlobType.ftWideMemo)
							{
								byte[] wideBytes;
								wideBytes = Elrevia.Delphi.Units.System.WideBytesOf((BSTR)Value);
								Size = (wideBytes == null ? 0 : wideBytes.Length);
								global::System.Array.Copy(wideBytes, Memory, (wideBytes == null ? 0 : wideBytes.Length));
							}
							else
							{
								byte[] bytes;
								bytes = Elrevia.Delphi.Units.System.BytesOf((BSTR)Value);
								Size = (bytes == null ? 0 : bytes.Length);
								global::System.Array.Copy(bytes, Memory, (bytes == null ? 0 : bytes.Length));
							}
						}
						else
						{
							// Any non-string, non-null variant is taken as an array and copied
							// element by element into Memory.
							Size = (Value as global::System.Array).Length;
							global::System.Array.Copy(Value as global::System.Array, Memory, (Value as global::System.Array).Length);
						}
						// Resets Value so the stream buffer holds the only copy of the data.
						Value = Elrevia.Vcl.Units.Variants.Null();
					}
				}
				finally
				{
					global::System.Runtime.InteropServices.Marshal.FreeHGlobal(value);
				}
			}
		}

		/// <summary>
		/// Returns a new array of NewCapacity bytes, with negative values clamped to 0, and copies
		/// as much of the old buffer as fits. For example, 10 old bytes with capacity 4 copies 4
		/// bytes, while capacity 16 copies all 10 and leaves 6 zero bytes.
		/// </summary>
		protected internal override byte[] Realloc(ref int NewCapacity)
		{
			byte[] Result = default(byte[]);
			{
				byte[] oldBuffer;
				byte[] previous = Memory;
				var capacity = NewCapacity;
				oldBuffer = previous;
				var length = capacity;
				if (capacity < 0)
				{
					length = 0;
				}
				Result = new byte[length];
				var LocalResult = Result;
				if ((capacity > 0) && (oldBuffer != null))
				{
					int Count;
					if ((Count = oldBuffer.Length) > capacity)
					{
						Count = capacity;
					}
					if (Count > 0)
					{
						global::System.Array.Copy(oldBuffer, LocalResult, Count);
					}
				}
			}
			return Result;
		}

		///<summary>Should be called to close stream before it is freed.</summary>
		public virtual void Dispose()
		{
			{
				// After the first call completes, later calls do nothing; Disposed_ is set even if
				// writing back failed.
				if (! Disposed_)
				{
					{
						if (IsModified)
						{
							{
								try
								{
									{
										object Dest;
										var value = global::System.Runtime.InteropServices.Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TOleVarData)));
										try
										{
											// Picks the conversion by the field's DataType: ftMemo
											// uses StringOf, ftWideMemo uses WideStringOf, and any
											// other type passes the raw byte array.
											if (BlobField.DataType == Elrevia.Vcl.TFieldType.ftMemo)
											{
												Dest = Elrevia.Delphi.Units.System.StringOf(Memory);
											}
											else
											{
												if (BlobField.DataType == Elrevia.Vcl.TFieldType.ftWideMemo)
												{
													Dest = Elrevia.Delphi.Units.System.WideStringOf(Memory);
												}
												else
												{
													Dest = Memory;
												}
											}
											global::System.Runtime.InteropServices.Marshal.GetNativeVariantForObject(Dest, value);
											DataSet.SetFieldData(BlobField, value);
										}
										finally
										{
											global::System.Runtime.InteropServices.Marshal.FreeHGlobal(value);
										}
										// Flags the field and raises deFieldChange only after
										// SetFieldData returns without throwing.
										BlobField.Modified = true;
										DataSet.DataEvent(Elrevia.Vcl.TDataEvent.deFieldChange, BlobField);
									}
								}
								catch (global::System.Exception caught)
								{
									// Unwraps non-Exception throws and exposes the object through
									// baf only for the duration of the KRKv8RS8v call. The
									// exception is not rethrown from Dispose.
									object exception = caught is global::System.Runtime.CompilerServices.RuntimeWrappedException ? ((global::System.Runtime.CompilerServices.RuntimeWrappedException) caught).WrappedException : caught;
									Elrevia.Delphi.Units.System.baf = exception;
									Elrevia.Vcl.Units.ADODB.KRKv8RS8v(this);
									Elrevia.Delphi.Units.System.baf = null;
								}
							}
						}
						Disposed_ = true;
					}
				}
			}
		}

		public override int Write([global::System.Runtime.InteropServices.In] byte[] Buffer, int Offset, int Count)
		{
			int Result = default(int);
			{
				Result = base.Write(Buffer, Offset, Count);
				// Every call, even with a Count of 0, marks the stream for write-back.
				IsModified = true;
			}
			return Result;
		}

		public void Truncate()
		{
			{
				// Sets IsModified so that the now-empty contents are stored on Dispose.
				Clear();
				IsModified = true;
			}
		}

		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class BlobStreamMeta : Elrevia.Vcl.TMemoryStream.od
		{
			public static Elrevia.Vcl.TADOBlobStream.BlobStreamMeta Instance;

			public BlobStreamMeta()
			{
				FInstanceTypeHandle = typeof(Elrevia.Vcl.TADOBlobStream).TypeHandle;
				FClassParent = Elrevia.Vcl.TMemoryStream.od.byj;
			}

			public virtual object Create(TBlobField Field, TBlobStreamMode Mode)
			{
				Elrevia.Vcl.TADOBlobStream Result = default(Elrevia.Vcl.TADOBlobStream);
				{
					Result = new Elrevia.Vcl.TADOBlobStream(Field, Mode);
				}
				return Result;
			}

			static BlobStreamMeta()
			{
				// The single shared Instance is built when the meta class is first used, and the
				// outer class's static constructor is then forced to run.
				Instance = new Elrevia.Vcl.TADOBlobStream.BlobStreamMeta();
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TADOBlobStream).TypeHandle);
			}
		}
	}
}
