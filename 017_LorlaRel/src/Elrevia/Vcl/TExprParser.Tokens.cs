namespace Elrevia.Vcl {
using System;
using FileSystem = Elrevia.Delphi.Units.System;
using SysUtils = Elrevia.Vcl.Units.SysUtils;
using Db = Elrevia.Vcl.Units.Db;
using DBConsts = Elrevia.Vcl.Units.DBConsts;

    /// <summary>
    /// The tokenizer of the filter parser. StrExpr is read from the one-based Position; each call
    /// leaves the token read in CurrentToken (the previous one in SavedToken), its text in TokenText,
    /// its start in TokenStart and Position just after it.
    /// </summary>
    public partial class TExprParser {

        /// <summary>Characters skipped between tokens: the control characters and the blank.</summary>
        private static readonly byte[] WhiteSpaceSet = MakeWhiteSpaceSet();

        private static byte[] MakeWhiteSpaceSet() {
            byte[] Set = new byte[32];
            for (int C = 1; C <= 32; C++) Set[C >> 3] |= (byte)(1 << (C & 7));
            return Set;
        }

        /// <summary>
        /// Reads the next token: a symbol (a word; LIKE, IN, IS NULL and IS NOT NULL become their
        /// operator tokens), a [bracketed] or "quoted" field name, a 'quoted' string or a number
        /// literal (FloatLiterals set), parentheses, comma, the comparison and arithmetic
        /// operators, or the end of the text.
        /// </summary>
        internal void GetNextToken() {
            SavedToken = CurrentToken;
            FloatLiterals = false;
            int Length = StrExpr == null ? 0 : StrExpr.Length;
            App.Pairs.IntPair Range = new App.Pairs.IntPair();
            Range.First = Position;
            Range.Second = Length;
            PeekWhiteSpace(this, ref Range, WhiteSpaceSet);
            Position = Range.First;
            TokenStart = Position;
            TokenText = "";
            if (Position > Length || StrExpr[Position - 1] == (char)0) {
                CurrentToken = TExprToken.etEnd;
                return;
            }
            char C = StrExpr[Position - 1];
            if (char.IsLetter(C) || C == '_') {
                Position = ScanWord(Position);
                TokenText = FileSystem.bdn(StrExpr, TokenStart, Position - TokenStart);
                CurrentToken = TExprToken.etSymbol;
                if (SysUtils.CompareText(TokenText, TextHelpers.DecodeBase64Unicode("TABJAEsARQA=")) == 0) CurrentToken = TExprToken.etLIKE;
                else if (SysUtils.CompareText(TokenText, TextHelpers.DecodeBase64Unicode("SQBOAA==")) == 0) CurrentToken = TExprToken.etIN;
                else if (SysUtils.CompareText(TokenText, TextHelpers.DecodeBase64Unicode("SQBTAA==")) == 0) ReadIsNull(Length);
            } else if (char.IsDigit(C) || C == '.' && Position < Length && char.IsDigit(StrExpr[Position])) {
                ReadNumber(Length);
            } else if (C == '\'') {
                TokenText = ReadQuoted('\'', Length);
                CurrentToken = TExprToken.etLiteral;
            } else if (C == '[') {
                TokenText = ReadQuoted(']', Length);
                CurrentToken = TExprToken.etName;
            } else if (C == '"') {
                TokenText = ReadQuoted('"', Length);
                CurrentToken = TExprToken.etName;
            } else {
                Position = Position + 1;
                char Next = Position <= Length ? StrExpr[Position - 1] : (char)0;
                switch (C) {
                    case '(': CurrentToken = TExprToken.etLParen; break;
                    case ')': CurrentToken = TExprToken.etRParen; break;
                    case ',': CurrentToken = TExprToken.etComma; break;
                    case '+': CurrentToken = TExprToken.etADD; break;
                    case '-': CurrentToken = TExprToken.etSUB; break;
                    case '*': CurrentToken = TExprToken.etMUL; break;
                    case '/': CurrentToken = TExprToken.etDIV; break;
                    case '=': CurrentToken = TExprToken.etEQ; break;
                    case '<':
                        if (Next == '>') { CurrentToken = TExprToken.etNE; Position = Position + 1; }
                        else if (Next == '=') { CurrentToken = TExprToken.etLE; Position = Position + 1; }
                        else CurrentToken = TExprToken.etLT;
                        break;
                    case '>':
                        if (Next == '=') { CurrentToken = TExprToken.etGE; Position = Position + 1; }
                        else CurrentToken = TExprToken.etGT;
                        break;
                    default:
                        UnexpectedText();
                        break;
                }
                TokenText = FileSystem.bdn(StrExpr, TokenStart, Position - TokenStart);
            }
        }

        /// <summary>Position just after the word (letters, digits, '_' and '.') that starts at From.</summary>
        private int ScanWord(int From) {
            int Length = StrExpr.Length;
            while (From <= Length && (char.IsLetterOrDigit(StrExpr[From - 1]) || StrExpr[From - 1] == '_' || StrExpr[From - 1] == '.'))
                From = From + 1;
            return From;
        }

        /// <summary>After IS: NULL gives etISNULL, NOT NULL gives etISNOTNULL; anything else is an error.</summary>
        private void ReadIsNull(int Length) {
            string Word = PeekWord(Length);
            if (SysUtils.CompareText(Word, TextHelpers.DecodeBase64Unicode("TgBPAFQA")) == 0) {
                Word = PeekWord(Length);
                if (SysUtils.CompareText(Word, TextHelpers.DecodeBase64Unicode("TgBVAEwATAA=")) != 0) UnexpectedText();
                CurrentToken = TExprToken.etISNOTNULL;
            } else if (SysUtils.CompareText(Word, TextHelpers.DecodeBase64Unicode("TgBVAEwATAA=")) == 0) {
                CurrentToken = TExprToken.etISNULL;
            } else UnexpectedText();
            TokenText = FileSystem.bdn(StrExpr, TokenStart, Position - TokenStart);
        }

        /// <summary>Skips blanks, then reads the word there; Position moves past it.</summary>
        private string PeekWord(int Length) {
            App.Pairs.IntPair Range = new App.Pairs.IntPair();
            Range.First = Position;
            Range.Second = Length;
            PeekWhiteSpace(this, ref Range, WhiteSpaceSet);
            int Start = Range.First;
            Position = ScanWord(Start);
            return FileSystem.bdn(StrExpr, Start, Position - Start);
        }

        /// <summary>
        /// Digits with an optional fraction and exponent. The text keeps the local decimal separator
        /// in place of the point, as the conversions of the constant expect.
        /// </summary>
        private void ReadNumber(int Length) {
            while (Position <= Length && char.IsDigit(StrExpr[Position - 1])) Position = Position + 1;
            if (Position <= Length && StrExpr[Position - 1] == '.') {
                Position = Position + 1;
                while (Position <= Length && char.IsDigit(StrExpr[Position - 1])) Position = Position + 1;
            }
            if (Position <= Length && (StrExpr[Position - 1] == 'e' || StrExpr[Position - 1] == 'E')) {
                int Exponent = Position + 1;
                if (Exponent <= Length && (StrExpr[Exponent - 1] == '+' || StrExpr[Exponent - 1] == '-')) Exponent = Exponent + 1;
                if (Exponent <= Length && char.IsDigit(StrExpr[Exponent - 1])) {
                    Position = Exponent;
                    while (Position <= Length && char.IsDigit(StrExpr[Position - 1])) Position = Position + 1;
                }
            }
            TokenText = FileSystem.bdn(StrExpr, TokenStart, Position - TokenStart).Replace(".", DecimalSeparator);
            FloatLiterals = true;
            CurrentToken = TExprToken.etLiteral;
        }

        /// <summary>
        /// The text up to the Closing character; inside a quoted string a doubled quote stands for
        /// one. A text that is not closed is an error.
        /// </summary>
        private string ReadQuoted(char Closing, int Length) {
            System.Text.StringBuilder Text = new System.Text.StringBuilder();
            Position = Position + 1;
            while (true) {
                if (Position > Length || StrExpr[Position - 1] == (char)0) {
                    UnexpectedText();
                    break;
                }
                char C = StrExpr[Position - 1];
                Position = Position + 1;
                if (C == Closing) {
                    if (Closing != '\'' || Position > Length || StrExpr[Position - 1] != '\'') break;
                    Position = Position + 1;
                }
                Text.Append(C);
            }
            return Text.ToString();
        }

        private void UnexpectedText() {
            Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEUAeABwAGUAYwB0AGUAZAA=")), new object[] {GetNearText()}, null);
        }
    }
}
