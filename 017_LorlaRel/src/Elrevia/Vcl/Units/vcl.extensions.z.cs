/*
 * Classifies edit-mask characters and uses those classes to lay a value out against a mask,
 * inserting or realigning literal characters and padding fields with a blank character.
 * MaskGetCharType classifies one 1-based mask offset, and the directive, offset-mapping and
 * padding routines call it position by position. A mask may end with a short trailer made of a
 * field separator (the shared MaskFieldSeparator, ';' by default), a save flag and a blank
 * character; MaskGetMaskSave, MaskGetMaskBlank and MaskGetFldSeparator read this trailer.
 * FormatMaskText chooses between PadInputLiterals, for values that already hold the literals, and
 * MaskDoFormatText, for values holding only data characters. The static constructors of IniFiles
 * and MaskUtils force the static initialization of the units they depend on.
 */
namespace Elrevia.Vcl.Units
{
	#region IniFiles
	using cs = Elrevia.Delphi.cs;
	using Elrevia.Delphi;


	/**
	 * <summary>Holds the initialization of the INI file unit.</summary>
	 */
	public sealed class IniFiles
	{
		
		internal static readonly string[] ZDsbIAAH3 = new string[]
			{
				
				cs.akt("MAA="),
				
				cs.akt("MQA=")
			};
		#region Unit Types
		private static class UnitTypes
		{
			
