using System.Text;

namespace Elrevia.Vcl
{
	public partial class TParser
	{
		/// <summary>
		/// Reads the next token of the text form: a symbol (1), a string of quoted parts and #codes
		/// (2, or 5 when a code is above 255), an integer in decimal or $hex (3), a float (4, with
		/// its c/d/s type letter in FloatType), the end (0), or any other single character.
		/// </summary>
		public char NextToken()
		{
			SkipBlanks();
			int P = tokenStart;
			tokenPos = P;
			floatMarker = '\0';
			char result;
			byte C = buffer[P];
			if ((C >= 'A' && C <= 'Z') || (C >= 'a' && C <= 'z') || C == '_')
			{
				do P++; while (IsIdentChar(buffer[P]));
				result = '\u0001';
			}
			else if (C == '#' || C == '\'')
			{
				// The decoded text is written back over the token, from tokenPos to tokenEnd.
				StringBuilder wide = new StringBuilder();
				int S = P;
				bool isWide = false;
				while (true)
				{
					if (buffer[P] == '#')
					{
						P++;
						int code = 0;
						while (buffer[P] >= '0' && buffer[P] <= '9') code = code * 10 + (buffer[P++] - '0');
						wide.Append((char)code);
						if (code > 255) isWide = true; else buffer[S++] = (byte)code;
					}
					else if (buffer[P] == '\'')
					{
						P++;
						while (true)
						{
							byte B = buffer[P];
							if (B == 0 || B == 10 || B == 13) { Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), "SInvalidString")); break; }
							if (B == '\'')
							{
								P++;
								if (buffer[P] != '\'') break;
							}
							wide.Append((char)B);
							buffer[S++] = B;
							P++;
						}
					}
					else break;
				}
				tokenEnd = S;
				wideTokenText = wide.ToString();
				result = isWide ? '\u0005' : '\u0002';
			}
			else if (C == '$')
			{
				do P++; while (IsHexChar(buffer[P]));
				result = '\u0003';
			}
			else if (C == '-' || (C >= '0' && C <= '9'))
			{
				do P++; while (buffer[P] >= '0' && buffer[P] <= '9');
				result = '\u0003';
				while ((buffer[P] >= '0' && buffer[P] <= '9') || buffer[P] == '.' || buffer[P] == 'e' || buffer[P] == 'E'
					|| ((buffer[P] == '+' || buffer[P] == '-') && (buffer[P - 1] == 'e' || buffer[P - 1] == 'E')))
				{
					P++;
					result = '\u0004';
				}
				byte M = buffer[P];
				if (M == 'c' || M == 'C' || M == 'd' || M == 'D' || M == 's' || M == 'S')
				{
					result = '\u0004';
					floatMarker = (char)M;
					P++;
				}
			}
			else
			{
				result = (char)C;
				if (C != 0) P++;
			}
			tokenStart = P;
			currentToken = result;
			return result;
		}

		private static bool IsIdentChar(byte C)
		{
			return (C >= 'A' && C <= 'Z') || (C >= 'a' && C <= 'z') || (C >= '0' && C <= '9') || C == '_';
		}

		private static bool IsHexChar(byte C)
		{
			return (C >= '0' && C <= '9') || (C >= 'A' && C <= 'F') || (C >= 'a' && C <= 'f');
		}
	}
}
