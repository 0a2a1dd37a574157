/*
 * Declares small record structs and Delphi-style object classes that hold state for the layer
 * readers and decoders. Many static constructors call RuntimeHelpers.RunClassConstructor on a
 * related layer or file class, so that class's type initializer has run before the holder's own
 * statics are used. Each nested class-reference type keeps a singleton Instance, built in its
 * static constructor and pointing FInstanceTypeHandle at the outer type, and its CreateInstance
 * builds a new outer object. DtedBuffers reads a fixed run of header fields into arrays that
 * AllocateBuffers sizes. ObjectList owns ShiftOrMatcher items: AddItem compiles and adds them, and
 * Clear frees them.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using GdfLayers;
using SimpleCounters;
using DelphiObjects;
using DecoderStates;
using LicenseHolders;
using ListPairs;
using CountHolders;
using NameHolders;
using CounterPairs;
using ShapePolygons;
using ByteBuffers;
using DtedReaders;
using ListExtensions;
using Internals;
using VpfLayers;
using ShapeReaders;
using BitmapHolders;
using TextHolders;
using TextSearch;
using App.Imaging;
using Records3;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;
namespace GdfLayers
{
	/// <summary>
	/// Value-type record of identifiers, text fields and three integer dimensions; assigning it
	/// copies every field, and the strings are immutable, so copies never affect each other.
	/// </summary>
	internal struct GdfState
	{
		public int RecordId;
		public string Name;
		public string Description;
		public string Path;
		public string Extension;
		public string Source;
		public int Width;
		public int Height;
		public int Depth;
		public string Label;
		static GdfState()
		{
			// RunClassConstructor runs GisLayerGDF's type initializer at most once per application
			// domain, so touching GdfState first still leaves GisLayerGDF's statics set up.
			RuntimeHelpers.RunClassConstructor(typeof(GisLayerGDF).TypeHandle);
		}
	}
}
namespace SimpleCounters
{
	internal struct SimpleCounter
	{
		public int Value;
	}
}
namespace DelphiObjects
{
	/// <summary>
	/// Reference-type holder with text and array fields; the array fields stay null until assigned,
	/// and its object-model members forward to TObjectHelper.
	/// </summary>
	internal class DelphiObject
	{
		public string Tag;
		public int Index;
		public string Caption;
		public int Kind;
		public string[] Items;
		public int Ordinal;
		public string[] Aliases;
		static DelphiObject()
		{
			RuntimeHelpers.RunClassConstructor(typeof(GisLayerGDF).TypeHandle);
		}

		public DelphiObject()
		{
		}

		/// <inheritdoc cref = "Elrevia.Delphi.TObject.Free">
		///   <summary>
		///     Destroys the object.
		///     </summary>
		/// </inheritdoc>
		public void Release()
		{
			// Delegates freeing to TObjectHelper.Free with this instance; the object is not to be
			// used afterwards.
			TObjectHelper.Free(this);
		}

		/// <inheritdoc cref = "Elrevia.Delphi.TObject.ClassType">
		///   <summary>
		///     Obtain core (native) class type.
		///     </summary>
		///   <returns>
		///     Core class type.
		///     </returns>
		/// </inheritdoc>
		[return: TAliasType(typeof(ClassRef))]
		public ClassRef GetClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		/// <summary>
		/// The class-level queries below take a class reference rather than an instance and pass it
		/// unchanged to the matching TObjectHelper call, so they work without any DelphiObject
		/// existing.
		/// </summary>
		[TMethod(0x4u)]
		public static string GetClassName(DelphiObjectClass classRef)
		{
			return TObjectHelper.ClassName(classRef);
		}
		[TMethod(0x4u)]
		public static bool IsClassNamed(DelphiObjectClass classRef, [In] string name)
		{
			return TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethod(0x4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetClassParent(DelphiObjectClass classRef)
		{
			return TObjectHelper.ClassParent(classRef);
		}
		[TMethod(0x4u)]
		public static Type GetClassInfo(DelphiObjectClass classRef)
		{
			return TObjectHelper.ClassInfo(classRef);
		}
		[TMethod(0x4u)]
		public static bool InheritsFromClass(DelphiObjectClass classRef, ClassRef parent)
		{
			return TObjectHelper.InheritsFrom(classRef, parent);
		}
		[TMethod(0x4u)]
		public static MemberInfo FindMethodAddress(DelphiObjectClass classRef, [In] string name)
		{
			return TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethod(0x4u)]
		public static string GetMethodName(DelphiObjectClass classRef, MemberInfo method)
		{
			return TObjectHelper.MethodName(classRef, method);
		}
		/// <summary>
		/// Looks the field up by its name through TObjectHelper and returns whatever that lookup
		/// yields, boxed as object.
		/// </summary>
		public object GetFieldAddress([In] string name)
		{
			return TObjectHelper.FieldAddress(this, name);
		}
		/// <summary>
		/// The message is passed by reference, so a handler reached through TObjectHelper.Dispatch
		/// can replace it and the caller sees the new value.
		/// </summary>
		public void DispatchMessage(ref object message)
		{
			TObjectHelper.Dispatch(this, ref message);
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class DelphiObjectClass : ClassRef
		{
			public static DelphiObject.DelphiObjectClass Instance;
			public DelphiObjectClass()
			{
				FInstanceTypeHandle = typeof(DelphiObject).TypeHandle;
			}
			/// <summary>
			/// Instance is assigned before the outer type's initializer runs, so the singleton
			/// exists by the time DelphiObject's own static setup is triggered.
			/// </summary>
			static DelphiObjectClass()
			{
				Instance = new DelphiObject.DelphiObjectClass();
				RuntimeHelpers.RunClassConstructor(typeof(DelphiObject).TypeHandle);
			}

			/// <inheritdoc cref="Elrevia.Delphi.TObject.Create"/>
			public virtual object CreateInstance()
			{
				// Each call returns a new, separate DelphiObject built with the parameterless
				// constructor.
				object instance = new DelphiObject();
				return instance;
			}

		}

	}
}
namespace DecoderStates
{
	internal struct DecoderRecord
	{
		public Records3.DbfRecord Record;
	}
}
namespace LicenseHolders
{
	/// <summary>
	/// Abstract license type that records a target Type for subclasses; its static constructor runs
	/// GisBaseObject's type initializer first.
	/// </summary>
	internal abstract class LicenseBase : License
	{
		protected internal Type TargetType;
		static LicenseBase()
		{
			RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
		}

		public LicenseBase()
		{
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class LicenseBaseClass : ClassRef
		{
			public static LicenseBase.LicenseBaseClass Instance;
			public LicenseBaseClass()
			{
				FInstanceTypeHandle = typeof(LicenseBase).TypeHandle;
			}
			static LicenseBaseClass()
			{
				Instance = new LicenseBase.LicenseBaseClass();
				RuntimeHelpers.RunClassConstructor(typeof(LicenseBase).TypeHandle);
			}

			/// <inheritdoc cref="Elrevia.Delphi.TObject.Create"/>
			public virtual object CreateInstance()
			{
				// Always returns null, because LicenseBase is abstract and no instance of it can
				// be constructed directly.
				object instance = null;
				return instance;
			}

		}

	}
}
namespace ListPairs
{
	internal struct ListPairRecord
	{
		public TList Primary;
		public TList Secondary;
	}
}
namespace CountHolders
{
	internal struct CountRecord
	{
		public int Count;
	}
}
namespace NameHolders
{
	internal struct NameRecord
	{
		public string Title;
	}
}
namespace CounterPairs
{
	internal struct CounterPair
	{
		public int Low;
		public int High;
	}
}
namespace ShapePolygons
{
	internal struct ShapePolygonRecord
	{
		/// <summary>
		/// Assigning this struct copies the IsClosed flag and the Note reference, but the three
		/// polygon references still point at the same shape objects as the source.
		/// </summary>
		public TGIS_ShapePolygon Outline;
		public TGIS_ShapePolygon Clip;
		public bool IsClosed;
		public string Note;
		public TGIS_ShapePolygon Simplified;
	}
}
namespace ByteBuffers
{
	/// <summary>
	/// Copying this record shares the Data array and the Handle value with the source, so writes
	/// through either copy reach the same bytes.
	/// </summary>
	internal struct ByteBufferRecord
	{
		public int Offset;
		public int Left;
		public IntPtr Handle;
		public byte Flag;
		public byte[] Data;
	}
}
namespace DtedReaders
{
	/// <summary>
	/// Holds the fields of one fixed-layout header as separate byte arrays, with Level and Version
	/// kept as single bytes.
	/// </summary>
	internal struct DtedBuffers
	{
		public byte[] Header;
		public byte Level;
		public byte[] Latitude;
		public byte[] Longitude;
		public byte[] Spacing;
		public byte[] Accuracy;
		public byte[] Classification;
		public byte[] Reference;
		public byte[] Profile;
		public byte[] Status;
		public byte[] Extra;
		public byte Version;
		public byte[] Payload;
		static DtedBuffers()
		{
			RuntimeHelpers.RunClassConstructor(typeof(GisLayerDTED).TypeHandle);
		}
		public int ReadFrom(TStream stream)
		{
			// Reads the fields in declaration order and sums the values each Read returns. When
			// every call delivers its requested count, the total is 3+1+8+8+4+4+4+3+12+4+4+1+24 =
			// 80, so a smaller result shows that a field came up short.
			int count = stream.Read(ref Header, 0, 3) + stream.Read(ref Level, 1) + stream.Read(ref Latitude, 0, 8) + stream.Read(ref Longitude, 0, 8) + stream.Read(ref Spacing, 0, 4) + stream.Read(ref Accuracy, 0, 4) + stream.Read(ref Classification, 0, 4) + stream.Read(ref Reference, 0, 3) + stream.Read(ref Profile, 0, 12) + stream.Read(ref Status, 0, 4) + stream.Read(ref Extra, 0, 4) + stream.Read(ref Version, 1) + stream.Read(ref Payload, 0, 24);
			return count;
		}
		public void AllocateBuffers()
		{
			// Sizes each array to exactly the length that ReadFrom requests for it; a length
			// changed here must be changed in ReadFrom too, and the other way round.
			Header = new byte[3];
			Latitude = new byte[8];
			Longitude = new byte[8];
			Spacing = new byte[4];
			Accuracy = new byte[4];
			Classification = new byte[4];
			Reference = new byte[3];
			Profile = new byte[12];
			Status = new byte[4];
			Extra = new byte[4];
			Payload = new byte[24];
		}
		public void CloneBuffers()
		{
			// A struct copy shares its arrays with the source, so this swaps each array for its
			// own copy and later writes stay independent. Every array must be non-null here, or
			// Clone throws NullReferenceException.
			Header = (byte[])Header.Clone();
			Latitude = (byte[])Latitude.Clone();
			Longitude = (byte[])Longitude.Clone();
			Spacing = (byte[])Spacing.Clone();
			Accuracy = (byte[])Accuracy.Clone();
			Classification = (byte[])Classification.Clone();
			Reference = (byte[])Reference.Clone();
			Profile = (byte[])Profile.Clone();
			Status = (byte[])Status.Clone();
			Extra = (byte[])Extra.Clone();
			Payload = (byte[])Payload.Clone();
		}
	}
}
namespace ListExtensions
{
	/// <summary>
	/// List that owns ShiftOrMatcher items: Clear and Dispose free them, and the typed indexer
	/// returns them.
	/// </summary>
	internal class ObjectList : TList
	{
		static ObjectList()
		{
			RuntimeHelpers.RunClassConstructor(typeof(GisSqlQuery).TypeHandle);
		}

		public ObjectList()
		{
		}
		internal ShiftOrMatcher GetItem(int index)
		{
			// The as cast gives null rather than throwing when the stored item is not a
			// ShiftOrMatcher.
			ShiftOrMatcher item = base[index] as ShiftOrMatcher;
			return item;
		}

		/// <inheritdoc cref="Elrevia.Delphi.TObject.Dispose"/>
		public override void Dispose()
		{
			// The Disposed_ flag makes a second Dispose a no-op, and clearing first frees every
			// matcher before the base list is torn down.
			if (!Disposed_)
			{
				Clear();
				base.Dispose();
				Disposed_ = true;
			}
		}

		/// <summary>
		/// Frees and removes all items from a list.
		/// </summary>
		public override void Clear()
		{
			int first = 0;
			// With an empty list, last is -1 and the loop is skipped. With Count 3, last becomes 2
			// and then 3, and the loop frees indexes 0, 1 and 2 before stopping at 3.
			int last = Count - 1;
			int index = first;
			if(last >= index)
			{
				last++;
				do
				{
					(this[index] as ShiftOrMatcher).FreeInstance();
					index++;
				}
				while(index != last);
			}
			// Removes the now-freed references from the list once every item has been released.
			base.Clear();
		}

		/// <summary>
		/// Adds new item.
		/// </summary>
		/// <param name="name">
		/// item pattern
		/// </param>
		/// <returns>
		/// Index of the new element.
		/// </returns>
		public int AddItem([In] string name)
		{
			ShiftOrMatcher matcher = new ShiftOrMatcher();
			int index;
			string pattern;
			// A null or empty name compiles an empty pattern, and any other name is upper-cased
			// under the current culture first, so "road" is compiled as "ROAD".
			if (!string.IsNullOrEmpty(name))
			{
				pattern = name.ToUpper();
			}
			else
			{
				pattern = "";
			}
			matcher.Compile(pattern);
			// Returns the position Add assigns, which is the index where the new matcher was
			// stored.
			index = Add(matcher);
			return index;
		}
		
		/// <summary>
		/// Item details.
		/// </summary>
		[IndexerName("Matchers")]
		[Browsable(false)]
		public ShiftOrMatcher this[int index]
		{
			get
			{
				ShiftOrMatcher item = GetItem(index);
				return item;
			}
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ObjectListClass : TList.TListClass
		{
			public static ObjectList.ObjectListClass Instance;
			public ObjectListClass()
			{
				FInstanceTypeHandle = typeof(ObjectList).TypeHandle;
				// Unlike the other class references here, this one also sets a parent, linking
				// ObjectList's class to TList's shared class reference.
				FClassParent = TList.TListClass.SharedInstance;
			}
			static ObjectListClass()
			{
				Instance = new ObjectList.ObjectListClass();
				RuntimeHelpers.RunClassConstructor(typeof(ObjectList).TypeHandle);
			}

			/// <inheritdoc cref="Elrevia.Delphi.TObject.Create"/>
			public virtual object CreateInstance()
			{
				object instance = new ObjectList();
				return instance;
			}

		}

	}
}
namespace Internals
{
	using SampleWriterProc = Imaging.Jpeg.SampleWriterHolder.SampleWriterProc;
	/// <summary>
	/// Mutable state for the JPEG reader, holding frame and scan dimensions, restart counters,
	/// bit-reader fields and per-component tables; its object-model members follow the same
	/// TObjectHelper forwarding as DelphiObject.
	/// </summary>
	internal class JpegDecoderState
	{
		public int MarkerCode;
		public int FrameType;
		public int ImageHeight;
		public int ImageWidth;
		public int PaddedWidth;
		public int FrameComponentCount;
		public int SamplingMode;
		public int McuColumns;
		public int McuRows;
		public int SamplesPerMcu;
		public int McuCount;
		public int Predictor;
		public int McuPixelHeight;
		public int McuPixelWidth;
		public SampleWriterProc SampleWriter;
		public int ScanComponentCount;
		public byte SpectralStart;
		public byte SpectralSelectionEnd;
		public byte ApproxHigh;
		public byte Shift;
		public int RestartInterval;
		public int McusToRestart;
		public int RestartIndex;
		public int Offset;
		public int Remaining;
		public uint BitBuffer;
		public int BitCount;
		public int EobRun;
		public bool FrameRead;
		static JpegDecoderState()
		{
			RuntimeHelpers.RunClassConstructor(typeof(GisFileJPEG).TypeHandle);
		}
		/// <summary>
		/// Each per-component array has four slots, so any index used with them must lie between 0
		/// and 3.
		/// </summary>
		public byte[] ComponentIds = new byte[4];
		public int[] HSamplingFactors = new int[4];
		public int[] VSamplingFactors = new int[4];
		public byte[] QuantSelectors = new byte[4];
		public SampleWriterProc[] SampleWriters = new SampleWriterProc[4];
		public int[] ScanComponents = new int[4];
		public byte[] DcSelectors = new byte[4];
		public byte[] AcSelectors = new byte[4];
		/// <summary>
		/// Only the outer array is allocated; each of the four inner tables stays null until it is
		/// assigned.
		/// </summary>
		public int[][] QuantTables = new int[4][];
		/// <summary>
		/// Two-by-four grid of JpegBuffers, with the first index 0 or 1 and the second 0 to 3;
		/// every cell starts as the default value of JpegBuffers.
		/// </summary>
		public App.Imaging.JpegBuffers[,] HuffmanLookup = new App.Imaging.JpegBuffers[2, 4];
		public int[] DcPredictors = new int[4];

		public JpegDecoderState()
		{
		}

		/// <inheritdoc cref="Elrevia.Delphi.TObject.Free">
		///   <summary>
		///     Destroys the object.
		///     </summary>
		/// </inheritdoc>
		public void Release()
		{
			TObjectHelper.Free(this);
		}

		/// <inheritdoc cref="Elrevia.Delphi.TObject.ClassType">
		///   <summary>
		///     Obtain core (native) class type.
		///     </summary>
		///   <returns>
		///     Core class type.
		///     </returns>
		/// </inheritdoc>
		[return: TAliasType(typeof(ClassRef))]
		public ClassRef GetClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		[TMethod(0x4u)]
		public static string GetClassName(JpegDecoderClass classRef)
		{
			return TObjectHelper.ClassName(classRef);
		}
		[TMethod(0x4u)]
		public static bool IsClassNamed(JpegDecoderClass classRef, [In] string name)
		{
			return TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethod(0x4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetClassParent(JpegDecoderClass classRef)
		{
			return TObjectHelper.ClassParent(classRef);
		}
		[TMethod(0x4u)]
		public static Type GetClassInfo(JpegDecoderClass classRef)
		{
			return TObjectHelper.ClassInfo(classRef);
		}
		[TMethod(0x4u)]
		public static bool InheritsFromClass(JpegDecoderClass classRef, ClassRef parent)
		{
			return TObjectHelper.InheritsFrom(classRef, parent);
		}
		[TMethod(0x4u)]
		public static MemberInfo FindMethodAddress(JpegDecoderClass classRef, [In] string name)
		{
			return TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethod(0x4u)]
		public static string GetMethodName(JpegDecoderClass classRef, MemberInfo method)
		{
			return TObjectHelper.MethodName(classRef, method);
		}
		public object GetFieldAddress([In] string name)
		{
			return TObjectHelper.FieldAddress(this, name);
		}
		public void DispatchMessage(ref object message)
		{
			TObjectHelper.Dispatch(this, ref message);
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class JpegDecoderClass : ClassRef
		{
			public static JpegDecoderState.JpegDecoderClass Instance;
			public JpegDecoderClass()
			{
				FInstanceTypeHandle = typeof(JpegDecoderState).TypeHandle;
			}
			static JpegDecoderClass()
			{
				// As with the other class references, Instance is created first and then
				// JpegDecoderState's initializer, which runs GisFileJPEG's, is triggered.
				Instance = new JpegDecoderState.JpegDecoderClass();
				RuntimeHelpers.RunClassConstructor(typeof(JpegDecoderState).TypeHandle);
			}

			/// <inheritdoc cref="Elrevia.Delphi.TObject.Create"/>
			public virtual object CreateInstance()
			{
				object instance = new JpegDecoderState();
				return instance;
			}

		}

	}
}
namespace VpfLayers
{
	internal class VpfLayer
	{
		/// <summary>
		/// Stays null until assigned; the VpfLayer constructor does not allocate it.
		/// </summary>
		public FileExtents.FileExtentState[] Tables;
		static VpfLayer()
		{
			RuntimeHelpers.RunClassConstructor(typeof(GisLayerVPF).TypeHandle);
		}

		public VpfLayer()
		{
		}

		/// <inheritdoc cref="Elrevia.Delphi.TObject.Free">
		///   <summary>
		///     Destroys the object.
		///     </summary>
		/// </inheritdoc>
		public void Release()
		{
			TObjectHelper.Free(this);
		}

		/// <inheritdoc cref="Elrevia.Delphi.TObject.ClassType">
		///   <summary>
		///     Obtain core (native) class type.
		///     </summary>
		///   <returns>
		///     Core class type.
		///     </returns>
		/// </inheritdoc>
		[return: TAliasType(typeof(ClassRef))]
		public ClassRef GetClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		[TMethod(0x4u)]
		public static string GetClassName(VpfLayerClass classRef)
		{
			return TObjectHelper.ClassName(classRef);
		}
		[TMethod(0x4u)]
		public static bool IsClassNamed(VpfLayerClass classRef, [In] string name)
		{
			return TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethod(0x4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetClassParent(VpfLayerClass classRef)
		{
			return TObjectHelper.ClassParent(classRef);
		}
		[TMethod(0x4u)]
		public static Type GetClassInfo(VpfLayerClass classRef)
		{
			return TObjectHelper.ClassInfo(classRef);
		}
		[TMethod(0x4u)]
		public static bool InheritsFromClass(VpfLayerClass classRef, ClassRef parent)
		{
			return TObjectHelper.InheritsFrom(classRef, parent);
		}
		[TMethod(0x4u)]
		public static MemberInfo FindMethodAddress(VpfLayerClass classRef, [In] string name)
		{
			return TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethod(0x4u)]
		public static string GetMethodName(VpfLayerClass classRef, MemberInfo method)
		{
			return TObjectHelper.MethodName(classRef, method);
		}
		public object GetFieldAddress([In] string name)
		{
			return TObjectHelper.FieldAddress(this, name);
		}
		public void DispatchMessage(ref object message)
		{
			TObjectHelper.Dispatch(this, ref message);
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class VpfLayerClass : ClassRef
		{
			public static VpfLayer.VpfLayerClass Instance;
			public VpfLayerClass()
			{
				FInstanceTypeHandle = typeof(VpfLayer).TypeHandle;
			}
			static VpfLayerClass()
			{
				Instance = new VpfLayer.VpfLayerClass();
				RuntimeHelpers.RunClassConstructor(typeof(VpfLayer).TypeHandle);
			}

			/// <inheritdoc cref="Elrevia.Delphi.TObject.Create"/>
			public virtual object CreateInstance()
			{
				// Returns a new VpfLayer whose Tables field is still null.
				object instance = new VpfLayer();
				return instance;
			}

		}

	}
}
namespace ShapeReaders
{
	/// <summary>
	/// Assigning this struct copies Offset, Position, ShapeType and the flags, but Buffer,
	/// RawBytes, Layer and both shape references stay shared with the source.
	/// </summary>
	internal struct ShapeReadState
	{
		public byte[] Buffer;
		public int Offset;
		public bool IsValid;
		public ushort ShapeType;
		public TGIS_Shape CurrentShape;
		public bool IsMulti;
		public TGIS_LayerVector Layer;
		public bool HasParts;
		public TGIS_Shape PreviousShape;
		public TGIS_Bytes RawBytes;
		public bool IsEnd;
		public int Position;
	}
}
namespace BitmapHolders
{
	internal struct BitmapRecord
	{
		/// <summary>
		/// Copying this record shares the same TBitmap object rather than duplicating the image.
		/// </summary>
		public TBitmap Image;
	}
}
namespace TextHolders
{
	internal struct TextRecord
	{
		public string Text;
	}
}