			#region Internal Fields
			private static EIniFileException iniFileException;
			private static TCustomIniFile customIniFile;
			private static THashedStringList hashedStringList;
			private static TMemIniFile memIniFile;
			private static TIniFile iniFile;
			#endregion
		}
		#endregion
		#region Initialization
		/// <summary>
		/// Forces the listed units' static constructors to run in this order before clj is called;
		/// clj's body is empty.
		/// </summary>
		static IniFiles()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(IniFiles).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(WindowsUnitCalls.dq).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(RTLConsts).TypeHandle);
			clj();
		}
		#endregion
		public static void clj()
		{
		}
		
		
		
	}


	#endregion
	#region MaskUtils
	/**
	 * <summary>Routines for parsing edit masks and formatting masked text.</summary>
	 */
	public sealed class MaskUtils
	{
		
		/**
		 * <summary>Directive character for reverse (right-to-left) direction.</summary>
		 */
		public const char mDirReverse = '!';
		
		/**
		 * <summary>Directive character for conversion to upper case.</summary>
		 */
		public const char mDirUpperCase = '>';
		
		/**
		 * <summary>Directive character for the conversion to lower case.</summary>
		 */
		public const char mDirLowerCase = '<';
		
		/**
		 * <summary>Directive character for a (non-intl) literal.</summary>
		 */
		public const char mDirLiteral = '\\';
		
		/**
		 * <summary>Edit mask character for letters.</summary>
		 */
		public const char mMskAlpha = 'L';
		
		/**
		 * <summary>Edit mask character for optional letters.</summary>
		 */
		public const char mMskAlphaOpt = 'l';
		
		/**
		 * <summary>Edit mask character for alphanumeric.</summary>
		 */
		public const char mMskAlphaNum = 'A';
		
		/**
		 * <summary>Edit mask character for an optional alphanumeric.</summary>
		 */
		public const char mMskAlphaNumOpt = 'a';
		
		/**
		 * <summary>Edit mask character for the Ascii.</summary>
		 */
		public const char mMskAscii = 'C';
		
		/**
		 * <summary>Edit mask character for the optional Ascii.</summary>
		 */
		public const char mMskAsciiOpt = 'c';
		
		/**
		 * <summary>Edit mask character for a numeral.</summary>
		 */
		public const char mMskNumeric = '0';
		
		/**
		 * <summary>Edit mask character for an optional digit.</summary>
		 */
		public const char mMskNumericOpt = '9';
		
		/**
		 * <summary>Edit mask character for an optional symbol.</summary>
		 */
		public const char mMskNumSymOpt = '#';
		
		/**
		 * <summary>Edit mask character for time separator.</summary>
		 */
		public const char mMskTimeSeparator = ':';
		
		/**
		 * <summary>Edit mask character for date separator.</summary>
		 */
		public const char mMskDateSeparator = '/';
		/**
		 * <summary>The default value for blank.</summary>
		 */
		public static char DefaultBlank = '_';
		
		/**
		 * <summary>The field separator value.</summary>
		 */
		public static char MaskFieldSeparator = ';';
		
		/**
		 * <summary>The character that marks literals as not saved.</summary>
		 */
		public static char MaskNoSave = '0';

		/// <summary>
		/// Classifies the mask character at a 1-based offset, and offsets past the end give mcNone.
		/// The checks run in a fixed order. A character after an unescaped backslash is mcLiteral
		/// before anything else is tested, so in "\L" offset 2 is a literal. A separator, or the
		/// character after one, counts as trailer only within the last four offsets. '/' and ':'
		/// are mcIntlLiteral, the switch sorts directives and mask characters, and anything else
		/// stays mcLiteral.
		/// </summary>
		public static TMaskCharType MaskGetCharType([System.Runtime.InteropServices.In]string EditMask, int MaskOffset)
		{
			TMaskCharType result = TMaskCharType.mcLiteral;
			char maskChar = '\0';
			if (MaskOffset <= (EditMask?.Length ?? 0))
			{
				maskChar = EditMask[MaskOffset - 1];
			}
			if (MaskOffset > (EditMask?.Length ?? 0))
			{
				result = TMaskCharType.mcNone;
			}
			else if (MaskOffset > 1 && EditMask[MaskOffset - 1 - 1] == '\\'
				&& (MaskOffset <= 2 || EditMask[MaskOffset - 2 - 1] != '\\'))
			{
				result = TMaskCharType.mcLiteral;
			}
			else if (maskChar == MaskFieldSeparator && (EditMask?.Length ?? 0) >= 4
				&& MaskOffset > (EditMask?.Length ?? 0) - 4)
			{
				result = TMaskCharType.mcFieldSeparator;
			}
			else if ((EditMask?.Length ?? 0) >= 4 && MaskOffset > (EditMask?.Length ?? 0) - 4 && MaskOffset > 1
				&& EditMask[MaskOffset - 1 - 1] == MaskFieldSeparator
				&& (MaskOffset <= 2 || EditMask[MaskOffset - 2 - 1] != '\\'))
			{
				result = TMaskCharType.mcField;
			}
			else if (maskChar == '/' || maskChar == ':')
			{
				result = TMaskCharType.mcIntlLiteral;
			}
			else
			{
				// The switch compares fixed characters; DefaultBlank and MaskNoSave play no part
				// in classification.
				switch (maskChar)
				{
					case '!':
					case '<':
					case '>':
					case '\\':
						result = TMaskCharType.mcDirective;
						break;
					case '#':
					case '9':
					case 'a':
					case 'c':
					case 'l':
						result = TMaskCharType.mcMaskOpt;
						break;
					case '0':
					case 'A':
					case 'C':
					case 'L':
						result = TMaskCharType.mcMask;
						break;
				}
			}
			return result;
		}

		/// <summary>
		/// Scans the whole mask. A '!' anywhere sets mdReverseDir, while '&gt;' and '&lt;' count
		/// only before MaskOffset, with the later one winning. A '&gt;' right after '&lt;' clears
		/// lower case without setting upper, so "&lt;&gt;" switches case conversion off. Example:
		/// "&gt;L&lt;L" at offset 4 ends with mdLowerCase only.
		/// </summary>
		public static TMaskDirectives MaskGetCurrentDirectives([System.Runtime.InteropServices.In]string EditMask, int MaskOffset)
		{
			TMaskDirectives directives = 0;
			int maskLength = EditMask?.Length ?? 0;
			for (int index = 1; index <= maskLength; index++)
			{
				char maskChar = EditMask[index - 1];
				if (maskChar == '!')
				{
					directives |= TMaskDirectives.mdReverseDir;
				}
				else if (maskChar == '>' && index < MaskOffset)
				{
					directives &= ~TMaskDirectives.mdLowerCase;
					if (index <= 1 || EditMask[index - 1 - 1] != '<')
					{
						directives |= TMaskDirectives.mdUpperCase;
					}
				}
				else if (maskChar == '<' && index < MaskOffset)
				{
					directives &= ~TMaskDirectives.mdUpperCase;
					directives |= TMaskDirectives.mdLowerCase;
				}
			}
			// mdLiteralChar reflects the character at MaskOffset itself, not the scan.
			if (MaskGetCharType(EditMask, MaskOffset) == TMaskCharType.mcLiteral)
			{
				directives |= TMaskDirectives.mdLiteralChar;
			}
			return directives;
		}

		/// <summary>
		/// Maps '/' and ':' to the first character of SysUtils.DateSeparator and
		/// SysUtils.TimeSeparator; every other character is returned unchanged.
		/// </summary>
		public static char MaskIntlLiteralToChar(char IChar)
		{
			char result = IChar;
			if (IChar != '/')
			{
				if (IChar == ':')
				{
					result = SysUtils.TimeSeparator[0];
				}
			}
			else
			{
				result = SysUtils.DateSeparator[0];
			}
			return result;
		}

		/// <summary>
		/// Builds display text from a value holding only data characters. It inserts each mask
		/// literal and appends or prepends Blank where the value runs out. Directives, separators
		/// and trailer fields take no room, and value characters beyond the mask are kept.
		/// </summary>
		public static string MaskDoFormatText([System.Runtime.InteropServices.In]string EditMask, [System.Runtime.InteropServices.In]string Value, char Blank)
		{
			string result = Value;
			int maskLength = EditMask?.Length ?? 0;
			TMaskDirectives directives = MaskGetCurrentDirectives(EditMask, 1);
			if ((directives & TMaskDirectives.mdReverseDir) == 0)
			{
				// valueOffset is the 1-based position in result of the next data character.
				// Example: mask "00/00;0;_" with "12" and '/' as date separator. Two mask
				// characters move valueOffset to 3, and the '/' goes in at offset 3, moving
				// valueOffset to 4. The last two mask characters find the value exhausted, and
				// each appends Blank.
				int valueOffset = 1;
				for (int maskOffset = 1; maskOffset <= maskLength; maskOffset++)
				{
					TMaskCharType charType = MaskGetCharType(EditMask, maskOffset);
					if (charType == TMaskCharType.mcLiteral || charType == TMaskCharType.mcIntlLiteral)
					{
						// The literal is joined between the bdn parts of result before valueOffset
						// and from valueOffset on, and valueOffset then steps past it.
						result = Elrevia.Delphi.Units.System.bdn(result, 1, valueOffset - 1) + Elrevia.Delphi.Units.System.bdz(MaskIntlLiteralToChar(EditMask[maskOffset - 1]))
							 + Elrevia.Delphi.Units.System.bdn(result, valueOffset, (result?.Length ?? 0) - valueOffset + 1);
						valueOffset++;
					}
					else if (charType == TMaskCharType.mcMask || charType == TMaskCharType.mcMaskOpt)
					{
						if (valueOffset > (result?.Length ?? 0))
						{
							result += Elrevia.Delphi.Units.System.bdz(Blank);
						}
						valueOffset++;
					}
				}
			}
			else
			{
				// Walks the mask from its last offset while valueOffset counts down from the end
				// of the value, so data is right-aligned. A literal goes in just after
				// valueOffset, which leaves valueOffset unchanged. Once valueOffset drops below 1,
				// each further mask character prepends Blank. Example: "!00/00" with "123" puts
				// '/' after the "1" and one Blank in front, giving five characters.
				int valueOffset = result?.Length ?? 0;
				for (int index = 0; index < maskLength; index++)
				{
					int maskOffset = maskLength - index;
					TMaskCharType charType = MaskGetCharType(EditMask, maskOffset);
					if (charType == TMaskCharType.mcLiteral || charType == TMaskCharType.mcIntlLiteral)
					{
						result = Elrevia.Delphi.Units.System.bdn(result, 1, valueOffset) + Elrevia.Delphi.Units.System.bdz(MaskIntlLiteralToChar(EditMask[maskOffset - 1])) + Elrevia.Delphi.Units.System.bdn(result, valueOffset + 1, (result?.Length ?? 0) - valueOffset);
					}
					else if (charType == TMaskCharType.mcMask || charType == TMaskCharType.mcMaskOpt)
					{
						if (valueOffset < 1)
						{
							result = Elrevia.Delphi.Units.System.bdz(Blank) + result;
						}
						else
						{
							valueOffset--;
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Reads the save flag in the trailer. Masks shorter than four characters, or without a
		/// trailer separator, give true. The loop walks back from the last offset and stops at a
		/// second separator. The flag is the character right after the earlier separator, or after
		/// the only one, and a flag equal to MaskNoSave gives false.
		/// </summary>
		public static bool MaskGetMaskSave([System.Runtime.InteropServices.In]string EditMask)
		{
			bool result = true;
			if ((EditMask?.Length ?? 0) >= 4)
			{
				int lastSeparator = -1;
				int previousSeparator = -1;
				int offset = EditMask?.Length ?? 0;
				do
				{
					if (MaskGetCharType(EditMask, offset) == TMaskCharType.mcFieldSeparator)
					{
						if (lastSeparator < 0)
						{
							lastSeparator = offset;
						}
						else
						{
							previousSeparator = offset;
						}
					}
					offset--;
				}
				while (previousSeparator < 0 && offset > 0 && offset >= (EditMask?.Length ?? 0) - 4);
				if (previousSeparator < 0)
				{
					previousSeparator = lastSeparator;
				}
				// Example: in "000;0;_" the separators sit at 6 and 4, and EditMask[4] is the '0'
				// at 1-based offset 5, so literals are not saved. A separator that is the last
				// mask character has no flag after it, so true stands.
				if (previousSeparator > 0)
				{
					if (previousSeparator != (EditMask?.Length ?? 0))
					{
						result = EditMask[previousSeparator] != MaskNoSave;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Takes the last mask character as the blank only when offset length-1 is a separator and
		/// another separator sits at length-2 or length-3. "000;0;_" (separators at 6 and 4) gives
		/// '_', while "000;_" has one separator and gets DefaultBlank.
		/// </summary>
		public static char MaskGetMaskBlank([System.Runtime.InteropServices.In]string EditMask)
		{
			char result = DefaultBlank;
			if ((EditMask?.Length ?? 0) >= 4)
			{
				if (MaskGetCharType(EditMask, (EditMask?.Length ?? 0) - 1) == TMaskCharType.mcFieldSeparator)
				{
					if (MaskGetCharType(EditMask, (EditMask?.Length ?? 0) - 2) == TMaskCharType.mcFieldSeparator || MaskGetCharType(EditMask, (EditMask?.Length ?? 0) - 3) == TMaskCharType.mcFieldSeparator)
					{
						result = EditMask[(EditMask?.Length ?? 0) - 1];
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Returns the 1-based offset of the first separator among the last four offsets, or -1 if
		/// none; for "000;0;_" that is 4.
		/// </summary>
		public static int MaskGetFldSeparator([System.Runtime.InteropServices.In]string EditMask)
		{
			int result = -1;
			if ((EditMask?.Length ?? 0) >= 4)
			{
				int maskLength = EditMask?.Length ?? 0;
				for (int offset = maskLength - 3; offset <= maskLength; offset++)
				{
					if (MaskGetCharType(EditMask, offset) == TMaskCharType.mcFieldSeparator)
					{
						result = offset;
						break;
					}
				}
			}
			return result;
		}
		
		/// <summary>
		/// Collects the mask characters at offsets 1 to maskOffset that take room in the text. It
		/// drops directives, trailer separators and trailer fields. An escaping backslash is
		/// dropped, but the character it escapes is kept because that one is mcLiteral.
		/// </summary>
		internal static string StripMaskDirectives([System.Runtime.InteropServices.In]string editMask, int maskOffset)
		{
			string result = "";
			for (int offset = 1; offset <= maskOffset; offset++)
			{
				TMaskCharType charType = MaskGetCharType(editMask, offset);
				if (charType != TMaskCharType.mcDirective
					&& charType != TMaskCharType.mcFieldSeparator
					&& charType != TMaskCharType.mcField)
				{
					result += Elrevia.Delphi.Units.System.bdz(editMask[offset - 1]);
				}
			}
			return result;
		}

		/// <summary>
		/// Gives the count of text characters up to and including a 1-based mask offset; for
		/// "!00/00" offset 4 keeps "00/" and gives 3.
		/// </summary>
		public static int MaskOffsetToOffset([System.Runtime.InteropServices.In]string EditMask, int MaskOffset)
		{
			string text = StripMaskDirectives(EditMask, MaskOffset);
			return text?.Length ?? 0;
		}

		/// <summary>
		/// Returns the same count as MaskOffsetToOffset.
		/// </summary>
		public static int MaskOffsetToWideOffset([System.Runtime.InteropServices.In]string EditMask, int MaskOffset)
		{
			string text = StripMaskDirectives(EditMask, MaskOffset);
			return text?.Length ?? 0;
		}
		
		
		/// <summary>
		/// Maps a 0-based text offset to a 1-based mask offset, or -1 when Offset exceeds the text
		/// length. Every mask position adds one to result, and every non-directive uses up one of
		/// remaining. The loop therefore stops on the (Offset + 1)-th non-directive: for "!00/00",
		/// Offset 0 gives 2 and Offset 2 gives 4. Unlike StripMaskDirectives, trailer separators
		/// and fields count here.
		/// </summary>
		public static int OffsetToMaskOffset([System.Runtime.InteropServices.In]string EditMask, int Offset)
		{
			int result;
			int maxOffset = MaskOffsetToOffset(EditMask, EditMask?.Length ?? 0);
			if (Offset > maxOffset)
			{
				result = -1;
			}
			else
			{
				result = 0;
				int remaining = Offset;
				int maskLength = EditMask?.Length ?? 0;
				for (int maskOffset = 1; maskOffset <= maskLength; maskOffset++)
				{
					result++;
					if (TMaskCharType.mcDirective != MaskGetCharType(EditMask, maskOffset))
					{
						remaining--;
						if (remaining < 0)
						{
							break;
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Offset is 0-based, as OffsetToMaskOffset expects, and offsets past the text give false.
		/// </summary>
		public static bool IsLiteralChar([System.Runtime.InteropServices.In]string EditMask, int Offset)
		{
			bool result = false;
			int maskOffset = OffsetToMaskOffset(EditMask, Offset);
			if (maskOffset >= 0)
			{
				TMaskCharType charType = MaskGetCharType(EditMask, maskOffset);
				result = charType == TMaskCharType.mcLiteral || charType == TMaskCharType.mcIntlLiteral;
			}
			return result;
		}
		
		/// <summary>
		/// Resizes the field from startPos (inclusive) to endPos (exclusive) in value to size
		/// characters. A short field gets size - (endPos - startPos) blanks after its characters,
		/// or before them when the mask has '!'. A long field keeps its first size characters, or
		/// its last size when reversed. Example: startPos 1, endPos 2 and size 2 insert one blank
		/// at insertPos 1, or at 0 when reversed.
		/// </summary>
		internal static string PadSubField([System.Runtime.InteropServices.In]string editMask, [System.Runtime.InteropServices.In]string value, int startPos, int endPos, int size, char blank)
		{
			string result;
			if (endPos - startPos < size)
			{
				TMaskDirectives directives = MaskGetCurrentDirectives(editMask, 1);
				int insertPos = endPos - 1;
				if ((directives & TMaskDirectives.mdReverseDir) != 0)
				{
					insertPos = startPos - 1;
				}
				result = Elrevia.Delphi.Units.System.bdn(value, 1, insertPos);
				for (int count = size - (endPos - startPos); count > 0; count--)
				{
					result += Elrevia.Delphi.Units.System.bdz(blank);
				}
				result += Elrevia.Delphi.Units.System.bdn(value, insertPos + 1, value?.Length ?? 0);
			}
			else if (endPos - startPos > size)
			{
				TMaskDirectives directives = MaskGetCurrentDirectives(editMask, 1);
				if ((directives & TMaskDirectives.mdReverseDir) != 0)
				{
					result = Elrevia.Delphi.Units.System.bdn(value, 1, startPos - 1) + Elrevia.Delphi.Units.System.bdn(value, endPos - size, value?.Length ?? 0);
				}
				else
				{
					result = Elrevia.Delphi.Units.System.bdn(value, 1, startPos + size - 1) + Elrevia.Delphi.Units.System.bdn(value, endPos, value?.Length ?? 0);
				}
			}
			else
			{
				result = value;
			}
			return result;
		}



		/// <summary>
		/// Realigns a value that already contains the mask's literals, so each field between
		/// literals gets the length the mask gives it. For each literal, literalOffset is its
		/// 1-based text position, and the value is searched from just after the previous literal. A
		/// missing literal is appended, so foundPos points at it. The field before it is then
		/// padded or cut, which puts the literal at literalOffset for the next round.
		/// </summary>
		public static string PadInputLiterals([System.Runtime.InteropServices.In]string EditMask, [System.Runtime.InteropServices.In]string Value, char Blank)
		{
			string result = Value;
			int previousOffset = 0;
			int maskLength = EditMask?.Length ?? 0;
			for (int maskOffset = 1; maskOffset <= maskLength; maskOffset++)
			{
				TMaskCharType charType = MaskGetCharType(EditMask, maskOffset);
				if (charType == TMaskCharType.mcLiteral || charType == TMaskCharType.mcIntlLiteral)
				{
					int literalOffset = MaskOffsetToOffset(EditMask, maskOffset);
					int foundPos = (result?.Length ?? 0) + 1;
					int valueLength = result?.Length ?? 0;
					for (int valuePos = previousOffset + 1; valuePos <= valueLength; valuePos++)
					{
						if (result[valuePos - 1] == MaskIntlLiteralToChar(EditMask[maskOffset - 1]))
						{
							foundPos = valuePos;
							break;
						}
					}
					if (foundPos > (result?.Length ?? 0))
					{
						result += Elrevia.Delphi.Units.System.bdz(MaskIntlLiteralToChar(EditMask[maskOffset - 1]));
					}
					result = PadSubField(EditMask, result, previousOffset + 1, foundPos, literalOffset - (previousOffset + 1), Blank);
					previousOffset = literalOffset;
				}
			}
			// A trailing field after the last literal is resized to fill the text length. Example:
			// mask "00/00;1;_" with "1/2": the first field grows from 1 to 2 characters, making
			// length 4, and this step pads the last field to reach 5.
			int textLength = MaskOffsetToOffset(EditMask, EditMask?.Length ?? 0);
			if ((result?.Length ?? 0) != textLength)
			{
				result = PadSubField(EditMask, result, previousOffset + 1, (result?.Length ?? 0) + 1, textLength - previousOffset, Blank);
			}
			int resultLength = result?.Length ?? 0;
			// Spaces at positions that are not literals are passed with Blank to bds. position - 1
			// is the 0-based offset that IsLiteralChar expects.
			for (int position = 1; position <= resultLength; position++)
			{
				if (result[position - 1] == ' ' && !IsLiteralChar(EditMask, position - 1))
				{
					Elrevia.Delphi.Units.System.bds(ref result, position - 1, Blank);
				}
			}
			return result;
		}
		/**
		 * <summary>Formats a value with an edit mask.</summary>
		 */
		
		public static string FormatMaskText([System.Runtime.InteropServices.In]string EditMask, [System.Runtime.InteropServices.In]string Value)
		{
			string result;
			// A mask that saves literals means Value already holds them and only needs realigning;
			// otherwise MaskDoFormatText inserts them. Both paths use a space as the blank.
			if (MaskGetMaskSave(EditMask))
			{
				result = PadInputLiterals(EditMask, Value, ' ');
			}
			else
			{
				result = MaskDoFormatText(EditMask, Value, ' ');
			}
			return result;
		}
		

		
		
		/// <summary>
		/// Forces static initialization of System and of SysUtils, whose DateSeparator and
		/// TimeSeparator MaskIntlLiteralToChar reads, before clk runs; clk's body is empty.
		/// </summary>
		static MaskUtils()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(MaskUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(SysUtils).TypeHandle);
			clk();
		}
		
		public static void clk()
		{
		}
		
		private static class UnitTypes
		{
			
			#region Internal Fields
			private static TMaskCharType charType;
			private static TMaskDirectives directives;
			#endregion
		}
	}


	#endregion
}
