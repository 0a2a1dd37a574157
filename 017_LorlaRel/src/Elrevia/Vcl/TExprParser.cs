/*
 * Parses a filter, aggregate or default-value expression string into a tree of TExprNode objects,
 * then has TFilterExpr serialize that tree into the byte buffer exposed by FilterData and
 * DataSize. SetExprParams primes the tokenizer with GetNextToken and descends through
 * recursive-descent levels: ParseOrExpr, ParseAndExpr, ParseNotExpr, ParsePredicate,
 * ParseAdditive, ParseMultiplicative and ParsePrimary, each binding tighter than its caller. All
 * levels share the cursor state in StrExpr, Position, TokenStart, TokenText and CurrentToken. Each
 * level expects CurrentToken to already hold the next unconsumed token when it is entered. While
 * building nodes the parser assigns data types and scope kinds (constant, field or aggregate), and
 * raises DatabaseError on type or scope conflicts.
 */
namespace Elrevia.Vcl {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.ComponentModel;
using Elrevia.Delphi;
using FileSystem = Elrevia.Delphi.Units.System;
using SysUtils = Elrevia.Vcl.Units.SysUtils;
using Variants = Elrevia.Vcl.Units.Variants;
using Db = Elrevia.Vcl.Units.Db;
using DBCommon = Elrevia.Vcl.Units.DBCommon;
using DBConsts = Elrevia.Vcl.Units.DBConsts;
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.DBCommon")]
    public partial class TExprParser : IDisposable {
        internal string DecimalSeparator;
        /// <summary>
        /// Node factory and serializer for the current parse. SetExprParams replaces it on every
        /// parse, so nodes from an earlier parse belong to a different instance.
        /// </summary>
        internal TFilterExpr FilterExpr;
        /// <summary>
        /// Fixed 42-byte copy of the caller's map, handed to every TFilterExpr this parser creates.
        /// </summary>
        internal byte[] FieldMap;
        /// <summary>
        /// Expression text, read 1-based: every character access uses StrExpr[index - 1].
        /// </summary>
        internal string StrExpr;
        /// <summary>
        /// 1-based cursor into StrExpr. SetExprParams resets it to 1 before reading the first
        /// token.
        /// </summary>
        internal int Position;
        /// <summary>
        /// Start of the current token. GetNearText quotes the span from TokenStart up to Position,
        /// so equal values mean there is no token text to show.
        /// </summary>
        internal int TokenStart;
        internal string TokenText;
        /// <summary>
        /// Resolved once in the constructor. ParsePrimary matches them through IsKeyword to produce
        /// the constants 1 and 0.
        /// </summary>
        internal string TrueKeyword;
        internal string FalseKeyword;
        /// <summary>
        /// Lookahead token. Each parse level inspects it and calls GetNextToken only when it
        /// consumes the token.
        /// </summary>
        internal TExprToken CurrentToken;
        internal TExprToken SavedToken;
        /// <summary>
        /// Serialized tree from the last completed SetExprParams. It stays null until a parse
        /// finishes.
        /// </summary>
        internal byte[] FilterBuffer;
        /// <summary>
        /// Set while tokenizing. ParsePrimary reads it to type a literal as ftFloat instead of
        /// ftString.
        /// </summary>
        internal bool FloatLiterals;
        /// <summary>
        /// Byte size of FilterBuffer, taken from FilterExpr.FExprBufSize after serialization.
        /// </summary>
        internal int FilterDataLength;
        /// <summary>
        /// Options of the current parse. poExtSyntax gates arithmetic and function calls, and
        /// poAggregate decides which root scope is required.
        /// </summary>
        internal TParserOptions ParserFlags;
        internal string FieldName;
        internal TDataSet DataSet;
        /// <summary>
        /// Passed unchanged to each TFilterExpr the parser creates.
        /// </summary>
        internal TBits DependentFields;
        /// <summary>
        /// Guards Dispose so that FilterExpr is released only once.
        /// </summary>
        protected internal bool Disposed_;
        
        /// <summary>
        /// Copies the map, resolves the keyword strings and creates an initial TFilterExpr. It then
        /// parses Text immediately when the FileSystem.bdb comparison of Text against the literal
        /// is nonzero; otherwise FilterData stays null until SetExprParams is called.
        /// </summary>
        public TExprParser(TDataSet DataSet, [In] string Text, TFilterOptions Options, TParserOptions ParserOptions, [In] string FieldName, TBits DepFields, byte[] FieldMap)
 {
            if (FieldMap != null) {
                FieldMap = (byte[])(FieldMap.Clone());
            }
// The target is always 42 bytes. BlockCopy fills it from the incoming map, so that map must hold
// at least 42 bytes.
this.FieldMap = new byte[42];
            DecimalSeparator = SysUtils.DecimalSeparator;
            Buffer.BlockCopy(FieldMap, 0, this.FieldMap, 0, 42);
// Both keyword texts come from FileSystem.bah lookups against DBConsts using decoded keys, not
// from literals in this code.
TrueKeyword = FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBUAGUAeAB0AFQAcgB1AGUA"));
FalseKeyword = FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBUAGUAeAB0AEYAYQBsAHMAZQA="));
                this.DataSet = DataSet;
                DependentFields = DepFields;
                // SetExprParams replaces this instance whenever it parses, so this one only
                // survives when no text is parsed here.
                FilterExpr = new TFilterExpr(DataSet, Options, ParserOptions, FieldName, DepFields, FieldMap);
                if (FileSystem.bdb(Text, "") != 0) SetExprParams(Text, Options, ParserOptions, FieldName);
        }
        
