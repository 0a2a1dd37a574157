/*
 * Offers two factories that ask ComObj for COM objects, one cast to IMXAttributes and one to
 * IVBSAXXMLReader, each creatable locally or on a named machine. It also declares a class of byte
 * and ushort constants. Each factory's static constructor forces MsxmlConstants' class
 * constructor, which runs the class constructors of the units it depends on in a fixed order and
 * then InitializeUnit. Each factory rebuilds its class identifier from encoded text and parses it
 * into a Guid on every call.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using LorlaRel.NDK;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.Sys.Xml;

namespace LorlaRel.Sys.Xml
{
	[Elrevia.Delphi.TUnitName("LorlaRel.Sys.Xml.Int")]
	public class CoSAXAttributes
	{
		static CoSAXAttributes()
		{
			// Reading a const of MsxmlConstants never runs its static constructor, because consts
			// are copied into the caller, so the unit chain has to be forced explicitly here.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.Sys.Xml.Units.MsxmlConstants).TypeHandle);
		}

		[System.Runtime.InteropServices.ComVisible(false)][System.CLSCompliant(false)]public class SaxAttributesClassType : Elrevia.Delphi.ClassRef
		{
			public SaxAttributesClassType()
			{
				// Each reference object stores the CoSAXAttributes handle, whichever way it was
				// created.
				FInstanceTypeHandle = typeof(CoSAXAttributes).TypeHandle;
			}
			static SaxAttributesClassType()
			{
				// Instance is assigned before the outer class constructor runs, so code reached
				// from it sees a non-null Instance.
				Instance = new LorlaRel.Sys.Xml.CoSAXAttributes.SaxAttributesClassType();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(CoSAXAttributes).TypeHandle);
			}
			/// <summary>
			/// Builds a plain CoSAXAttributes; no COM object is created unless _Create or
			/// CreateRemote is called.
			/// </summary>
			public virtual object CreateInstance() { return new LorlaRel.Sys.Xml.CoSAXAttributes(); }
			public static LorlaRel.Sys.Xml.CoSAXAttributes.SaxAttributesClassType Instance;
		};
		/// <summary>
		/// Decodes the text and parses it with new Guid, which throws FormatException if it is not
		/// GUID text. ComObj then creates that class and the result is cast. A non-null object
		/// without IMXAttributes makes the cast throw InvalidCastException, while a null result
		/// passes through as null.
		/// </summary>
		[Elrevia.Delphi.TMethod( 4)] public static IMXAttributes _Create(SaxAttributesClassType Self) { IMXAttributes ret = (IMXAttributes) Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(TextHelpers.DecodeBase64Unicode(@"ewA0AEQARAA0ADQAMQBBAEQALQA1ADIANgBEAC0ANABBADcANwAtADkARgAxAEIALQA5ADgANAAxAEUARAA4ADAAMgBGAEIAMAB9AA=="))); return ret; }
		/// <summary>
		/// Uses the same identifier as _Create. MachineName goes to CreateRemoteComObject
		/// unchanged, so any handling of an empty or null name is up to ComObj.
		/// </summary>
		[Elrevia.Delphi.TMethod(4)] public static IMXAttributes CreateRemote(SaxAttributesClassType Self, [System.Runtime.InteropServices.In] string MachineName) { IMXAttributes ret = (IMXAttributes) Elrevia.Vcl.Units.ComObj.CreateRemoteComObject( MachineName, new System.Guid(TextHelpers.DecodeBase64Unicode(@"ewA0AEQARAA0ADQAMQBBAEQALQA1ADIANgBEAC0ANABBADcANwAtADkARgAxAEIALQA5ADgANAAxAEUARAA4ADAAMgBGAEIAMAB9AA=="))); return ret; }

		public  void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public  Elrevia.Delphi.ClassRef ClassType() { return Elrevia.Delphi.TObjectHelper.ClassType(this); }

		/// <summary>
		/// These class-level helpers receive the class reference as Self and forward it to
		/// TObjectHelper.
		/// </summary>
		[Elrevia.Delphi.TMethod( 4)] public static System.String ClassName(SaxAttributesClassType Self) { return Elrevia.Delphi.TObjectHelper.ClassName(Self);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Boolean ClassNameIs(SaxAttributesClassType Self, [System.Runtime.InteropServices.In] string Name) { return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);}

		[Elrevia.Delphi.TMethod( 4)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(SaxAttributesClassType Self) { return Elrevia.Delphi.TObjectHelper.ClassParent(Self);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Type ClassInfo(SaxAttributesClassType Self) { return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Boolean InheritsFrom(SaxAttributesClassType Self, Elrevia.Delphi.ClassRef AClass) { return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Reflection.MemberInfo MethodAddress(SaxAttributesClassType Self, [System.Runtime.InteropServices.In] string AName) { return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);}

		[Elrevia.Delphi.TMethod( 4)] public static System.String MethodName(SaxAttributesClassType Self, System.Reflection.MemberInfo ACode) { return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);}

		public  System.Object FieldAddress([System.Runtime.InteropServices.In] string AName) { return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);}

		public  void Dispatch(ref System.Object Message) { Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message); }
	}

	[Elrevia.Delphi.TUnitName("LorlaRel.Sys.Xml.Int")]
	public class CoSAXXMLReader
	{
		static CoSAXXMLReader()
		{
			// Forces the same chain as CoSAXAttributes; if that class already ran it, this call
			// does nothing.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.Sys.Xml.Units.MsxmlConstants).TypeHandle);
		}

		[System.Runtime.InteropServices.ComVisible(false)][System.CLSCompliant(false)]public class SaxXmlReaderClassType : Elrevia.Delphi.ClassRef
		{
			public SaxXmlReaderClassType()
			{
				FInstanceTypeHandle = typeof(CoSAXXMLReader).TypeHandle;
			}
			static SaxXmlReaderClassType()
			{
				Instance = new LorlaRel.Sys.Xml.CoSAXXMLReader.SaxXmlReaderClassType();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(CoSAXXMLReader).TypeHandle);
			}
			public virtual object CreateInstance() { return new LorlaRel.Sys.Xml.CoSAXXMLReader(); }
			public static LorlaRel.Sys.Xml.CoSAXXMLReader.SaxXmlReaderClassType Instance;
		};
		/// <summary>
		/// Follows the same steps as CoSAXAttributes._Create, but with its own encoded identifier
		/// and a cast to IVBSAXXMLReader, which throws InvalidCastException when the object lacks
		/// that interface.
		/// </summary>
		[Elrevia.Delphi.TMethod( 4)] public static IVBSAXXMLReader _Create(SaxXmlReaderClassType Self) { IVBSAXXMLReader ret = (IVBSAXXMLReader) Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(TextHelpers.DecodeBase64Unicode(@"ewAwADcAOQBBAEEANQA1ADcALQA0AEEAMQA4AC0ANAAyADQAQQAtADgARQBFAEUALQBFADMAOQBGADAAQQA4AEQANAAxAEIAOQB9AA=="))); return ret; }
		/// <summary>
		/// Remote variant of _Create; MachineName reaches CreateRemoteComObject as given.
		/// </summary>
		[Elrevia.Delphi.TMethod(4)] public static IVBSAXXMLReader CreateRemote(SaxXmlReaderClassType Self, [System.Runtime.InteropServices.In] string MachineName) { IVBSAXXMLReader ret = (IVBSAXXMLReader) Elrevia.Vcl.Units.ComObj.CreateRemoteComObject( MachineName, new System.Guid(TextHelpers.DecodeBase64Unicode(@"ewAwADcAOQBBAEEANQA1ADcALQA0AEEAMQA4AC0ANAAyADQAQQAtADgARQBFAEUALQBFADMAOQBGADAAQQA4AEQANAAxAEIAOQB9AA=="))); return ret; }

		public  void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public  Elrevia.Delphi.ClassRef ClassType() { return Elrevia.Delphi.TObjectHelper.ClassType(this); }

		[Elrevia.Delphi.TMethod( 4)] public static System.String ClassName(SaxXmlReaderClassType Self) { return Elrevia.Delphi.TObjectHelper.ClassName(Self);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Boolean ClassNameIs(SaxXmlReaderClassType Self, [System.Runtime.InteropServices.In] string Name) { return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);}

		[Elrevia.Delphi.TMethod( 4)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(SaxXmlReaderClassType Self) { return Elrevia.Delphi.TObjectHelper.ClassParent(Self);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Type ClassInfo(SaxXmlReaderClassType Self) { return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Boolean InheritsFrom(SaxXmlReaderClassType Self, Elrevia.Delphi.ClassRef AClass) { return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Reflection.MemberInfo MethodAddress(SaxXmlReaderClassType Self, [System.Runtime.InteropServices.In] string AName) { return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);}

		[Elrevia.Delphi.TMethod( 4)] public static System.String MethodName(SaxXmlReaderClassType Self, System.Reflection.MemberInfo ACode) { return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);}

		public  System.Object FieldAddress([System.Runtime.InteropServices.In] string AName) { return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);}

		public  void Dispatch(ref System.Object Message) { Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message); }
	}

namespace Units {
	public sealed class MsxmlConstants
	 {
		static MsxmlConstants()
		{
			// The dependencies are forced in this order, each at most once. One that is already
			// initialized is skipped, and a throw in any of them stops the later ones and
			// InitializeUnit.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(AdoBindings.AdoConnection).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ComObj).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			// Runs after every unit above has been initialized, so code placed in InitializeUnit
			// can rely on them.
			InitializeUnit();
		}
	
#region Initialization -----------------------------

			public static void InitializeUnit()
		{
			}
#endregion Initialization --------------------------

	#region internal
	private sealed class ComInterfaceCache
	{
		private IMXAttributes attributes;
		private IVBSAXXMLReader reader;
		private IVBSAXEntityResolver entityResolver;
		private IVBSAXContentHandler contentHandler;
		private IVBSAXLocator locator;
		private IVBSAXAttributes saxAttributes;
		private IVBSAXDTDHandler dtdHandler;
		private IVBSAXErrorHandler errorHandler;
		private IVBSAXLexicalHandler lexicalHandler;
		private IVBSAXDeclHandler declHandler;
		private IMXAttributes mxAttributes;
		private CoSAXXMLReader readerClass;
		private CoSAXAttributes attributesClass;
		static ComInterfaceCache()
		{
		}
	}
	#endregion internal

	public const byte MSXML2MajorVersion = 3;
	public const byte MSXML2MinorVersion = 0;
	/// <summary>
	/// These consts are copied into each calling assembly at build time, so changing the braced
	/// GUID text means rebuilding those callers.
	/// </summary>
	public const System.String CLASS_SAXXMLReader = @"{079AA557-4A18-424A-8EEE-E39F0A8D41B9}";
	public const System.String CLASS_SAXAttributes = @"{4DD441AD-526D-4A77-9F1B-9841ED802FB0}";
	/// <summary>
	/// The NODE_ values run from 0 to 12 without gaps.
	/// </summary>
	public const byte NODE_INVALID = 0;
	public const byte NODE_ELEMENT = 1;
	public const byte NODE_ATTRIBUTE = 2;
	public const byte NODE_TEXT = 3;
	public const byte NODE_CDATA_SECTION = 4;
	public const byte NODE_ENTITY_REFERENCE = 5;
	public const byte NODE_ENTITY = 6;
	public const byte NODE_PROCESSING_INSTRUCTION = 7;
	public const byte NODE_COMMENT = 8;
	public const byte NODE_DOCUMENT = 9;
	public const byte NODE_DOCUMENT_TYPE = 10;
	public const byte NODE_DOCUMENT_FRAGMENT = 11;
	public const byte NODE_NOTATION = 12;
	/// <summary>
	/// This is a separate numbering from NODE_: NODE_TEXT and XMLELEMTYPE_DOCUMENT are both 3, so
	/// values from the two sets must not be compared with each other.
	/// </summary>
	public const byte XMLELEMTYPE_ELEMENT = 0;
	public const byte XMLELEMTYPE_TEXT = 1;
	public const byte XMLELEMTYPE_COMMENT = 2;
	public const byte XMLELEMTYPE_DOCUMENT = 3;
	public const byte XMLELEMTYPE_DTD = 4;
	public const byte XMLELEMTYPE_PI = 5;
	public const byte XMLELEMTYPE_OTHER = 6;
	/// <summary>
	/// These are consecutive indices 0 to 3, not bit values, unlike the ushort flags below that
	/// combine with |.
	/// </summary>
	public const byte SXH_OPTION_URL_CODEPAGE = 0;
	public const byte SXH_OPTION_ESCAPE_PERCENT_IN_URL = 1;
	public const byte SXH_OPTION_IGNORE_SERVER_SSL_CERT_ERROR_FLAGS = 2;
	public const byte SXH_OPTION_SELECT_CLIENT_SSL_CERT = 3;
	/// <summary>
	/// Each flag is a single bit: 0x100 and 0x200 are bits 8 and 9, and 0x1000 and 0x2000 are bits
	/// 12 and 13. They therefore combine with | without overlap.
	/// </summary>
	public const ushort SXH_SERVER_CERT_IGNORE_UNKNOWN_CA = 0x100;
	public const ushort SXH_SERVER_CERT_IGNORE_WRONG_USAGE = 0x200;
	public const ushort SXH_SERVER_CERT_IGNORE_CERT_CN_INVALID = 0x1000;
	public const ushort SXH_SERVER_CERT_IGNORE_CERT_DATE_INVALID = 0x2000;
	/// <summary>
	/// Equals the OR of the four flags above: 0x100 | 0x200 = 0x300, | 0x1000 = 0x1300, | 0x2000 =
	/// 0x3300. A change to any of them means this value must change too.
	/// </summary>
	public const ushort SXH_SERVER_CERT_IGNORE_ALL_SERVER_ERRORS = 0x3300;

	}
}
}
