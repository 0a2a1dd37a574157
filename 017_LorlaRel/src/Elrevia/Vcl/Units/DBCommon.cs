/*
 * Splits SQL text into classified tokens and uses that scanner to inspect queries: it finds the
 * first table after the stFrom token, tells whether the query reads more than one table, decides
 * whether it needs parameters, builds an index definition from its stOrderBy list and splices
 * parameter conditions into detail queries. NextSQLTokenEx is the core, and every caller holds a
 * 1-based position p that the scanner advances past each token, looping until stEnd or a target
 * token. Callers feed the last section token they saw (stSelect through stForUpdate) back in as
 * CurSection, which changes how later words are classified. ClassifyToken and MatchNextToken share
 * a TokenScanState with the scanner and may read ahead, advancing p, to recognise two-word
 * keywords. Separate helpers split a field origin string into database, table and field names,
 * test field types, and copy or fill unmanaged byte buffers.
 */
namespace Elrevia.Vcl.Units
{
    using Elrevia.Delphi.Units;
    using Elrevia.Vcl;
    using ParamHolders;
    using SizedRecords2;
    using System;
    using System.Data;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;
    using System.Drawing.Text;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Holds only static members: SQL scanning and query inspection, field origin parsing, field
    /// type tests and byte buffer helpers.
    /// </summary>
    public sealed class DBCommon
    {
        public const byte CANEXPRSIZE = 10;
        public const byte CANHDRSIZE = 8;
        public const byte CANEXPRVERSION = 2;
        public const SqlSectionKind SQLSections = (SqlSectionKind) 0x3fe0;

        /// <summary>
        /// The six comparison operators in a fixed order. ReverseComparisonOps lists the same six,
        /// and entries at the same index pair up: index 2 is coLT here and coGE there.
        /// </summary>
        internal static readonly TCANOperator[] ForwardComparisonOps;
        internal static readonly ushort OperatorFlags;
        internal static readonly TCANOperator[] ReverseComparisonOps;
        /// <summary>
        /// The four arithmetic operators, in the order add, subtract, multiply, divide.
        /// </summary>
        internal static readonly TCANOperator[] ArithmeticOps;
        
        /// <summary>
        /// Fills the operator tables first, then runs the static constructors of the listed units,
        /// and calls InitializeStatics last.
        /// </summary>
        static DBCommon()
        {
            RuntimeHelpers.RunClassConstructor(typeof(DBCommon).TypeHandle);
            ForwardComparisonOps = new TCANOperator[]
            {
                TCANOperator.coEQ,
                TCANOperator.coNE,
                TCANOperator.coLT,
                TCANOperator.coGT,
                TCANOperator.coLE,
                TCANOperator.coGE
            };
            OperatorFlags = 0;
            ReverseComparisonOps = new TCANOperator[]
            {
                TCANOperator.coEQ,
                TCANOperator.coNE,
                TCANOperator.coGE,
                TCANOperator.coLE,
                TCANOperator.coGT,
                TCANOperator.coLT
            };
            ArithmeticOps = new TCANOperator[]
            {
                TCANOperator.coADD,
                TCANOperator.coSUB,
                TCANOperator.coMUL,
                TCANOperator.coDIV
            };
            // RunClassConstructor runs a type's static constructor at most once, so these calls
            // make sure those units' statics are set up before this class's methods use them.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(Variants).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(Classes).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(Db).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(SqlTimSt).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(StrUtils).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(SysUtils).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(FMTBcd).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(DBConsts).TypeHandle);
            InitializeStatics();
        }

        /// <summary>
        /// Looks ahead one token without committing to it. The scan uses a copy n of the caller's
        /// position and the state's section and case option. The token is compared
        /// case-insensitively with e. Only on a match is a fixed separator plus the token appended
        /// to f and c moved to n. A failed match leaves both the position and the text unchanged,
        /// so callers can try another word from the same place.
        /// </summary>
        internal static bool MatchNextToken(ref TokenScanState b, ref int c, string e, ref string f)
        {
            bool i;
            int n = c;
            string p;
            NextSQLTokenEx(b.Sql, ref n, out p, b.CurSection, b.IdOption);
            i = SysUtils.CompareText(e, p) == 0;
            if (i)
            {
                f = f + TextHelpers.DecodeBase64Unicode("IAA=") + p;
                c = n;
            }
            return i;
        }