        /// <summary>
        /// Runs the DBCommon unit's class constructor before any parser is used, because parsing
        /// reads DBCommon members such as ReverseComparisonOps and ArithmeticOps.
        /// </summary>
        static TExprParser() {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.DBCommon).TypeHandle);
        }
        
        /// <summary>
        /// Looks ahead without consuming anything. Starting at Position, it skips characters with
        /// codes 1 through 32 and reports whether the next character is an opening parenthesis. For
        /// the text "F  (" with Position 2, indexes 2 and 3 are skipped and index 4 yields true.
        /// Running off the end yields false.
        /// </summary>
        internal bool NextIsLParen() {
            int Count;
            int NextPos = Position;
            // The loop also stops at a character with code 0, which is not treated as white space.
            while (NextPos <= (StrExpr == null ? 0 : StrExpr.Length) && (StrExpr[NextPos - 1] != (char)0 && StrExpr[NextPos - 1] <= 32)) {
                NextPos = NextPos + 1;
            }
            if (NextPos > (StrExpr == null ? 0 : StrExpr.Length) || StrExpr[NextPos - 1] != '(') Count = 0; else Count = 1;
            return Count != 0;
        }
        
        /// <summary>
        /// Lowest-precedence level. It parses one ParseAndExpr operand, then folds each further
        /// operand into a left-leaning coOR node, so operands a, b and c become OR(OR(a, b), c).
        /// Each new node is typed ftBoolean and takes its scope from both children.
        /// </summary>
        internal TExprNode ParseOrExpr() {
            TExprNode Result = ParseAndExpr();
            while (IsKeyword(TextHelpers.DecodeBase64Unicode("TwBSAA=="))) {
                // Consumes the keyword so that the right operand starts at the following token.
                GetNextToken();
                Result = FilterExpr.NewNode(TExprNodeKind.enOperator, TCANOperator.coOR, Variants.Unassigned(), Result, ParseAndExpr());
                PropagateScope(Result, Result.FLeft, Result.FRight);
                Result.FDataType = TFieldType.ftBoolean;
            }
            return Result;
        }
        
        /// <summary>
        /// Same folding loop as ParseOrExpr, one level tighter, building coAND nodes from
        /// ParseNotExpr operands.
        /// </summary>
        internal TExprNode ParseAndExpr() {
            TExprNode Result = ParseNotExpr();
            while (IsKeyword(TextHelpers.DecodeBase64Unicode("QQBOAEQA"))) {
                GetNextToken();
                Result = FilterExpr.NewNode(TExprNodeKind.enOperator, TCANOperator.coAND, Variants.Unassigned(), Result, ParseNotExpr());
                PropagateScope(Result, Result.FLeft, Result.FRight);
                Result.FDataType = TFieldType.ftBoolean;
            }
            return Result;
        }
        
        /// <summary>
        /// A leading keyword wraps a single predicate in a coNOT node with no right child.
        /// Otherwise the predicate is returned as is, and PropagateScope recomputes its scope from
        /// its own children; leaves have none, so nothing changes for them.
        /// </summary>
        internal TExprNode ParseNotExpr() {
            TExprNode Result;
            if (IsKeyword(TextHelpers.DecodeBase64Unicode("TgBPAFQA"))) {
                GetNextToken();
                Result = FilterExpr.NewNode(TExprNodeKind.enOperator, TCANOperator.coNOT, Variants.Unassigned(), ParsePredicate(), null);
                Result.FDataType = TFieldType.ftBoolean;
            } else Result = ParsePredicate();
            PropagateScope(Result, Result.FLeft, Result.FRight);
            return Result;
        }
        
        /// <summary>
        /// Parses an additive expression. If a comparison, LIKE, null-test or IN token follows, it
        /// wraps that expression in a boolean operator node; otherwise the additive result is
        /// returned unchanged. It also aligns operand types so that constants are read as the type
        /// of the field or date value they meet.
        /// </summary>
        internal TExprNode ParsePredicate() {
            TExprNode Result;
            TExprNode Left;
            TExprNode Right;
            TCANOperator Operator;
            Result = ParseAdditive();
            if (CurrentToken >= TExprToken.etEQ && CurrentToken <= TExprToken.etLT || (CurrentToken == TExprToken.etLIKE || CurrentToken == TExprToken.etISNULL || CurrentToken == TExprToken.etISNOTNULL || CurrentToken == TExprToken.etIN)) {
                switch (CurrentToken) {
                        case TExprToken.etEQ: case TExprToken.etNE: 
                        case TExprToken.etGE: case TExprToken.etLE: 
                        case TExprToken.etGT: case TExprToken.etLT: 
                    // Relies on etEQ through etLT being consecutive and in the order of the
                    // ReverseComparisonOps table. etEQ reads index 0, the next token index 1, and
                    // so on up to etLT.
                    Operator = DBCommon.ReverseComparisonOps[(int)CurrentToken - (int)TExprToken.etEQ];break;
                        case TExprToken.etLIKE: 
                    Operator = TCANOperator.coLIKE;break;
                        case TExprToken.etISNULL: 
                    Operator = TCANOperator.coISBLANK;break;
                        case TExprToken.etISNOTNULL: 
                    Operator = TCANOperator.coNOTBLANK;break;
                        case TExprToken.etIN: 
                    Operator = TCANOperator.coIN;break;
                    default: 
                    Operator = TCANOperator.coNOTDEFINED;
                        break;
                }
                // Consumes the operator token before the right side is read.
                GetNextToken();
                Left = Result;
                if (Operator == TCANOperator.coIN) {
                    // IN needs an opening parenthesis. Each list item is parsed with the full
                    // ParseOrExpr, so an item can be any expression.
                    if (CurrentToken != TExprToken.etLParen) Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBMAFAAYQByAGUAbgA=")), new object[] {GetNearText()}, null);
                    GetNextToken();
                    // The IN node keeps the tested expression as its left child and stores the
                    // list items in FArgs instead of a right child.
                    Result = FilterExpr.NewNode(TExprNodeKind.enOperator, TCANOperator.coIN, Variants.Unassigned(), Left, null);
                    Result.FDataType = TFieldType.ftBoolean;
                    // A closing parenthesis right after the opening one means an empty list, which
                    // the else branch rejects with DatabaseError.
                    if (CurrentToken != TExprToken.etRParen) {
                        Result.FArgs = new TList();
                        do {
                            Right = ParseOrExpr();
                            // A date-time tested value retypes every item, so string literals in
                            // the list are read as that date or time type.
                            if (DBCommon.IsDateTimeFieldType(Left.FDataType)) Right.FDataType = Left.FDataType;
                            Result.FArgs.Add(Right);
                            // Every item must be followed by a comma or the closing parenthesis.
                            if (CurrentToken != TExprToken.etComma && CurrentToken != TExprToken.etRParen) Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBSAFAAYQByAGUAbgBPAHIAQwBvAG0AbQBhAA==")), new object[] {GetNearText()}, null);
                            if (CurrentToken == TExprToken.etComma) GetNextToken();
                        } while (!(CurrentToken == TExprToken.etRParen || CurrentToken == TExprToken.etEnd));
                        // A list cut off by etEnd instead of a closing parenthesis raises
                        // DatabaseError here.
                        if (CurrentToken != TExprToken.etRParen) Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBSAFAAYQByAGUAbgA=")), new object[] {GetNearText()}, null);
                        GetNextToken();
                    } else Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEUAbQBwAHQAeQBJAG4ATABpAHMAdAA=")), null);
                } else {
                    // Null tests take no right operand, so Right stays null for coISBLANK and
                    // coNOTBLANK.
                    if (Operator != TCANOperator.coISBLANK && Operator != TCANOperator.coNOTBLANK) Right = ParseAdditive();
                    else Right = null;
                    Result = FilterExpr.NewNode(TExprNodeKind.enOperator, Operator, Variants.Unassigned(), Left, Right);
                    if (Right != null) {
                        // When a field meets a constant, the constant takes the field's type and
                        // size. For Field = '12' on an integer field, the literal node becomes
                        // integer-typed.
                        if (Left.FKind == TExprNodeKind.enField && Right.FKind == TExprNodeKind.enConst) {
                            Right.FDataType = Left.FDataType;
                            Right.FDataSize = Left.FDataSize;
                        } else if (Right.FKind == TExprNodeKind.enField && Left.FKind == TExprNodeKind.enConst) {
                            Left.FDataType = Right.FDataType;
                            Left.FDataSize = Right.FDataSize;
                        }
                    }
                    // LIKE with a blob-family left side is allowed, and a constant pattern is then
                    // typed as a string. Any other operator apart from the null tests raises
                    // DatabaseError when either side has a bytes or blob-family type.
                    if ((Left.FDataType >= TFieldType.ftBlob && Left.FDataType <= TFieldType.ftTypedBinary || Left.FDataType == TFieldType.ftOraBlob || Left.FDataType == TFieldType.ftOraClob) && Operator == TCANOperator.coLIKE) {
                        if (Right.FKind == TExprNodeKind.enConst) Right.FDataType = TFieldType.ftString;
                    } else if (Operator != TCANOperator.coISBLANK && Operator != TCANOperator.coNOTBLANK) {
                        if (Left.FDataType == TFieldType.ftBytes || Left.FDataType >= TFieldType.ftBlob && Left.FDataType <= TFieldType.ftTypedBinary || Left.FDataType == TFieldType.ftOraBlob || Left.FDataType == TFieldType.ftOraClob
                            || Right != null && (Right.FDataType == TFieldType.ftBytes || Right.FDataType >= TFieldType.ftBlob && Right.FDataType <= TFieldType.ftTypedBinary || Right.FDataType == TFieldType.ftOraBlob || Right.FDataType == TFieldType.ftOraClob))
                            Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFQAeQBwAGUATQBpAHMA")), null);
                    }
                    Result.FDataType = TFieldType.ftBoolean;
                    if (Right != null) {
                        // A string-family side compared with a date-time side is retyped to that
                        // date-time type, whichever side it is on.
                        if (DBCommon.IsDateTimeFieldType(Left.FDataType) && (Right.FDataType == TFieldType.ftString || Right.FDataType == TFieldType.ftFixedChar || Right.FDataType == TFieldType.ftWideString || Right.FDataType == TFieldType.ftGuid)) {
                            Right.FDataType = Left.FDataType;
                        } else if (DBCommon.IsDateTimeFieldType(Right.FDataType) && (Left.FDataType == TFieldType.ftString || Left.FDataType == TFieldType.ftFixedChar || Left.FDataType == TFieldType.ftWideString || Left.FDataType == TFieldType.ftGuid)) {
                            Left.FDataType = Right.FDataType;
                        }
                    }
                    // Mixing a field-scoped side with an aggregate-scoped side raises
                    // DatabaseError inside PropagateScope.
                    PropagateScope(Result, Left, Right);
                }
            }
            return Result;
        }
        
        /// <summary>
        /// Folds etADD and etSUB operators left to right over ParseMultiplicative operands. Any
        /// such operator without poExtSyntax raises DatabaseError. The node type comes from
        /// ResolveArithmeticType, which can also retype constant children.
        /// </summary>
        internal TExprNode ParseAdditive() {
            TExprNode Result = ParseMultiplicative();
            while (CurrentToken >= TExprToken.etADD && CurrentToken <= TExprToken.etSUB) {
                if ((ParserFlags & TParserOptions.poExtSyntax) == 0) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBBAHIAaQB0AGgA")), null);
                // The table is indexed from etADD: etADD reads index 0 and the following token
                // reads index 1.
                TCANOperator Operator = DBCommon.ArithmeticOps[(int)CurrentToken - (int)TExprToken.etADD];
                TExprNode Left = Result;
                GetNextToken();
                TExprNode Right = ParseMultiplicative();
                Result = FilterExpr.NewNode(TExprNodeKind.enOperator, Operator, Variants.Unassigned(), Left, Right);
                ResolveArithmeticType(Result);
                PropagateScope(Result, Left, Right);
            }
            return Result;
        }
        
        /// <summary>
        /// Same loop as ParseAdditive for etMUL through etDIV, over ParsePrimary operands.
        /// </summary>
        internal TExprNode ParseMultiplicative() {
            TExprNode Result = ParsePrimary();
            while (CurrentToken >= TExprToken.etMUL && CurrentToken <= TExprToken.etDIV) {
                if ((ParserFlags & TParserOptions.poExtSyntax) == 0) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBBAHIAaQB0AGgA")), null);
                // The index is still taken relative to etADD, so these tokens read the
                // ArithmeticOps entries that follow the additive ones.
                TCANOperator Operator = DBCommon.ArithmeticOps[(int)CurrentToken - (int)TExprToken.etADD];
                TExprNode Left = Result;
                GetNextToken();
                TExprNode Right = ParsePrimary();
                Result = FilterExpr.NewNode(TExprNodeKind.enOperator, Operator, Variants.Unassigned(), Left, Right);
                ResolveArithmeticType(Result);
                PropagateScope(Result, Left, Right);
            }
            return Result;
        }
        
        /// <summary>
        /// Builds a leaf, a function call or a parenthesized subtree from CurrentToken. Every case
        /// ends by consuming one more token through the shared GetNextToken, which for a call or a
        /// parenthesis is the closing parenthesis.
        /// </summary>
        internal TExprNode ParsePrimary() {
            TExprNode Result;
            string FuncName;
            switch (CurrentToken) {
                // A symbol counts as a function call only under poExtSyntax, when a parenthesis
                // follows and IsAggregateName accepts it. Otherwise it is tested against the
                // keyword that yields a Null constant, then the true and false keywords, and
                // finally becomes a field reference.
                case TExprToken.etSymbol: if ((ParserFlags & TParserOptions.poExtSyntax) != 0 && NextIsLParen() && IsAggregateName(TokenText)) {
                        FuncName = TokenText;
                        GetNextToken();
                        if (CurrentToken != TExprToken.etLParen) Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBMAFAAYQByAGUAbgA=")), new object[] {GetNearText()}, null);
                        GetNextToken();
                        // A star right after the opening parenthesis of the name tested here is
                        // consumed, and FuncName is replaced by a separate marker name before the
                        // node is built.
                        if (SysUtils.CompareText(FuncName, TextHelpers.DecodeBase64Unicode("YwBvAHUAbgB0AA==")) == 0 && CurrentToken == TExprToken.etMUL) {
                            FuncName = TextHelpers.DecodeBase64Unicode("");
                            GetNextToken();
                        }
                        // The function name is stored in FData, where ResolveFunctionType reads it
                        // back.
                        Result = FilterExpr.NewNode(TExprNodeKind.enFunc, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit(FuncName), null, null);
                        // An immediately closing parenthesis leaves FArgs null. Otherwise the
                        // arguments are parsed with full ParseOrExpr, each followed by a comma or
                        // the closing parenthesis.
                        if (CurrentToken != TExprToken.etRParen) {
                            Result.FArgs = new TList();
                            do {
                                Result.FArgs.Add(ParseOrExpr());
                                if (CurrentToken != TExprToken.etComma && CurrentToken != TExprToken.etRParen) Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBSAFAAYQByAGUAbgBPAHIAQwBvAG0AbQBhAA==")), new object[] {GetNearText()}, null);
                                if (CurrentToken == TExprToken.etComma) GetNextToken();
                            } while (!(CurrentToken == TExprToken.etRParen || CurrentToken == TExprToken.etEnd));
                        } else Result.FArgs = null;
                        ResolveFunctionType(Result);
                    } else if (IsKeyword(TextHelpers.DecodeBase64Unicode("TgBVAEwATAA="))) {
                        Result = FilterExpr.NewNode(TExprNodeKind.enConst, TCANOperator.coNOTDEFINED, Variants.Null(), null, null);
                        Result.FScopeKind = TExprScopeKind.skConst;
                    } else if (IsKeyword(TrueKeyword)) {
                        Result = FilterExpr.NewNode(TExprNodeKind.enConst, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit((sbyte)1), null, null);
                        Result.FScopeKind = TExprScopeKind.skConst;
                    } else if (IsKeyword(FalseKeyword)) {
                        Result = FilterExpr.NewNode(TExprNodeKind.enConst, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit((sbyte)0), null, null);
                        Result.FScopeKind = TExprScopeKind.skConst;
                    } else {
                        Result = FilterExpr.NewNode(TExprNodeKind.enField, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit(TokenText), null, null);
                        Result.FScopeKind = TExprScopeKind.skField;
                    }
                    break;
                // A name token always becomes a field reference.
                case TExprToken.etName: Result = FilterExpr.NewNode(TExprNodeKind.enField, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit(TokenText), null, null);
                    Result.FScopeKind = TExprScopeKind.skField;
                    break;
                case TExprToken.etLiteral: Result = FilterExpr.NewNode(TExprNodeKind.enConst, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit(TokenText), null, null);
                    // The scope statement after the else runs in both cases, so every literal gets
                    // skConst.
                    if (FloatLiterals) Result.FDataType = TFieldType.ftFloat;
                    else Result.FDataType = TFieldType.ftString;Result.FScopeKind = TExprScopeKind.skConst;
                    break;
                // Parenthesized subexpression. The closing parenthesis is only checked here and is
                // consumed by the shared GetNextToken below.
                case TExprToken.etLParen: GetNextToken();
                    Result = ParseOrExpr();
                    if (CurrentToken != TExprToken.etRParen) Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBSAFAAYQByAGUAbgA=")), new object[] {GetNearText()}, null);
                    break;
                // Any other token raises DatabaseError quoting the nearby text.
                default: Db.DatabaseErrorFmt(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEUAeABwAGUAYwB0AGUAZAA=")), new object[] {GetNearText()}, null);Result = null;
                    break;
            }
            GetNextToken();
            return Result;
        }
        
        /// <summary>
        /// Produces the text quoted in parse errors. It takes the span from TokenStart with length
        /// Position - TokenStart through FileSystem.bdn and wraps it in the same decoded delimiter
        /// on both sides. When the span is empty (Position equals TokenStart), it returns a
        /// resource string instead.
        /// </summary>
        internal string GetNearText() {
            string Result;
            if (Position == TokenStart) Result = FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwB0AGgAaQBuAGcA"));
            else {
                Result = FileSystem.bdn(StrExpr, TokenStart, Position - TokenStart);
                Result = TextHelpers.DecodeBase64Unicode("JwA=") + Result + TextHelpers.DecodeBase64Unicode("JwA=");
            }
            return Result;
        }
        
        /// <summary>
        /// True only when the current token is a symbol whose text CompareText reports equal to S.
        /// Name, literal and operator tokens never match.
        /// </summary>
        internal bool IsKeyword([In] string S) {
            bool Count;
            if (CurrentToken != TExprToken.etSymbol || SysUtils.CompareText(TokenText, S) != 0) Count = false; else Count = true;
            return Count;
        }
        
        /// <summary>
        /// True when S compares equal to any of the twenty decoded names. ParsePrimary treats a
        /// symbol as a call only when this holds and NextIsLParen also holds.
        /// </summary>
        internal bool IsAggregateName([In] string S) {
            bool Count;
            if (SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("VQBQAFAARQBSAA==")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("TABPAFcARQBSAA==")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("UwBVAEIAUwBUAFIASQBOAEcA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("VABSAEkATQA=")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("VABSAEkATQBMAEUARgBUAA==")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("VABSAEkATQBSAEkARwBIAFQA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("WQBFAEEAUgA=")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("TQBPAE4AVABIAA==")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("RABBAFkA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("SABPAFUAUgA=")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("TQBJAE4AVQBUAEUA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("UwBFAEMATwBOAEQA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("RwBFAFQARABBAFQARQA=")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("RABBAFQARQA=")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("VABJAE0ARQA=")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("UwBVAE0A")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("TQBJAE4A")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("TQBBAFgA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("QQBWAEcA")) != 0 && SysUtils.CompareText(S, TextHelpers.DecodeBase64Unicode("QwBPAFUATgBUAA==")) != 0) Count = false; else Count = true;
            return Count;
        }
        
        /// <summary>
        /// Sets the result type and scope of a function node from the name stored in FData. The
        /// type defaults to ftString. A name matching none of the groups below keeps that type and
        /// the first argument's scope.
        /// </summary>
        internal void ResolveFunctionType(TExprNode Node) {
            Node.FDataType = TFieldType.ftString;
            string UpperName = Variants.VarToStr(Node.FData);
            // Except for the two names tested here, a function with no arguments raises
            // DatabaseError before any argument is read.
            if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("")) != 0 && SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("RwBFAFQARABBAFQARQA=")) != 0) {
                if (Node.FArgs == null || Node.FArgs.Count == 0) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFQAeQBwAGUATQBpAHMA")), null);
            }
            if (Node.FArgs != null && Node.FArgs.Count > 0) Node.FScopeKind = ((TExprNode)(Node.FArgs[0])).FScopeKind;
            // The first pair of names gives a float aggregate, the next pair copies the first
            // argument's type as an aggregate, and the third pair gives an integer aggregate.
            if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("UwBVAE0A")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("QQBWAEcA")) == 0) {
                Node.FDataType = TFieldType.ftFloat;
                Node.FScopeKind = TExprScopeKind.skAgg;
            } else if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("TQBJAE4A")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("TQBBAFgA")) == 0) {
                Node.FDataType = ((TExprNode)(Node.FArgs[0])).FDataType;
                Node.FScopeKind = TExprScopeKind.skAgg;
            } else if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("QwBPAFUATgBUAA==")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("")) == 0) {
                Node.FDataType = TFieldType.ftInteger;
                Node.FScopeKind = TExprScopeKind.skAgg;
            } else if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("WQBFAEEAUgA=")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("TQBPAE4AVABIAA==")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("RABBAFkA")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("SABPAFUAUgA=")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("TQBJAE4AVQBUAEUA")) == 0 || SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("UwBFAEMATwBOAEQA")) == 0) {
                Node.FDataType = TFieldType.ftInteger;
                Node.FScopeKind = ((TExprNode)(Node.FArgs[0])).FScopeKind;
            } else if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("RwBFAFQARABBAFQARQA=")) == 0) {
                Node.FDataType = TFieldType.ftDateTime;
                Node.FScopeKind = TExprScopeKind.skConst;
            } else if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("RABBAFQARQA=")) == 0) {
                Node.FDataType = TFieldType.ftDate;
                Node.FScopeKind = ((TExprNode)(Node.FArgs[0])).FScopeKind;
            } else if (SysUtils.CompareText(UpperName, TextHelpers.DecodeBase64Unicode("VABJAE0ARQA=")) == 0) {
                Node.FDataType = TFieldType.ftTime;
                Node.FScopeKind = ((TExprNode)(Node.FArgs[0])).FScopeKind;
            }
        }
        
        /// <summary>
        /// Tries the rules in order and stops at the first match. Two text-typed sides give
        /// ftFloat. Two string-family sides joined by coADD give ftString. A date-time plus text
        /// gives ftDateTime, and a date-time minus text keeps the left type. Two date-times
        /// subtracted give ftFloat. A string minus a date-time, or a string constant with text,
        /// retypes the left child. Anything else raises DatabaseError.
        /// </summary>
        internal void ResolveArithmeticType(TExprNode Node) {
            if (DBCommon.IsTextFieldType(Node.FLeft.FDataType) && DBCommon.IsTextFieldType(Node.FRight.FDataType)) Node.FDataType = TFieldType.ftFloat;
            else if ((Node.FLeft.FDataType == TFieldType.ftString || Node.FLeft.FDataType == TFieldType.ftFixedChar || Node.FLeft.FDataType == TFieldType.ftWideString || Node.FLeft.FDataType == TFieldType.ftGuid)
                && (Node.FRight.FDataType == TFieldType.ftString || Node.FRight.FDataType == TFieldType.ftFixedChar || Node.FRight.FDataType == TFieldType.ftWideString || Node.FRight.FDataType == TFieldType.ftGuid)
                && Node.FOperator == TCANOperator.coADD) Node.FDataType = TFieldType.ftString;
            else if (DBCommon.IsDateTimeFieldType(Node.FLeft.FDataType) && DBCommon.IsTextFieldType(Node.FRight.FDataType) && Node.FOperator == TCANOperator.coADD) Node.FDataType = TFieldType.ftDateTime;
            else if (DBCommon.IsDateTimeFieldType(Node.FLeft.FDataType) && DBCommon.IsTextFieldType(Node.FRight.FDataType) && Node.FOperator == TCANOperator.coSUB) Node.FDataType = Node.FLeft.FDataType;
            else if (DBCommon.IsDateTimeFieldType(Node.FLeft.FDataType) && DBCommon.IsDateTimeFieldType(Node.FRight.FDataType) && Node.FOperator == TCANOperator.coSUB) Node.FDataType = TFieldType.ftFloat;
            else if ((Node.FLeft.FDataType == TFieldType.ftString || Node.FLeft.FDataType == TFieldType.ftFixedChar || Node.FLeft.FDataType == TFieldType.ftWideString || Node.FLeft.FDataType == TFieldType.ftGuid)
                && DBCommon.IsDateTimeFieldType(Node.FRight.FDataType) && Node.FOperator == TCANOperator.coSUB) {
                // The string side is read as the right side's date-time type, and the difference
                // is typed as float.
                Node.FLeft.FDataType = Node.FRight.FDataType;
                Node.FDataType = TFieldType.ftFloat;
            } else if ((Node.FLeft.FDataType == TFieldType.ftString || Node.FLeft.FDataType == TFieldType.ftFixedChar || Node.FLeft.FDataType == TFieldType.ftWideString || Node.FLeft.FDataType == TFieldType.ftGuid)
                && DBCommon.IsTextFieldType(Node.FRight.FDataType) && Node.FLeft.FKind == TExprNodeKind.enConst) {
                // Only the constant operand is retyped to ftDateTime. The node's own type is left
                // as NewNode created it.
                Node.FLeft.FDataType = TFieldType.ftDateTime;
            } else Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFQAeQBwAGUATQBpAHMA")), null);
        }
        
        /// <summary>
        /// Combines child scopes into Node. With only a left child, Node copies its scope. With two
        /// children, field mixed with aggregate raises DatabaseError, two constants give constant,
        /// any aggregate gives aggregate, and any field gives field, so constant plus field yields
        /// field. With no children, or when no rule matches, Node's scope is left unchanged.
        /// </summary>
        internal void PropagateScope(TExprNode Node, TExprNode Left, TExprNode Right) {
            if (Left != null || Right != null) {
                if (Right == null) Node.FScopeKind = Left.FScopeKind;
                else {
                    if ((Left.FScopeKind == TExprScopeKind.skField && Right.FScopeKind == TExprScopeKind.skAgg) || (Left.FScopeKind == TExprScopeKind.skAgg && Right.FScopeKind == TExprScopeKind.skField)) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEIAYQBkAFMAYwBvAHAAZQA=")), null);
                    if (Left.FScopeKind == TExprScopeKind.skConst && Right.FScopeKind == TExprScopeKind.skConst) Node.FScopeKind = TExprScopeKind.skConst;
                    else if (Left.FScopeKind == TExprScopeKind.skAgg || Right.FScopeKind == TExprScopeKind.skAgg) Node.FScopeKind = TExprScopeKind.skAgg;
                    else if (Left.FScopeKind == TExprScopeKind.skField || Right.FScopeKind == TExprScopeKind.skField) Node.FScopeKind = TExprScopeKind.skField;
                }
            }
        }
        
        /// <summary>
        /// FreeAndNil works on a local copy, so the result is written back to FilterExpr
        /// afterwards.
        /// </summary>
        public virtual void Dispose() {
            if (!Disposed_) {
                object Expr = FilterExpr;
                SysUtils.FreeAndNil(ref Expr);
                FilterExpr = Expr as TFilterExpr;
                Disposed_ = true;
            }
        }
        
        /// <summary>
        /// Runs a complete parse. It resets the cursor and the TFilterExpr, builds the tree, checks
        /// termination, scope and type rules for the given options, and stores the serialized
        /// buffer and its size. Any failed check raises DatabaseError before FilterBuffer is
        /// updated.
        /// </summary>
        public void SetExprParams([In] string Text, TFilterOptions Options, TParserOptions ParserOptions, [In] string FieldName) {
            ParserFlags = ParserOptions;
            if (FilterExpr != null) FilterExpr.Free();
            FilterExpr = new TFilterExpr(DataSet, Options, ParserOptions, FieldName, DependentFields, FieldMap);
            StrExpr = Text;
            // Position starts at 1 because StrExpr is read 1-based. GetNextToken must run before
            // ParseOrExpr so that CurrentToken holds the first token.
            Position = 1;
            this.FieldName = FieldName;
            GetNextToken();
            TExprNode Node = ParseOrExpr();
            // Tokens left over after a complete expression raise DatabaseError.
            if (CurrentToken != TExprToken.etEnd) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFQAZQByAG0AaQBuAGEAdABpAG8AbgA=")), null);
            // With poAggregate the root must have aggregate scope. Without it an aggregate root is
            // rejected, so a plain filter cannot use aggregate functions.
            if ((ParserFlags & TParserOptions.poAggregate) != 0 && Node.FScopeKind != TExprScopeKind.skAgg) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwB0AEEAZwBnAA==")), null);
            if ((ParserFlags & TParserOptions.poAggregate) == 0 && Node.FScopeKind == TExprScopeKind.skAgg) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAE4AbwBBAGcAZwBGAGkAbAB0AGUAcgA=")), null);
            // For a default expression, the value is checked against the type of the field named
            // FieldName and wrapped in a coASSIGN node with that field as its right child. A
            // string-family value is first retyped to a date-time or boolean field type. After
            // that the two types must both be date-time, both text, both string-family or both
            // boolean, or DatabaseError is raised.
            if ((ParserOptions & TParserOptions.poDefaultExpr) != 0) {
                TExprNode FieldNode = FilterExpr.NewNode(TExprNodeKind.enField, TCANOperator.coNOTDEFINED, VariantHelper.op_Implicit(this.FieldName), null, null);
                if ((DBCommon.IsDateTimeFieldType(FieldNode.FDataType) || FieldNode.FDataType == TFieldType.ftBoolean) && (Node.FDataType == TFieldType.ftString || Node.FDataType == TFieldType.ftFixedChar || Node.FDataType == TFieldType.ftWideString || Node.FDataType == TFieldType.ftGuid)) Node.FDataType = FieldNode.FDataType;
                if (!DBCommon.IsDateTimeFieldType(FieldNode.FDataType) || !DBCommon.IsDateTimeFieldType(Node.FDataType)) {
                    if (!DBCommon.IsTextFieldType(FieldNode.FDataType) || !DBCommon.IsTextFieldType(Node.FDataType)) {
                        if (!((FieldNode.FDataType == TFieldType.ftString || FieldNode.FDataType == TFieldType.ftFixedChar || FieldNode.FDataType == TFieldType.ftWideString || FieldNode.FDataType == TFieldType.ftGuid)
                            && (Node.FDataType == TFieldType.ftString || Node.FDataType == TFieldType.ftFixedChar || Node.FDataType == TFieldType.ftWideString || Node.FDataType == TFieldType.ftGuid))) {
                            if (FieldNode.FDataType != TFieldType.ftBoolean || Node.FDataType != TFieldType.ftBoolean) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFQAeQBwAGUATQBpAHMA")), null);
                        }
                    }
                }
                Node = FilterExpr.NewNode(TExprNodeKind.enOperator, TCANOperator.coASSIGN, Variants.Unassigned(), Node, FieldNode);
            }
            // A plain filter, neither aggregate nor default, must have an ftBoolean root.
            if ((ParserFlags & TParserOptions.poAggregate) == 0 && (ParserOptions & TParserOptions.poDefaultExpr) == 0 && Node.FDataType != TFieldType.ftBoolean) Db.DatabaseError(FileSystem.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEkAbgBjAG8AcgByAGUAYwB0AA==")), null);
            // Serialization runs only after every check has passed. The size is read from
            // FilterExpr after GetFilterData has filled it.
            FilterBuffer = FilterExpr.GetFilterData(Node);
            FilterDataLength = FilterExpr.FExprBufSize;
        }
        
        /// <summary>
        /// Buffer from the last completed SetExprParams, or null if nothing has been parsed.
        /// </summary>
        [Browsable(false)]
        public byte[] FilterData {
            get { byte[] Result = FilterBuffer;
                return Result; }
        }
        
        /// <summary>
        /// Byte length recorded with FilterData.
        /// </summary>
        [Browsable(false)]
        public int DataSize {
            get { int Result = FilterDataLength;
                return Result; }
        }
        
        public void Free() {
            TObjectHelper.Free(this);
        }
        
        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType() {
            return TObjectHelper.ClassType(this);
        }
        
        /// <summary>
        /// Class-level queries take the ExprParserMeta reference as Self and delegate to
        /// TObjectHelper.
        /// </summary>
        [TMethod(4u)]
        public static string ClassName(ExprParserMeta Self) {
            return TObjectHelper.ClassName(Self);
        }
        
        [TMethod(4u)]
        public static bool ClassNameIs(ExprParserMeta Self, [In] string Name) {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        
        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(ExprParserMeta Self) {
            return TObjectHelper.ClassParent(Self);
        }
        
        [TMethod(4u)]
        public static Type ClassInfo(ExprParserMeta Self) {
            return TObjectHelper.ClassInfo(Self);
        }
        
        [TMethod(4u)]
        public static bool InheritsFrom(ExprParserMeta Self, ClassRef AClass) {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        
        [TMethod(4u)]
        public static MemberInfo MethodAddress(ExprParserMeta Self, [In] string AName) {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        
        [TMethod(4u)]
        public static string MethodName(ExprParserMeta Self, MemberInfo ACode) {
            return TObjectHelper.MethodName(Self, ACode);
        }
        
        public object FieldAddress([In] string AName) {
            return TObjectHelper.FieldAddress(this, AName);
        }
        
        public void Dispatch(ref object Message) {
            TObjectHelper.Dispatch(this, ref Message);
        }
        
        /// <summary>
        /// Advances Range.First past characters with codes of 256 or above and past those that
        /// FileSystem.bck reports for CharSet. It stops at the first other character or once First
        /// passes Second. Range is passed by reference, so the caller sees the new start. An empty
        /// range, with First greater than Second, is left as is.
        /// </summary>
        private static void PeekWhiteSpace([In] TExprParser Parser, [In] ref App.Pairs.IntPair Range, byte[] CharSet) {
            if (Range.First <= Range.Second) {
                do {
                    if (Parser.StrExpr[Range.First - 1] >= (char)256 || FileSystem.bck(CharSet, Parser.StrExpr[Range.First - 1], 32)) Range.First = Range.First + 1;
                    else break;
                } while (Range.First <= Range.Second);
            }
        }
        
        /// <summary>
        /// Class reference for TExprParser. Its static constructor runs TExprParser's class
        /// constructor, and Instance is a shared reference object.
        /// </summary>
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class ExprParserMeta : ClassRef {
            public static ExprParserMeta Instance = new ExprParserMeta();
            
            public ExprParserMeta() {
                FInstanceTypeHandle = typeof(TExprParser).TypeHandle;
            }
            
            static ExprParserMeta() {
                RuntimeHelpers.RunClassConstructor(typeof(TExprParser).TypeHandle);
            }
            
            /// <summary>
            /// Clones FieldMap when one is given and forwards all arguments to the TExprParser
            /// constructor, which parses Text immediately when the FileSystem.bdb check is nonzero.
            /// </summary>
            public virtual object CreateParser(TDataSet DataSet, [In] string Text, TFilterOptions Options, TParserOptions ParserOptions, [In] string FieldName, TBits DepFields, byte[] FieldMap) {
                if (FieldMap != null) {
                    FieldMap = (byte[])(FieldMap.Clone());
                }
object Result = new TExprParser(DataSet, Text, Options, ParserOptions, FieldName, DepFields, FieldMap);
                return Result;
            }
        }
    }
}