        /// <summary>
        /// Turns a finished word e into a token kind, where b is the position just after the word
        /// and c is the scanner state. The order of the tests matters. An empty word is stEnd. A
        /// word after a '.' (IsQualified) is always stFieldName, even if it spells a keyword.
        /// Two-word keywords read the following word through MatchNextToken, which moves b forward
        /// and grows e to hold both words. Any word that is not a keyword becomes stTableName in
        /// the stFrom section and stFieldName elsewhere.
        /// </summary>
        internal static TSQLToken ClassifyToken(ref int b, ref TokenScanState c, ref string e)
        {
            TSQLToken f;
            if (((e != null) ? e.Length : 0) == 0)
            {
                f = TSQLToken.stEnd;
            }
            else
            {
                // This match counts only inside the stSelect section. The same text elsewhere
                // falls through to the later tests.
                if ((Elrevia.Delphi.Units.System.bdb(e, TextHelpers.DecodeBase64Unicode("KgA=")) == 0) && (c.CurSection == TSQLToken.stSelect))
                {
                    f = TSQLToken.stAllFields;
                }
                else
                {
                    // IsQualified is set by NextSQLTokenEx when it stepped over a '.' before this
                    // word began.
                    if (c.IsQualified)
                    {
                        f = TSQLToken.stFieldName;
                    }
                    else
                    {
                        // Recognised only while the current section is stSelect.
                        if (((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("RABJAFMAVABJAE4AQwBUAA=="), e) == 0) && (c.CurSection == TSQLToken.stSelect)))
                        {
                            f = TSQLToken.stDistinct;
                        }
                        else
                        {
                            // Either of two fixed spellings maps to stAscending, and likewise two
                            // spellings map to stDescending below.
                            if (((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("QQBTAEMA"), e) == 0) || (SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("QQBTAEMARQBOAEQASQBOAEcA"), e) == 0)))
                            {
                                f = TSQLToken.stAscending;
                            }
                            else
                            {
                                if (((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("RABFAFMAQwA="), e) == 0) || (SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("RABFAFMAQwBFAE4ARABJAE4ARwA="), e) == 0)))
                                {
                                    f = TSQLToken.stDescending;
                                }
                                else
                                {
                                    if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("UwBFAEwARQBDAFQA"), e) == 0))
                                    {
                                        f = TSQLToken.stSelect;
                                    }
                                    else
                                    {
                                        if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("QQBOAEQA"), e) == 0))
                                        {
                                            f = TSQLToken.stAnd;
                                        }
                                        else
                                        {
                                            if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("TwBSAA=="), e) == 0))
                                            {
                                                f = TSQLToken.stOr;
                                            }
                                            else
                                            {
                                                if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("TABJAEsARQA="), e) == 0))
                                                {
                                                    f = TSQLToken.stLike;
                                                }
                                                else
                                                {
                                                    // Tries the one-word follow-up first, then a
                                                    // two-word follow-up. The state is saved in num and
                                                    // str before the pair because the first
                                                    // MatchNextToken can succeed and move b and e even
                                                    // when the second one fails.
                                                    if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("SQBTAA=="), e) == 0))
                                                    {
                                                        if (MatchNextToken(ref c, ref b, TextHelpers.DecodeBase64Unicode("TgBVAEwATAA="), ref e))
                                                        {
                                                            f = TSQLToken.stIsNull;
                                                        }
                                                        else
                                                        {
                                                            int num = b;
                                                            string str = e;
                                                            if ((MatchNextToken(ref c, ref b, TextHelpers.DecodeBase64Unicode("TgBPAFQA"), ref e) && MatchNextToken(ref c, ref b, TextHelpers.DecodeBase64Unicode("TgBVAEwATAA="), ref e)))
                                                            {
                                                                f = TSQLToken.stIsNotNull;
                                                            }
                                                            else
                                                            {
                                                                // Undoes a half-matched pair, so the word is
                                                                // returned alone as stValue with the position just
                                                                // after it.
                                                                b = num;
                                                                e = str;
                                                                f = TSQLToken.stValue;
                                                            }
                                                        }
                                                    }
                                                    else
                                                    {
                                                        if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("RgBSAE8ATQA="), e) == 0))
                                                        {
                                                            f = TSQLToken.stFrom;
                                                        }
                                                        else
                                                        {
                                                            if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("VwBIAEUAUgBFAA=="), e) == 0))
                                                            {
                                                                f = TSQLToken.stWhere;
                                                            }
                                                            else
                                                            {
                                                                // If the first word matches but the next word does
                                                                // not, b and e stay unchanged and the tests carry
                                                                // on, so the word usually ends up as a table or
                                                                // field name.
                                                                if (((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("RwBSAE8AVQBQAA=="), e) == 0) && MatchNextToken(ref c, ref b, TextHelpers.DecodeBase64Unicode("QgBZAA=="), ref e)))
                                                                {
                                                                    f = TSQLToken.stGroupBy;
                                                                }
                                                                else
                                                                {
                                                                    if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("SABBAFYASQBOAEcA"), e) == 0))
                                                                    {
                                                                        f = TSQLToken.stHaving;
                                                                    }
                                                                    else
                                                                    {
                                                                        if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("VQBOAEkATwBOAA=="), e) == 0))
                                                                        {
                                                                            f = TSQLToken.stUnion;
                                                                        }
                                                                        else
                                                                        {
                                                                            if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("UABMAEEATgA="), e) == 0))
                                                                            {
                                                                                f = TSQLToken.stPlan;
                                                                            }
                                                                            else
                                                                            {
                                                                                if (((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("RgBPAFIA"), e) == 0) && MatchNextToken(ref c, ref b, TextHelpers.DecodeBase64Unicode("VQBQAEQAQQBUAEUA"), ref e)))
                                                                                {
                                                                                    f = TSQLToken.stForUpdate;
                                                                                }
                                                                                else
                                                                                {
                                                                                    if (((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("TwBSAEQARQBSAA=="), e) == 0) && MatchNextToken(ref c, ref b, TextHelpers.DecodeBase64Unicode("QgBZAA=="), ref e)))
                                                                                    {
                                                                                        f = TSQLToken.stOrderBy;
                                                                                    }
                                                                                    else
                                                                                    {
                                                                                        // This keyword is reported as a value, not as an
                                                                                        // identifier, so ApplyIdentifierCase leaves its case
                                                                                        // alone.
                                                                                        if ((SysUtils.CompareText(TextHelpers.DecodeBase64Unicode("TgBVAEwATAA="), e) == 0))
                                                                                        {
                                                                                            f = TSQLToken.stValue;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            // An unrecognised word is a table name only while
                                                                                            // the caller says it is inside the stFrom section.
                                                                                            if (c.CurSection == TSQLToken.stFrom)
                                                                                            {
                                                                                                f = TSQLToken.stTableName;
                                                                                            }
                                                                                            else
                                                                                            {
                                                                                                f = TSQLToken.stFieldName;
                                                                                            }
                                                                                        }
                                                                                    }
                                                                                }
                                                                            }
                                                                        }
                                                                    }
                                                                }
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return f;
        }

        /// <summary>
        /// Changes the case of identifiers only: stTableName and stFieldName tokens are upper- or
        /// lower-cased according to e. idMixCase and every other token kind leave c as it is.
        /// ToUpper and ToLower use the current culture. When bdb reports no difference between the
        /// text and null, the result is set to an empty string.
        /// </summary>
        internal static void ApplyIdentifierCase(TSQLToken b, ref string c, IDENTIFIEROption e)
        {
            if ((b == TSQLToken.stTableName) || (b == TSQLToken.stFieldName))
            {
                if (e == IDENTIFIEROption.idMakeUpperCase)
                {
                    string expression = c;
                    string str1;
                    if ((Elrevia.Delphi.Units.System.bdb(expression, null) != 0))
                    {
                        str1 = expression.ToUpper();
                    }
                    else
                    {
                        str1 = "";
                    }
                    c = str1;
                }
                else if (e == IDENTIFIEROption.idMakeLowerCase)
                {
                    string str = c;
                    string str2;
                    if ((Elrevia.Delphi.Units.System.bdb(str, null) != 0))
                    {
                        str2 = str.ToLower();
                    }
                    else
                    {
                        str2 = "";
                    }
                    c = str2;
                }
            }
        }

        /// <summary>
        /// A TokenStart of 0 or less means no token has begun. The first non-delimiter position is
        /// recorded, and later characters only extend that token.
        /// </summary>
        internal static void SetTokenStartIfUnset(ref int b, ref TokenScanState c)
        {
            if (c.TokenStart <= 0)
            {
                c.TokenStart = b;
            }
        }

        /// <summary>
        /// Reads one token starting at the 1-based position p, which indexes Sql[p - 1]. On return
        /// p is just past the token or on the delimiter that ended it, ready for the next call.
        /// TokenStart of -1 marks that no token has begun. Delimiters end a token in progress, and
        /// otherwise runs of them are skipped. Quoted text, comments, numbers and predicate runs
        /// are returned directly. Plain words go through ClassifyToken and ApplyIdentifierCase. A
        /// null SQL counts as length 0 and gives an empty token with stEnd.
        /// </summary>
        public static TSQLToken NextSQLTokenEx([In] string SQL, ref int p, out string Token, TSQLToken CurSection, IDENTIFIEROption idOption)
        {
            TokenScanState b;
            b.IdOption = idOption;
            b.CurSection = CurSection;
            b.Sql = SQL;
            b.TokenStart = -1;
            b.IsQualified = false;
            string str = b.Sql;
            int num = (str != null) ? str.Length : 0;
            while ((p <= num))
            {
                switch (b.Sql[p - 1])
                {
                    // Quoted text: the scan looks for the same quote character. If it is never
                    // closed, p is reset to just after the opening quote, and the quote then stays
                    // part of an ordinary word.
                    case '"':
                    case '\'':
                    case '`':
                        {
                            SetTokenStartIfUnset(ref p, ref b);
                            char ch = b.Sql[p - 1];
                            int num3 = p;
                            do
                            {
                                p++;
                            }
                            while (((p <= num) && (b.Sql[p - 1] != ch)));
                            if ((p > num))
                            {
                                p = num3;
                                p++;
                            }
                            else
                            {
                                // Moves past the closing quote, so the slice from TokenStart
                                // through the closing quote is what DequotedStr strips and
                                // un-doubles.
                                p++;
                                string str3 = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                                int num2 = 1;
                                string str4 = SysUtils.DequotedStr(str3, ch, ref num2);
                                Token = str4;
                                // In "a"."b", the first call returns a as stTableName because a
                                // '.' follows at p. The next call sees that '.', sets IsQualified
                                // and returns b as stFieldName.
                                return b.IsQualified ? TSQLToken.stFieldName : (((p <= num) && (b.Sql[p - 1] == '.')) ? TSQLToken.stTableName : TSQLToken.stValue);
                            }
                            break;
                        }

                    // A '/' followed by '*' or '/' starts a comment, returned as stComment with
                    // the text from TokenStart up to p. Otherwise the '/' simply stays part of the
                    // current word, because p has already moved past it.
                    case '/':
                        SetTokenStartIfUnset(ref p, ref b);
                        p++;
                        if (p <= num)
                        {
                            char ch2 = b.Sql[p - 1];
                            if (((ch2 == '*') || (ch2 == '/')))
                            {
                                if ((b.Sql[p - 1] == '*'))
                                {
                                    do
                                    {
                                        p++;
                                    }
                                    while (((p <= num) && ((b.Sql[p - 1] != '*') || ((p >= num) || (b.Sql[p + 1 - 1] != '/')))));
                                }
                                else
                                {
                                    // A line comment stops before the line break. The next call
                                    // then skips the break as a delimiter.
                                    while (p <= num)
                                    {
                                        char ch3 = b.Sql[p - 1];
                                        if ((ch3 == '\n') || (ch3 == '\r'))
                                        {
                                            break;
                                        }
                                        p++;
                                    }
                                }
                                Token = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                                return TSQLToken.stComment;
                            }
                        }
                        break;

                    // These characters are never tokens themselves. A word in progress ends just
                    // before the delimiter and p stays on it. With no word in progress, the whole
                    // run of delimiters is skipped and scanning continues.
                    case '(':
                    case ',':
                    case '\n':
                    case '\r':
                    case ' ':
                        if ((b.TokenStart > 0))
                        {
                            Token = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                            TSQLToken tok = ClassifyToken(ref p, ref b, ref Token);
                            ApplyIdentifierCase(tok, ref Token, b.IdOption);
                            return tok;
                        }
                        while (p <= num)
                        {
                            char ch6 = b.Sql[p - 1];
                            if ((ch6 != '\n') && (ch6 != '\r') && (ch6 != ' ') && (ch6 != '(') && (ch6 != ','))
                            {
                                break;
                            }
                            p++;
                        }
                        break;

                    // For "t.f", the first call returns t as stTableName with p on the '.'. The
                    // second call finds no token in progress, sets IsQualified, steps over the dot
                    // and reads f, which ClassifyToken then reports as stFieldName.
                    case '.':
                        if ((b.TokenStart > 0))
                        {
                            Token = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                            TSQLToken stTableName = TSQLToken.stTableName;
                            ApplyIdentifierCase(stTableName, ref Token, b.IdOption);
                            return stTableName;
                        }
                        b.IsQualified = true;
                        p++;
                        break;

                    // Digits start a number only when no word is in progress. Digits and dots are
                    // taken together, so "12.5" becomes one stNumber. Inside a word such as col1,
                    // a digit just extends the word.
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        if ((b.TokenStart < 1))
                        {
                            b.TokenStart = p;
                            while (p <= num)
                            {
                                char ch5 = b.Sql[p - 1];
                                if (!((ch5 == '.') || ((ch5 >= '0') && (ch5 <= '9'))))
                                {
                                    break;
                                }
                                p++;
                            }
                            Token = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                            return TSQLToken.stNumber;
                        }
                        p++;
                        break;

                    // The character range '<' to '>' holds exactly '<', '=' and '>', so a run like
                    // "<>" or ">=" becomes one stPredicate. Inside a word these characters only
                    // extend it, so "a=1" with no spaces stays a single word.
                    case '<':
                    case '=':
                    case '>':
                        if ((b.TokenStart < 1))
                        {
                            b.TokenStart = p;
                            while (p <= num)
                            {
                                char ch4 = b.Sql[p - 1];
                                if (!((ch4 >= '<') && (ch4 <= '>')))
                                {
                                    break;
                                }
                                p++;
                            }
                            Token = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                            return TSQLToken.stPredicate;
                        }
                        p++;
                        break;

                    // Any other character begins a word, or continues the one in progress.
                    default:
                        SetTokenStartIfUnset(ref p, ref b);
                        p++;
                        break;
                }
            }
            // Reaching the end of the text also ends a word in progress, which is classified like
            // one ended by a delimiter.
            if ((b.TokenStart > 0))
            {
                Token = Elrevia.Delphi.Units.System.bdn(b.Sql, b.TokenStart, p - b.TokenStart);
                TSQLToken tok2 = ClassifyToken(ref p, ref b, ref Token);
                ApplyIdentifierCase(tok2, ref Token, b.IdOption);
                return tok2;
            }
            Token = "";
            return TSQLToken.stEnd;
        }

        /// <summary>
        /// Same scan with idMixCase, so identifiers keep their case.
        /// </summary>
        public static TSQLToken NextSQLToken([In] string SQL, ref int p, out string Token, TSQLToken CurSection)
        {
            return NextSQLTokenEx(SQL, ref p, out Token, CurSection, IDENTIFIEROption.idMixCase);
        }

        /// <summary>
        /// Builds one condition per parameter, in parameter order, joined by a fixed connector.
        /// b.Name holds the quote text. When it equals a particular fixed text, each name is
        /// wrapped in it and any copies of it inside the name are doubled. Otherwise the name is
        /// wrapped in b.Name on both sides, so an empty quote text leaves it bare. b.IsChanged,
        /// which holds the Native flag, picks between two format strings, and the second one
        /// receives the quoted name twice. The lowercased conditions are searched for a fixed text,
        /// which chooses which of two fixed prefixes goes in front.
        /// </summary>
        internal static string BuildParamConditions(ref ParamHolder b)
        {
            string conditions = "";
            int count = b.Params.Count;
            for (int num2 = 0; num2 < count; num2++)
            {
                string str;
                if ((Elrevia.Delphi.Units.System.bdb(b.Name, TextHelpers.DecodeBase64Unicode("IgA=")) == 0))
                {
                    str = TextHelpers.DecodeBase64Unicode("IgA=") + SysUtils.StringReplace(b.Params[num2].Name, TextHelpers.DecodeBase64Unicode("IgA="), TextHelpers.DecodeBase64Unicode("IgAiAA=="), TReplaceFlags.rfReplaceAll) + TextHelpers.DecodeBase64Unicode("IgA=");
                }
                else
                {
                    str = b.Name + b.Params[num2].Name + b.Name;
                }
                if ((num2 > 0))
                {
                    conditions += TextHelpers.DecodeBase64Unicode("IABhAG4AZAAgAA==");
                }
                if (b.IsChanged)
                {
                    conditions += SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzACAAPQAgAD8A"), new object[] { str });
                }
                else
                {
                    conditions += SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzACAAPQAgADoAJQBzAA=="), new object[] { str, str });
                }
            }
            string expression = conditions;
            string str3;
            if ((Elrevia.Delphi.Units.System.bdb(expression, null) != 0))
            {
                str3 = expression.ToLower();
            }
            else
            {
                str3 = "";
            }
            return (Elrevia.Delphi.Units.System.Pos(TextHelpers.DecodeBase64Unicode("IAB3AGgAZQByAGUAIAA="), str3) > 0) ? (TextHelpers.DecodeBase64Unicode("IABhAG4AZAAgAA==") + conditions) : (TextHelpers.DecodeBase64Unicode("IAB3AGgAZQByAGUAIAA=") + conditions);
        }

        /// <summary>
        /// Scans with CurSection fixed at stUnknown until the first stFrom or the end. After stFrom
        /// it reads one more token, the table, so p lands just past it. The built conditions are
        /// then inserted at p.
        /// </summary>
        internal static string InsertParamCondition(ref ParamHolder b)
        {
            int p = 1;
            TSQLToken tok2 = TSQLToken.stUnknown;
            TSQLToken tok;
            string Token;
            while (true)
            {
                tok = NextSQLToken(b.Value, ref p, out Token, tok2);
                if (((tok == TSQLToken.stFrom) || (tok == TSQLToken.stEnd)))
                {
                    break;
                }
            }
            if ((tok == TSQLToken.stFrom))
            {
                NextSQLToken(b.Value, ref p, out Token, tok2);
            }
            int expression = p;
            string str = b.Value;
            int num2 = (str != null) ? str.Length : 0;
            if (expression > num2)
            {
                // When the table token runs to the end of the text, p is beyond the length, so the
                // conditions are appended after a separator.
                return (b.Value + TextHelpers.DecodeBase64Unicode("IAA=") + BuildParamConditions(ref b));
            }
            // The text is split at p. For a 30-character Value with p = 18, the head is characters
            // 1 to 17 and the tail starts at 18 with length 30 - 18 + 1 = 13, and the separator
            // and conditions go between them.
            string str2 = Elrevia.Delphi.Units.System.bdn(b.Value, 1, p - 1);
            string str3 = TextHelpers.DecodeBase64Unicode("IAA=");
            string str4 = BuildParamConditions(ref b);
            string str5 = b.Value;
            int start = p;
            str = b.Value;
            return (str2 + str3 + str4 + Elrevia.Delphi.Units.System.bdn(str5, start, ((str != null) ? str.Length : 0) - p + 1));
        }

        /// <summary>
        /// Packs the arguments into a ParamHolder: QuoteChar goes to Name and Native to IsChanged.
        /// An empty parameter list returns SQL unchanged.
        /// </summary>
        public static string AddParamSQLForDetail(TParams Params, string SQL, bool Native, [DefaultParameterValue("")] string QuoteChar)
        {
            ParamHolder b;
            b.Name = QuoteChar;
            b.IsChanged = Native;
            b.Value = SQL;
            b.Params = Params;
            return (b.Params.Count > 0) ? InsertParamCondition(ref b) : b.Value;
        }

        /// <summary>
        /// Searches the lowercased SQL for a fixed text. When Pos reports no match (below 1) the
        /// SQL itself is returned as the name, and otherwise it is parsed by GetTableNameFromSQL.
        /// </summary>
        public static string GetTableNameFromQuery([In] string SQL)
        {
            string expression = SQL;
            string str2;
            if ((Elrevia.Delphi.Units.System.bdb(expression, null) != 0))
            {
                str2 = expression.ToLower();
            }
            else
            {
                str2 = "";
            }
            return (Elrevia.Delphi.Units.System.Pos(TextHelpers.DecodeBase64Unicode(""), str2) < 1) ? SQL : GetTableNameFromSQL(SQL);
        }

        public static string GetTableNameFromSQL([In] string SQL)
        {
            return GetTableNameFromSQLEx(SQL, IDENTIFIEROption.idMixCase);
        }

        /// <summary>
        /// Runs in two phases. First it scans to the stFrom token, keeping track of the current
        /// section. Then it takes the first stTableName or stValue token while the section stays
        /// stFrom. Returns an empty string when there is no stFrom token or no such token follows
        /// it.
        /// </summary>
        public static string GetTableNameFromSQLEx([In] string SQL, IDENTIFIEROption idOption)
        {
            string str2;
            string Token = "";
            int p = 1;
            TSQLToken tok2 = TSQLToken.stUnknown;
            TSQLToken tok;
            do
            {
                tok = NextSQLTokenEx(SQL, ref p, out str2, tok2, idOption);
                if ((tok >= TSQLToken.stSelect) && (tok <= TSQLToken.stForUpdate))
                {
                    tok2 = tok;
                }
            }
            while ((tok != TSQLToken.stFrom) && (tok != TSQLToken.stEnd));
            if ((tok == TSQLToken.stFrom))
            {
                do
                {
                    tok = NextSQLTokenEx(SQL, ref p, out str2, tok2, idOption);
                    // In a do-while, continue jumps to the loop condition. A new section token
                    // therefore ends the search as soon as tok2 is no longer stFrom.
                    if ((tok >= TSQLToken.stSelect) && (tok <= TSQLToken.stForUpdate))
                    {
                        tok2 = tok;
                        continue;
                    }
                    if ((tok == TSQLToken.stTableName) || (tok == TSQLToken.stValue))
                    {
                        // A last character equal to a fixed text is cut off before trimming.
                        if ((Elrevia.Delphi.Units.System.bdb(StrUtils.RightStr(str2, 1), TextHelpers.DecodeBase64Unicode("OwA=")) == 0))
                        {
                            str2 = StrUtils.LeftStr(str2, ((str2 != null) ? str2.Length : 0) - 1);
                        }
                        Token = SysUtils.Trim(str2);
                        // Rejoins dotted names. In s.t, s ends at the '.', the next call returns
                        // t, and Token becomes s, the fixed separator and t. Further dots repeat
                        // this.
                        while ((p <= ((SQL != null) ? SQL.Length : 0)) && (SQL[p - 1] == '.') && (tok != TSQLToken.stEnd))
                        {
                            tok = NextSQLTokenEx(SQL, ref p, out str2, tok2, idOption);
                            Token = Token + TextHelpers.DecodeBase64Unicode("LgA=") + str2;
                        }
                        break;
                    }
                }
                while ((tok2 == TSQLToken.stFrom) && (tok != TSQLToken.stTableName) && (tok != TSQLToken.stEnd));
            }
            return Token;
        }

        /// <summary>
        /// Starts at true and returns false only once a first table is found and none of the
        /// multi-table signs follow it. With no stFrom token, or no table token in that section,
        /// the answer stays true.
        /// </summary>
        public static bool IsMultiTableQuery([In] string SQL)
        {
            bool flag = true;
            string str2;
            int p = 1;
            TSQLToken tok2 = TSQLToken.stUnknown;
            TSQLToken tok;
            do
            {
                tok = NextSQLToken(SQL, ref p, out str2, tok2);
                if ((tok >= TSQLToken.stSelect) && (tok <= TSQLToken.stForUpdate))
                {
                    tok2 = tok;
                }
            }
            while ((tok != TSQLToken.stFrom) && (tok != TSQLToken.stEnd));
            if ((tok == TSQLToken.stFrom))
            {
                do
                {
                    tok = NextSQLToken(SQL, ref p, out str2, tok2);
                    if ((tok >= TSQLToken.stSelect) && (tok <= TSQLToken.stForUpdate))
                    {
                        tok2 = tok;
                        continue;
                    }
                    if ((tok == TSQLToken.stTableName) || (tok == TSQLToken.stValue))
                    {
                        // First steps over any dotted parts of the table name, so the tests below
                        // look at what follows the full name.
                        int length = (SQL != null) ? SQL.Length : 0;
                        while ((p <= length) && (SQL[p - 1] == '.') && (tok != TSQLToken.stEnd))
                        {
                            tok = NextSQLToken(SQL, ref p, out str2, tok2);
                        }
                        // When the name runs to the end of the text, the query reads one table and
                        // the result is false.
                        if (p <= length)
                        {
                            // A comma right at p, or one character later, means a table list, and
                            // the result stays true.
                            if ((SQL[p - 1] == ',') || ((p < length) && (SQL[p + 1 - 1] == ',')))
                            {
                                break;
                            }
                            tok = NextSQLToken(SQL, ref p, out str2, tok2);
                            if ((tok >= TSQLToken.stSelect) && (tok <= TSQLToken.stForUpdate))
                            {
                                tok2 = tok;
                            }
                            // Either of two fixed texts found anywhere from p onward also keeps
                            // the result true.
                            if ((p < length) && ((StrUtils.PosEx(TextHelpers.DecodeBase64Unicode("aQBuAG4AZQByACAAagBvAGkAbgAgAA=="), SQL, p) >= 1) || (StrUtils.PosEx(TextHelpers.DecodeBase64Unicode("bwB1AHQAZQByACAAagBvAGkAbgAgAA=="), SQL, p) >= 1)))
                            {
                                break;
                            }
                            // After the token that follows the table, a further stTableName in the
                            // stFrom section keeps the result true. Anything else gives false.
                            tok = NextSQLToken(SQL, ref p, out str2, tok2);
                            if ((tok == TSQLToken.stTableName))
                            {
                                break;
                            }
                        }
                        flag = false;
                        break;
                    }
                }
                while ((tok2 == TSQLToken.stFrom) && (tok != TSQLToken.stTableName) && (tok != TSQLToken.stEnd));
            }
            return flag;
        }

        /// <summary>
        /// Parses SQL with ParseSQL of a temporary TParams, which is freed in the finally block
        /// even if parsing throws. The leading spaces of the parsed text are stripped while more
        /// than one character remains, and the first six characters are lowercased and compared
        /// with fixed statement texts. One match returns true directly. For the others, the
        /// original SQL is scanned, and the result is true exactly when an stWhere token appears.
        /// </summary>
        public static bool SQLRequiresParams([In] string SQL)
        {
            TSQLToken b;
            bool c;
            TParams parameters = new TParams((MarshalByRefObject) null);
            try
            {
                string str;
                int num;
                string sqlText = parameters.ParseSQL(SQL, false);
                while ((((sqlText != null) ? sqlText.Length : 0) > 1) && (sqlText[0] == ' '))
                {
                    sqlText = Elrevia.Delphi.Units.System.bdn(sqlText, 2, ((sqlText != null) ? sqlText.Length : 0) - 1);
                }
                string expression = Elrevia.Delphi.Units.System.bdn(sqlText, 1, 6);
                string str3;
                if ((Elrevia.Delphi.Units.System.bdb(expression, null) != 0))
                {
                    str3 = expression.ToLower();
                }
                else
                {
                    str3 = "";
                }
                sqlText = str3;
                c = Elrevia.Delphi.Units.System.bdb(sqlText, TextHelpers.DecodeBase64Unicode("aQBuAHMAZQByAHQA")) == 0;
                if (!c && ((Elrevia.Delphi.Units.System.bdb(sqlText, TextHelpers.DecodeBase64Unicode("")) == 0) || (Elrevia.Delphi.Units.System.bdb(sqlText, TextHelpers.DecodeBase64Unicode("dQBwAGQAYQB0AGUA")) == 0) || (Elrevia.Delphi.Units.System.bdb(sqlText, TextHelpers.DecodeBase64Unicode("")) == 0)))
                {
                    b = TSQLToken.stUnknown;
                    num = 1;
                    do
                    {
                        // b is passed back as the current section, so each token is classified in
                        // the context of the one before it.
                        b = NextSQLToken(SQL, ref num, out str, b);
                        c = b == TSQLToken.stWhere;
                    }
                    while (!c && (b != TSQLToken.stEnd));
                }
            }
            finally
            {
                parameters.Free();
            }
            return c;
        }

        /// <summary>
        /// Scans to the stOrderBy token, then collects the ordering fields into a new TIndexDef for
        /// as long as the section stays stOrderBy. Names and 1-based column numbers that
        /// DataSet.FindField resolves are appended to Fields. An stDescending token marks the most
        /// recently accepted field in DescFields. With no stOrderBy token, or no field accepted,
        /// the result is null.
        /// </summary>
        public static TIndexDef GetIndexForOrderBy([In] string SQL, TDataSet DataSet)
        {
            TSQLToken b;
            TSQLToken expression;
            TIndexDef def2 = null;
            int num2;
            string str;
            int p = 1;
            expression = TSQLToken.stUnknown;
            do
            {
                b = NextSQLToken(SQL, ref p, out str, expression);
                if ((b >= TSQLToken.stSelect) && (b <= TSQLToken.stForUpdate))
                {
                    expression = b;
                }
            }
            while (((b != TSQLToken.stOrderBy) && (b != TSQLToken.stEnd)));
            if ((b == TSQLToken.stOrderBy))
            {
                def2 = new TIndexDef((TCollection) null);
                string str4 = "";
                try
                {
                    string Name = "";
                    do
                    {
                        b = NextSQLToken(SQL, ref p, out str, expression);
                        if ((b >= TSQLToken.stSelect) && (b <= TSQLToken.stForUpdate))
                        {
                            expression = b;
                            continue;
                        }
                        switch (b)
                        {
                            case TSQLToken.stFieldName:
                                Name = str;
                                if ((DataSet.FindField(Name) != null))
                                {
                                    def2.Fields = AppendFieldName(def2.Fields, Name);
                                    str4 = Name;
                                }
                                break;

                            // Marks str4, the last accepted field. If no field has been accepted
                            // yet, str4 is empty and an empty entry is appended.
                            case TSQLToken.stDescending:
                                def2.DescFields = AppendFieldName(def2.DescFields, str4);
                                break;

                            // A number is a 1-based column position. For example, 2 maps to
                            // Fields[1] when FieldCount is at least 2, and otherwise to
                            // FieldDefs[1] if it exists. Beyond both counts the token is ignored.
                            case TSQLToken.stNumber:
                                num2 = SysUtils.StrToInt(str);
                                if ((DataSet.FieldCount >= num2))
                                {
                                    Name = DataSet.Fields[num2 - 1].FieldName;
                                }
                                else
                                {
                                    if ((DataSet.FieldDefs.Count < num2))
                                    {
                                        break;
                                    }
                                    Name = DataSet.FieldDefs[num2 - 1].Name;
                                }
                                if ((DataSet.FindField(Name) != null))
                                {
                                    def2.Fields = AppendFieldName(def2.Fields, Name);
                                    str4 = Name;
                                }
                                break;
                        }
                    }
                    while (((expression == TSQLToken.stOrderBy) && (b != TSQLToken.stEnd)));
                }
                finally
                {
                    // Also runs on an exception. An index definition with no fields is freed and
                    // null is returned instead.
                    if (Elrevia.Delphi.Units.System.bdb(def2.Fields, "") == 0)
                    {
                        def2.Free();
                        def2 = null;
                    }
                }
            }
            return def2;
        }

        /// <summary>
        /// Joins with a fixed separator only when the list b is not empty. An empty list yields c
        /// alone, so no leading separator appears.
        /// </summary>
        internal static string AppendFieldName([In] string b, [In] string c)
        {
            string str;
            if ((Elrevia.Delphi.Units.System.bdb(b, "") != 0))
            {
                str = b + TextHelpers.DecodeBase64Unicode("OwA=") + c;
            }
            else
            {
                str = c;
            }
            return str;
        }

        /// <summary>
        /// Reads one part of a dotted origin string. b.Caption is the text, b.Width is the 1-based
        /// cursor and b.Height is the length. Leading spaces and dots are skipped, and a '\0'
        /// returns an empty part. A part that begins with '"' runs to the closing quote, while any
        /// other part runs to the next '.'. A backslash copies the next character as it is. For
        /// db.tab."my.col", successive calls give db, tab and my.col.
        /// </summary>
        internal static string ReadOriginPart(ref SizedRecord b)
        {
            int pos = b.Width;
            int count = 1;
            char quote;
            string part = "";
            while (pos <= b.Height)
            {
                char current = b.Caption[pos - 1];
                if ((current != '\0') && (current != ' ') && (current != '.'))
                {
                    break;
                }
                if (current == '\0')
                {
                    return part;
                }
                pos++;
            }
            if (pos <= b.Height)
            {
                quote = '.';
                if ((b.Caption[pos - 1] == '"'))
                {
                    quote = '"';
                    pos++;
                }
                // part is padded to the full length first, so bds can write each kept character at
                // index count - 1. The padding is then cut back to the count - 1 characters
                // actually written.
                part = part.PadRight(b.Height);
                while ((pos <= b.Height) && (b.Caption[pos - 1] != quote) && (b.Caption[pos - 1] != '\0'))
                {
                    if ((b.Caption[pos - 1] == '\\'))
                    {
                        pos++;
                        // A backslash at the very end has nothing to escape, so the cursor steps
                        // back and the backslash itself is copied.
                        if ((pos > b.Height) || (b.Caption[pos - 1] == '\0'))
                        {
                            pos--;
                        }
                    }
                    Elrevia.Delphi.Units.System.bds(ref part, count - 1, b.Caption[pos - 1]);
                    pos++;
                    count++;
                }
                part = part.Substring(0, count - 1);
                if ((quote == '"') && (pos <= b.Height) && (b.Caption[pos - 1] != '\0'))
                {
                    pos++;
                }
                // Saves the cursor so the next call resumes after this part and its closing quote.
                // If only skippable characters remained, Width is left as it was.
                b.Width = pos;
            }
            return part;
        }

        /// <summary>
        /// Reads parts until one is empty or five have been read. The last non-empty part becomes
        /// the field, the one before it the table, and the one before that the database. For
        /// db.tab.col, the parts are db, tab, col and an empty part, so i ends at 3 and drops to 2.
        /// The result is true only when both field and table are non-empty. An empty Origin, or one
        /// with four or more parts, leaves FieldInfo untouched and returns false.
        /// </summary>
        public static bool GetFieldInfo([In] string Origin, ref TFieldInfo FieldInfo)
        {
            SizedRecord b = default(SizedRecord);
            b.Caption = Origin;
            int i = -1;
            string[] parts = new string[5];
            bool flag3 = false;
            if ((Elrevia.Delphi.Units.System.bdb(b.Caption, "") != 0))
            {
                b.Width = 1;
                string str = b.Caption;
                b.Height = (str != null) ? str.Length : 0;
                do
                {
                    i++;
                    parts[i] = ReadOriginPart(ref b);
                }
                while ((Elrevia.Delphi.Units.System.bdb(parts[i], "") != 0) && (i != 4));
                if ((i != 4))
                {
                    // Steps back over the empty part that ended the loop, so i indexes the last
                    // real part.
                    i--;
                    if ((i >= 0))
                    {
                        FieldInfo.OriginalFieldName = parts[i];
                        i--;
                    }
                    else
                    {
                        FieldInfo.OriginalFieldName = "";
                    }
                    if ((i >= 0))
                    {
                        FieldInfo.TableName = parts[i];
                        i--;
                    }
                    else
                    {
                        FieldInfo.TableName = "";
                    }
                    FieldInfo.DatabaseName = (i >= 0) ? parts[i] : "";
                    flag3 = (Elrevia.Delphi.Units.System.bdb(FieldInfo.OriginalFieldName, "") != 0) && (Elrevia.Delphi.Units.System.bdb(FieldInfo.TableName, "") != 0);
                }
            }
            return flag3;
        }

        /// <summary>
        /// Tests bit b of a 64-bit mask of accepted types. Ordinals of 64 or more are rejected
        /// before the shift.
        /// </summary>
        internal static bool IsTextFieldType(TFieldType b)
        {
            return ((int) b < 64) && ((0x20020041DCUL & (1UL << (int) b)) != 0UL);
        }

        /// <summary>
        /// True for ordinals ftDate through ftDateTime inclusive, and for ftTimeStamp.
        /// </summary>
        internal static bool IsDateTimeFieldType(TFieldType b)
        {
            int num;
            if (((b < TFieldType.ftDate) || (b > TFieldType.ftDateTime)) && (b != TFieldType.ftTimeStamp))
            {
                num = 0;
            }
            else
            {
                num = 1;
            }
            return num != 0;
        }

        /// <summary>
        /// Advances c by one and treats the value starting there as unquoted unless it begins with
        /// a single quote. If a fixed text still occurs at or after c, spaces and ')' are skipped
        /// and one token is read in the stValue section. An stUnknown or stFieldName result makes
        /// the value quoted after all, and c is moved back to where it was on entry.
        /// </summary>
        internal static bool IsUnquotedValue(string b, ref int c)
        {
            c = c + 1;
            int length = (b != null) ? b.Length : 0;
            bool result = !((c <= length) && (b[c - 1] == '\''));
            if (result && (c <= length) && (StrUtils.PosEx(TextHelpers.DecodeBase64Unicode("JwA="), b, c) >= 1))
            {
                string token;
                int n = c;
                while ((b[n - 1] == ' ') || (b[n - 1] == ')'))
                {
                    n++;
                }
                TSQLToken tok = NextSQLToken(b, ref n, out token, TSQLToken.stValue);
                if ((tok == TSQLToken.stUnknown) || (tok == TSQLToken.stFieldName))
                {
                    result = false;
                    c = c - 1;
                }
            }
            return result;
        }

        /// <summary>
        /// Copies Len bytes one at a time in ascending order. If the regions overlap with Dest
        /// after Source, bytes are overwritten before they are read. Len of 0 gives (int)(0 - 1) =
        /// (int)0xFFFFFFFF = -1, so the loop runs zero times.
        /// </summary>
        public static void CopyBuffer(nint Source, nint Dest, uint Len)
        {
            int num2 = 0;
            int num = (int) (Len - 1);
            for (int i = num2; i <= num; i += 1)
            {
                Marshal.WriteByte(Dest, i, Marshal.ReadByte(Source, i));
            }
        }

        /// <summary>
        /// Writes Value into each of the first Size bytes. A Size of 0 or less writes nothing.
        /// </summary>
        public static void InitializeBuffer(nint Buffer, int Size, byte Value)
        {
            int num2 = 0;
            int num = Size - 1;
            for (int i = num2; i <= num; i += 1)
            {
                Marshal.WriteByte(Buffer, i, Value);
            }
        }

        /// <summary>
        /// Has an empty body. The static constructor calls it last, after the dependent units have
        /// been initialised.
        /// </summary>
        public static void InitializeStatics()
        {
        }
    }
}
