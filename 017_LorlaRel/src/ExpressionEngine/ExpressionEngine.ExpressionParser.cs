/*
 * Turns a filter expression into a token list once and then evaluates that list against one shape
 * at a time. Parse reads the text character by character, with helper readers for numbers, quoted
 * strings, operators and parentheses, and appends value, variable, pattern and operator tokens to
 * Output. Evaluate first fills every variable from the field callbacks. It then replays Output:
 * operands go onto the Values stack and operators go through PushOperator. PushOperator holds back
 * an operator on the Operators stack until one that does not rank above it arrives, and then
 * applies the operators it pops. Parse must run before Evaluate, and both clear the stacks they
 * use.
 */
using System;

namespace ExpressionEngine
{
    #pragma warning disable 1591

    internal partial class ExpressionParser : System.IDisposable
    {
        /// <summary>
        /// Set by code outside the readers shown here. Parse clears it after each quoted string,
        /// and ReadQuotedString reads it to choose between a pattern token and a plain value.
        /// </summary>
        internal bool IsQuotedIdentifier;
        /// <summary>
        /// True where the next token must be an operand. ReadOperator uses it to tell a sign from a
        /// binary plus or minus, so every reader keeps it current.
        /// </summary>
        internal bool ExpectingOperand;
        internal string Source;
        /// <summary>
        /// 1-based index into Source. With Source "ab", Position 1 reads 'a', and Position 3 counts
        /// as the end.
        /// </summary>
        internal int Position;
        /// <summary>
        /// The token list built by Parse. Evaluate replays it unchanged for every shape.
        /// </summary>
        internal VclObjectLists.ObjectList Output;
        /// <summary>
        /// Named variables referenced by the expression. Each entry carries a cached Position from
        /// binding and the Value that Evaluate sets for the current shape.
        /// </summary>
        internal SqlBindings.SqlBindingList Variables;
        /// <summary>
        /// Pattern matchers. Pattern tokens hold an index into this list, and ApplyFunctionCall
        /// uses that index to find the matcher.
        /// </summary>
        internal ListExtensions.ObjectList Functions;
        /// <summary>
        /// Operand stack used during Evaluate. It holds tokens, computed results and the marker
        /// that In pushes.
        /// </summary>
        internal ax.ValueStack Values;
        /// <summary>
        /// Pending operators during Evaluate. The ordinal order of the items doubles as precedence
        /// in PushOperator.
        /// </summary>
        internal Stacks.ItemStack Operators;
        /// <summary>
        /// Scratch stack that ApplyInList refills on each call to hold the list items.
        /// </summary>
        internal ax.ValueStack Arguments;
        /// <summary>
        /// Evaluate stores its onBind argument here. Parse also passes this field to
        /// Variables.IndexOfOrAdd, so during Parse it holds the value from the most recent
        /// Evaluate, or null before the first one.
        /// </summary>
        internal LorlaRel.NDK.TGIS_SqlQueryBindFun bindFunction;
        internal LorlaRel.NDK.TGIS_SqlQueryFieldBindFun fieldBindFunction;
        internal LorlaRel.NDK.TGIS_SqlQueryFieldFun fieldFunction;

        /// <summary>
        /// Guards Dispose so the containers are freed only once.
        /// </summary>
        protected internal bool disposed;

        /// <summary>
        /// Creates the empty containers. Parse and Evaluate clear them and reuse them on every
        /// call.
        /// </summary>
        public ExpressionParser() {
            Output = new VclObjectLists.ObjectList();
            Variables = new SqlBindings.SqlBindingList();
            Functions = new ListExtensions.ObjectList();
            Values = new ax.ValueStack();
            Operators = new Stacks.ItemStack();
            Arguments = new ax.ValueStack();
        }
        static ExpressionParser() {
            // Forces the class constructor of GisSqlQuery to run as soon as this type is
            // initialized.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSqlQuery).TypeHandle);
        }

        /// <summary>
        /// Builds a pattern token. Its value is whatever Functions.AddItem returns, and
        /// ApplyFunctionCall later uses it as an index into Functions.
        /// </summary>
        internal Queries.ParamValue CreateFunctionToken(string name)
        {
            Queries.ParamValue token = new Queries.ParamValue();
            token.Kind = TokenKindHolder.TokenKind.Pattern;
            token.Value = Functions.AddItem(name);
            return token;
        }

        /// <summary>
        /// Builds a variable token. Its value comes from Variables.IndexOfOrAdd, and ResolveValue
        /// uses it as an index into Variables.
        /// </summary>
        internal Queries.ParamValue CreateVariableToken(string name)
        {
            Queries.ParamValue token = new Queries.ParamValue();
            token.Kind = TokenKindHolder.TokenKind.Variable;
            token.Value = Variables.IndexOfOrAdd(name, bindFunction);
            return token;
        }

        /// <summary>
        /// Wraps a literal, such as a parsed number or string, as a Value token.
        /// </summary>
        internal Queries.ParamValue CreateValueToken(object value)
        {
            Queries.ParamValue token = new Queries.ParamValue();
            token.Kind = TokenKindHolder.TokenKind.Value;
            token.Value = value;
            return token;
        }

        /// <summary>
        /// Source is 1-based through Position, hence the minus one. Callers check IsAtEnd first.
        /// </summary>
        internal char PeekChar()
        {
            char ch = Source[Position - 1];
            return ch;
        }

        /// <summary>
        /// Returns the current character and advances by one.
        /// </summary>
        internal char ReadChar()
        {
            char ch = PeekChar();
            Position = Position + 1;
            return ch;
        }

        internal bool IsAtEnd()
        {
            int pos = Position;
            string text = Source;
            // Position past the length means the end. A null Source counts as length 0, so it is
            // at the end at once.
            bool result = pos > (null == text ? 0 : text.Length);
            return result;
        }

        /// <summary>
        /// Collects digits, dots and exponent letters into text. If any dot or 'E'/'e' was seen,
        /// the text is parsed as a float, otherwise as a 64-bit integer. "12.5" gives a float and
        /// "42" gives an Int64.
        /// </summary>
        internal void ReadNumber()
        {
            bool isFloat = false;
            // A number is a complete operand, so an operator comes next.
            ExpectingOperand = false;
            char ch;
            string text = "";
            try {
                while (!IsAtEnd()) {
                    ch = PeekChar();
                    // Characters above 127 end the number before the ASCII tests below.
                    if (ch > 127)
                        break;
                    // Any other character, such as a space or an operator, stops the scan and is
                    // left for Parse.
                    if (ch != '.' && (ch < '0' || ch > '9') && ch != 'E' && ch != 'e')
                        break;
                    switch (ch)
                    {
                        case '.':
                        case 'E':
                        case 'e':
                            isFloat = true;
                            break;
                        default:
                            break;
                    }
                    // Only characters that passed both tests reach here, so text holds just the
                    // number.
                    text += ReadChar().ToString();
                }
            } finally {
                try {
                    // Runs in finally, so the token is added even when the loop leaves early.
                    if (isFloat)
                        Output.AddEntry(CreateValueToken(LorlaRel.NDK.Units.GisDefs.DotStrToFloat(text)));
                    else
                        Output.AddEntry(CreateValueToken(Elrevia.Vcl.Units.SysUtils.StrToInt64(text)));
                } catch (Exception) {
                    // A failed conversion becomes Abort. Parse catches it and reports the current
                    // Position as the error position.
                    Elrevia.Vcl.Units.SysUtils.Abort();
                }
            }
        }

        /// <summary>
        /// Reads a single-quoted string, treating a doubled quote as one literal quote. 'it''s'
        /// gives it's.
        /// </summary>
        internal void ReadQuotedString()
        {
            ExpectingOperand = false;
            // Skips the opening quote. The loop then reads up to the closing quote, or to the end
            // if the quote is never closed.
            ReadChar();
            string text;
            char ch;

            text = "";
            while (!IsAtEnd()) {
                ch = ReadChar();
                if (ch == '\'') {
                    // A second quote right after the first is consumed, and the first quote is
                    // kept in text. Any other quote closes the string.
                    if (!IsAtEnd() && (PeekChar() == '\'')) {
                        ReadChar();
                    }
                    else
                        break;
                }
                text += ch.ToString();
            }
            // The same text becomes a pattern token for matching or a plain value, depending on
            // the flag.
            if (IsQuotedIdentifier)
                Output.AddEntry(CreateFunctionToken(text));
            else
                Output.AddEntry(CreateValueToken(text));
        }

        /// <summary>
        /// Reads one operator character, or two for '&lt;' or '&gt;' followed by '=' or '&gt;'. It
        /// maps the text to an operator item and decides from ExpectingOperand whether plus or
        /// minus is a sign.
        /// </summary>
        internal void ReadOperator()
        {
            string text = default(string);
            char ch;
            Queries.ParamValue token;
            bool merged;

            try {
                text = ReadChar().ToString();
                // A second character is only looked at when the text is not at its end and the
                // first character is ASCII.
                if (!IsAtEnd() && (text[0] < 128))
                {
                    if (text[0] == '<' || text[0] == '>')
                    {
                        ch = PeekChar();
                        if (ch == '=' || ch == '>')
                            text = text + ReadChar().ToString();
                    }
                }
            } finally {
                // The text is compared against encoded literals, one per operator. Text that
                // matches none of them aborts the parse.
                if (text == TextHelpers.DecodeBase64Unicode("PQA="))
                    Output.AddEntry(ItemTypes.ItemRecord.Equal);
                else if (text == TextHelpers.DecodeBase64Unicode("PAA+AA=="))
                    Output.AddEntry(ItemTypes.ItemRecord.NotEqual);
                else if (text == TextHelpers.DecodeBase64Unicode("PAA="))
                    Output.AddEntry(ItemTypes.ItemRecord.Less);
                else if (text == TextHelpers.DecodeBase64Unicode("PAA9AA=="))
                    Output.AddEntry(ItemTypes.ItemRecord.LessEqual);
                else if (text == TextHelpers.DecodeBase64Unicode("PgA="))
                    Output.AddEntry(ItemTypes.ItemRecord.Greater);
                else if (text == TextHelpers.DecodeBase64Unicode("PgA9AA=="))
                    Output.AddEntry(ItemTypes.ItemRecord.GreaterEqual);
                else if (text == TextHelpers.DecodeBase64Unicode("KwA="))
                {
                    // A plus where an operand is expected is a sign and adds nothing to Output.
                    if (!ExpectingOperand)
                        Output.AddEntry(ItemTypes.ItemRecord.Add);
                }
                else if (text == TextHelpers.DecodeBase64Unicode("LQA="))
                {
                    // A minus where an operand is expected is a sign. A UnaryPlus right before it
                    // is replaced, and a UnaryMinus right before it cancels against it. So "- -5"
                    // leaves no sign, while "+ -5" keeps one UnaryMinus.
                    merged = false;
                    if (ExpectingOperand)
                    {
                        if (!Output.IsEmpty())
                        {
                            token = Output.GetLast();
                            if (token.Kind == TokenKindHolder.TokenKind.Operator)
                            {
                                if (Elrevia.Vcl.VariantHelper.op_Equality(token.Value, (int)ItemTypes.ItemRecord.UnaryPlus))
                                    Output.RemoveLast();
                                else if (Elrevia.Vcl.VariantHelper.op_Equality(token.Value, (int)ItemTypes.ItemRecord.UnaryMinus))
                                {
                                    // Two minus signs cancel, so the earlier one is removed and no
                                    // new one is added.
                                    merged = true;
                                    Output.RemoveLast();
                                }
                            }
                        }
                        if (!merged)
                            Output.AddEntry(ItemTypes.ItemRecord.UnaryMinus);
                    }
                    else
                        Output.AddEntry(ItemTypes.ItemRecord.Subtract);
                }
                else if (text == TextHelpers.DecodeBase64Unicode("KgA="))
                    Output.AddEntry(ItemTypes.ItemRecord.Multiply);
                else if (text == TextHelpers.DecodeBase64Unicode("LwA="))
                    Output.AddEntry(ItemTypes.ItemRecord.Divide);
                else
                    Elrevia.Vcl.Units.SysUtils.Abort();

                // After any operator an operand must follow. This is how a later minus or plus is
                // read as a sign.
                ExpectingOperand = true;
            }
        }

        /// <summary>
        /// Reads one parenthesis character and compares it with two encoded literals. One match
        /// emits ParOpen with an operand expected next, the other emits ParClose with an operator
        /// expected next.
        /// </summary>
        internal void ReadParenthesis()
        {
            string text = ReadChar().ToString();

            if (text == TextHelpers.DecodeBase64Unicode("KAA="))
            {
                Output.AddEntry(ItemTypes.ItemRecord.ParOpen);
                ExpectingOperand = true;
            }
            else if (text == TextHelpers.DecodeBase64Unicode("KQA="))
            {
                Output.AddEntry(ItemTypes.ItemRecord.ParClose);
                ExpectingOperand = false;
            }
            else
                Elrevia.Vcl.Units.SysUtils.Abort();
        }

        /// <summary>
        /// UnaryMinus negates the resolved top operand and pushes the result. No other item is
        /// valid here.
        /// </summary>
        internal void ApplyUnary(ItemTypes.ItemRecord op)
        {
            ax.ValueStack stack = Values;
            switch (op)
            {
                case ItemTypes.ItemRecord.UnaryMinus:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_UnaryNegation(ResolveValue(stack.PopToken())));
                    break;
                default:
                    Elrevia.Vcl.Units.SysUtils.Abort();
                    break;
            }
        }

        /// <summary>
        /// Pops the right operand, then pops the left operand only if the next token is a Value or
        /// Variable. Otherwise left becomes 0, so an operator such as Subtract with nothing valid
        /// beneath it computes 0 - right.
        /// </summary>
        internal void ApplyArithmetic(ItemTypes.ItemRecord op)
        {
            ax.ValueStack stack = Values;
            Queries.ParamValue token;
            object left;
            object right = ResolveValue(stack.PopToken());
            if (stack.IsEmpty())
                token = null;
            else
                token = stack.PeekToken();
            if ((token != null) && ((token.Kind == TokenKindHolder.TokenKind.Value) || (token.Kind == TokenKindHolder.TokenKind.Variable)))
                left = ResolveValue(stack.PopToken());
            else
                left = (sbyte)0;
            // Variant operators do the arithmetic, so the result type follows the operand types.
            switch (op)
            {
                case ItemTypes.ItemRecord.Add:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_Addition(left, right));
                    break;
                case ItemTypes.ItemRecord.Subtract:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_Subtraction(left, right));
                    break;
                case ItemTypes.ItemRecord.Multiply:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_Multiply(left, right));
                    break;
                case ItemTypes.ItemRecord.Divide:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_Division(left, right));
                    break;
                default:
                    Elrevia.Vcl.Units.SysUtils.Abort();
                    break;
            }
        }

        /// <summary>
        /// Compares the two top operands and pushes a boolean. A string-typed side is first
        /// converted to the other side's type, and a failed conversion pushes false. The left
        /// operand's variant type then picks numeric, tolerant float or case-insensitive string
        /// comparison.
        /// </summary>
        internal void ApplyComparison(ItemTypes.ItemRecord op)
        {
            ax.ValueStack stack = Values;
            object left;
            object right;

            right = ResolveValue(stack.PopToken());
            left = ResolveValue(stack.PopToken());
            // If either side has variant type 1, the comparison goes straight to the variant
            // operators with no conversion.
            if ((Elrevia.Vcl.Units.Variants.VarType(left) == 1) || (Elrevia.Vcl.Units.Variants.VarType(right) == 1))
            {
                switch (op)
                {
                    case ItemTypes.ItemRecord.Equal:
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_Equality(left, right));
                        break;
                    case ItemTypes.ItemRecord.NotEqual:
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_Inequality(left, right));
                        break;
                    case ItemTypes.ItemRecord.Less:
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_LessThan(left, right));
                        break;
                    case ItemTypes.ItemRecord.LessEqual:
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_LessThanOrEqual(left, right));
                        break;
                    case ItemTypes.ItemRecord.Greater:
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_GreaterThan(left, right));
                        break;
                    case ItemTypes.ItemRecord.GreaterEqual:
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_GreaterThanOrEqual(left, right));
                        break;
                    default:
                        Elrevia.Vcl.Units.SysUtils.Abort();
                        break;
                }
            }
            else
            {
                // Only operands of different types are converted, and only the side with variant
                // type 8 changes. With left Int 5 and right string "5", right becomes 5 and Equal
                // is true. A right of "abc" cannot convert, so false is pushed.
                if (Elrevia.Vcl.Units.Variants.VarType(left) != Elrevia.Vcl.Units.Variants.VarType(right))
                {
                    if (Elrevia.Vcl.Units.Variants.VarType(right) == 8)
                    {
                        try
                        {
                            right = Elrevia.Vcl.Units.Variants.VarAsType(right, Elrevia.Vcl.Units.Variants.VarType(left));
                        }
                        catch (Exception)
                        {
                            stack.PushValue(false);
                            return;
                        }
                    }
                    else
                        if (Elrevia.Vcl.Units.Variants.VarType(left) == 8)
                        {
                            try
                            {
                                left = Elrevia.Vcl.Units.Variants.VarAsType(left, Elrevia.Vcl.Units.Variants.VarType(right));
                            }
                            catch (Exception)
                            {
                                stack.PushValue(false);
                                return;
                            }
                        }
                }
                // Once converted, the left type picks the comparison. A left type in none of the
                // groups aborts the evaluation.
                switch (Elrevia.Vcl.Units.Variants.VarType(left))
                {
                    // integer, currency, date, boolean and decimal types
                    case 2:
                    case 3:
                    case 6:
                    case 7:
                    case 11:
                    case 14:
                    case 16:
                    case 17:
                    case 18:
                    case 19:
                    case 20:
                    case 21:
                    case 23:
                        switch (op)
                        {
                            case ItemTypes.ItemRecord.Equal:
                                stack.PushValue(Elrevia.Vcl.VariantHelper.op_Equality(left, right));
                                break;
                            case ItemTypes.ItemRecord.NotEqual:
                                stack.PushValue(Elrevia.Vcl.VariantHelper.op_Inequality(left, right));
                                break;
                            case ItemTypes.ItemRecord.Less:
                                stack.PushValue(Elrevia.Vcl.VariantHelper.op_LessThan(left, right));
                                break;
                            case ItemTypes.ItemRecord.LessEqual:
                                stack.PushValue(Elrevia.Vcl.VariantHelper.op_LessThanOrEqual(left, right));
                                break;
                            case ItemTypes.ItemRecord.Greater:
                                stack.PushValue(Elrevia.Vcl.VariantHelper.op_GreaterThan(left, right));
                                break;
                            case ItemTypes.ItemRecord.GreaterEqual:
                                stack.PushValue(Elrevia.Vcl.VariantHelper.op_GreaterThanOrEqual(left, right));
                                break;
                            default:
                                Elrevia.Vcl.Units.SysUtils.Abort();
                                break;
                        }
                        break;

                    // floating point types
                    case 4:
                    case 5:
                        {
                            // Floats are compared through CompareValues, so tiny rounding
                            // differences count as equal. 0.1+0.2 against 0.3 is Equal.
                            double leftValue = Convert.ToDouble(left);
                            double rightValue = Convert.ToDouble(right);
                            switch (op)
                            {
                                case ItemTypes.ItemRecord.Equal:
                                    stack.PushValue(CompareValues(leftValue, rightValue) == 0);
                                    break;
                                case ItemTypes.ItemRecord.NotEqual:
                                    stack.PushValue(CompareValues(leftValue, rightValue) != 0);
                                    break;
                                case ItemTypes.ItemRecord.Less:
                                    stack.PushValue(CompareValues(leftValue, rightValue) < 0);
                                    break;
                                case ItemTypes.ItemRecord.LessEqual:
                                    stack.PushValue(CompareValues(leftValue, rightValue) <= 0);
                                    break;
                                case ItemTypes.ItemRecord.Greater:
                                    stack.PushValue(CompareValues(leftValue, rightValue) > 0);
                                    break;
                                case ItemTypes.ItemRecord.GreaterEqual:
                                    stack.PushValue(CompareValues(leftValue, rightValue) >= 0);
                                    break;
                                default:
                                    Elrevia.Vcl.Units.SysUtils.Abort();
                                    break;
                            }
                            break;
                        }

                    // string types
                    case 8:
                    case 22:
                        switch (op)
                        {
                            case ItemTypes.ItemRecord.Equal:
                                // Strings compare with String.Compare and ignoreCase true, so
                                // "ABC" = "abc" is true.
                                stack.PushValue(String.Compare(Convert.ToString(left), Convert.ToString(right), true) == 0);
                                break;
                            case ItemTypes.ItemRecord.NotEqual:
                                stack.PushValue(String.Compare(Convert.ToString(left), Convert.ToString(right), true) != 0);
                                break;
                            case ItemTypes.ItemRecord.Less:
                                stack.PushValue(String.Compare(Convert.ToString(left), Convert.ToString(right), true) < 0);
                                break;
                            case ItemTypes.ItemRecord.LessEqual:
                                stack.PushValue(String.Compare(Convert.ToString(left), Convert.ToString(right), true) <= 0);
                                break;
                            case ItemTypes.ItemRecord.Greater:
                                stack.PushValue(String.Compare(Convert.ToString(left), Convert.ToString(right), true) > 0);
                                break;
                            case ItemTypes.ItemRecord.GreaterEqual:
                                stack.PushValue(String.Compare(Convert.ToString(left), Convert.ToString(right), true) >= 0);
                                break;
                            default:
                                Elrevia.Vcl.Units.SysUtils.Abort();
                                break;
                        }
                        break;

                    default:
                        Elrevia.Vcl.Units.SysUtils.Abort();
                        break;
                }
            }
        }

        /// <summary>
        /// Applies And or Or to the two top operands. An And that belongs to a Between instead
        /// tests whether a value lies between two bounds.
        /// </summary>
        internal void ApplyLogical(ItemTypes.ItemRecord op)
        {
            ax.ValueStack stack = Values;
            object left;
            object right;

            right = ResolveValue(stack.PopToken());
            left = ResolveValue(stack.PopToken());
            switch (op)
            {
                case ItemTypes.ItemRecord.And:
                    // PushOperator has already popped this And, so Peek shows the operator under
                    // it. Between there means the two operands are the bounds.
                    if (Operators.Peek() != ItemTypes.ItemRecord.Between)
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_LogicalAnd(left, right));
                    else
                    {
                        // For x BETWEEN 1 AND 5, Values holds x, 1, 5. So right is 5, left is 1,
                        // and the value popped here is x. With x = 3 the result is true.
                        Operators.Pop();
                        object value = ResolveValue(stack.PopToken());
                        try
                        {
                            // String-typed bounds take the tested value's type. A bound that
                            // cannot convert makes the whole test false.
                            if (Elrevia.Vcl.Units.Variants.VarType(left) == 8)
                                left = Elrevia.Vcl.Units.Variants.VarAsType(left, Elrevia.Vcl.Units.Variants.VarType(value));
                            if (Elrevia.Vcl.Units.Variants.VarType(right) == 8)
                                right = Elrevia.Vcl.Units.Variants.VarAsType(right, Elrevia.Vcl.Units.Variants.VarType(value));
                        }
                        catch (Exception)
                        {
                            stack.PushValue(false);
                            return;
                        }
                        stack.PushValue(Elrevia.Vcl.VariantHelper.op_LessThanOrEqual(left, value) && Elrevia.Vcl.VariantHelper.op_LessThanOrEqual(value, right));
                    }
                    break;
                case ItemTypes.ItemRecord.Or:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_LogicalOr(left, right));
                    break;
                default:
                    Elrevia.Vcl.Units.SysUtils.Abort();
                    break;
            }
        }

        /// <summary>
        /// Logical negation of the resolved top operand. Only Not is accepted.
        /// </summary>
        internal void ApplyNot(ItemTypes.ItemRecord op)
        {
            ax.ValueStack stack = Values;
            object value;

            value = ResolveValue(stack.PopToken());
            switch (op)
            {
                case ItemTypes.ItemRecord.Not:
                    stack.PushValue(Elrevia.Vcl.VariantHelper.op_LogicalNot(value));
                    break;
                default:
                    Elrevia.Vcl.Units.SysUtils.Abort();
                    break;
            }
        }

        /// <summary>
        /// Handles Like. The pattern token is on top, above the value to test. Its index selects a
        /// matcher in Functions, and Matches decides the boolean result.
        /// </summary>
        internal void ApplyFunctionCall(ItemTypes.ItemRecord op)
        {
            ax.ValueStack stack = Values;
            Queries.ParamValue token;
            TextSearch.ShiftOrMatcher matcher;
            object value;

            token = stack.PopToken();
            value = ResolveValue(stack.PopToken());
            if (token.Kind == TokenKindHolder.TokenKind.Pattern)
                matcher = Functions[Convert.ToInt32(token.Value)];
            else
            {
                matcher = null;
                Elrevia.Vcl.Units.SysUtils.Abort();
            }
            switch (op)
            {
                case ItemTypes.ItemRecord.Like:
                    stack.PushValue(matcher.Matches(value));
                    break;
                default:
                    Elrevia.Vcl.Units.SysUtils.Abort();
                    break;
            }
        }

        /// <summary>
        /// Evaluates In. It moves tokens into Arguments until it reaches an Operator-kind token,
        /// which is where the marker pushed along with In sits. The tested value lies just beneath
        /// that token.
        /// </summary>
        internal void ApplyInList()
        {
            Arguments.Clear();
            object item;
            object value;

            Queries.ParamValue token;
            ax.ValueStack stack = Values;
            while (!stack.IsEmpty())
            {
                token = stack.PopToken();
                if (token.Kind == TokenKindHolder.TokenKind.Operator)
                    break;
                // Pushing onto Arguments reverses the order, so the items pop back in the order
                // they were written.
                Arguments.PushToken(token);
            }
            value = ResolveValue(stack.PopToken());
            bool found = false;
            while (!Arguments.IsEmpty())
            {
                try
                {
                    item = ResolveValue(Arguments.PopToken());
                    // A string item is converted to the value's type. Otherwise a string value is
                    // converted to the item's type, and that conversion is kept for the items that
                    // follow.
                    if (Elrevia.Vcl.Units.Variants.VarType(item) == 8)
                        item = Elrevia.Vcl.Units.Variants.VarAsType(item, Elrevia.Vcl.Units.Variants.VarType(value));
                    else
                        if (Elrevia.Vcl.Units.Variants.VarType(value) == 8)
                            value = Elrevia.Vcl.Units.Variants.VarAsType(value, Elrevia.Vcl.Units.Variants.VarType(item));
                    // Stops at the first equal item. For 2 IN (1, 2, 3) this is the second item.
                    if (Elrevia.Vcl.VariantHelper.op_Equality(value, item))
                    {
                        found = true;
                        break;
                    }
                }
                catch (Exception)
                {
                    // A conversion error on any item ends the test with false, even if a later
                    // item would match.
                    stack.PushValue(false);
                    return;
                }
            }
            stack.PushValue(found);
        }

        [return: Elrevia.Vcl.Variant()]
        internal object ResolveValue(Queries.ParamValue token)
        {
            object result;

            // Variable tokens resolve to the value that Evaluate stored for the current shape.
            // Every other token carries its own value.
            if (token.Kind == TokenKindHolder.TokenKind.Variable)
                result = Variables[Convert.ToInt32(token.Value)].Value;
            else
                result = token.Value;
            return result;
        }

        internal void PushOperand(Queries.ParamValue token)
        {
            Values.PushToken(token);
        }

        /// <summary>
        /// Applies operators as soon as precedence allows, using the item ordinal as rank. An
        /// operator that ranks above the top is pushed. Otherwise the stack is reduced until a
        /// lower item, a ParOpen or Begin is reached. End drains everything back to Begin.
        /// </summary>
        internal void PushOperator(ItemTypes.ItemRecord op)
        {
            Stacks.ItemStack stack = Operators;
            // Begin and ParOpen are always pushed, because they are the floors that reduction
            // stops at.
            if ((op == ItemTypes.ItemRecord.Begin) || (op == ItemTypes.ItemRecord.ParOpen))
                stack.Push(op);
            else
                if (stack.Peek() < op && op != ItemTypes.ItemRecord.End)
                {
                    stack.Push(op);
                    // In also leaves a marker on Values, so ApplyInList knows where its list items
                    // start.
                    if (op == ItemTypes.ItemRecord.In)
                        Values.PushMarker(op);
                }
                else
                {
                    // With End the loop ignores rank and keeps popping until Begin ends the call.
                    while (stack.Peek() >= op || op == ItemTypes.ItemRecord.End)
                    {
                        ItemTypes.ItemRecord top = stack.Pop();
                        // Begin marks the bottom, so reaching it ends the evaluation of the whole
                        // expression.
                        if (top == ItemTypes.ItemRecord.Begin)
                            return;
                        // A ParOpen is consumed and reduction stops. This is how a ParClose
                        // removes its matching parenthesis.
                        if (top == ItemTypes.ItemRecord.ParOpen)
                            break;
                        switch (top)
                        {
                            case ItemTypes.ItemRecord.And:
                            case ItemTypes.ItemRecord.Or:
                                ApplyLogical(top);
                                break;
                            case ItemTypes.ItemRecord.Not:
                                ApplyNot(top);
                                break;
                            case ItemTypes.ItemRecord.Equal:
                            case ItemTypes.ItemRecord.NotEqual:
                            case ItemTypes.ItemRecord.Less:
                            case ItemTypes.ItemRecord.LessEqual:
                            case ItemTypes.ItemRecord.Greater:
                            case ItemTypes.ItemRecord.GreaterEqual:
                                ApplyComparison(top);
                                break;
                            case ItemTypes.ItemRecord.Like:
                                ApplyFunctionCall(top);
                                break;
                            case ItemTypes.ItemRecord.In:
                                ApplyInList();
                                break;
                            case ItemTypes.ItemRecord.UnaryPlus:
                            case ItemTypes.ItemRecord.UnaryMinus:
                                ApplyUnary(top);
                                break;
                            case ItemTypes.ItemRecord.Add:
                            case ItemTypes.ItemRecord.Subtract:
                            case ItemTypes.ItemRecord.Multiply:
                            case ItemTypes.ItemRecord.Divide:
                                ApplyArithmetic(top);
                                break;
                            case ItemTypes.ItemRecord.None:
                            default:
                                Elrevia.Vcl.Units.SysUtils.Abort();
                                break;
                        }
                    }
                    // ParClose is never stored. Any other operator is pushed after the reduction,
                    // with the In marker placed as above.
                    if ((op != ItemTypes.ItemRecord.ParClose) && (op != ItemTypes.ItemRecord.ParOpen))
                    {
                        stack.Push(op);
                        if (op == ItemTypes.ItemRecord.In)
                            Values.PushMarker(op);
                    }
                    // End only gets here when it popped a ParOpen, which means a parenthesis was
                    // left unclosed. End is then on the stack, so the check aborts.
                    if ((op == ItemTypes.ItemRecord.End) && !Operators.IsEmpty())
                        Elrevia.Vcl.Units.SysUtils.Abort();
                }
        }

        /// <summary>
        /// Frees every container once. The disposed flag makes repeated calls do nothing.
        /// </summary>
        public virtual void Dispose()
        {
            if (!disposed)
            {
                Output.FreeSelf();
                Variables.Free();
                Functions.Free();
                Values.Destroy();
                Operators.Destroy();
                Arguments.Destroy();
                disposed = true;
            }
        }

        // Parse SQL query
        // 
        // <param name="source">
        // SQL query string
        // </param>
        // <returns>
        // error position or -1 if correct.
        // </returns>

        public int Parse(string source)
        {
            // Parse error paths go through Abort, and the catch below turns them into the current
            // Position.
            char ch;
            int result = -1;
            // Clears all state from a previous parse, so tokens and variables never carry over.
            Values.Clear();
            Operators.Clear();
            Output.ClearEntries();
            Variables.Clear();
            Functions.Clear();
            Position = 1;
            Source = source;
            IsQuotedIdentifier = false;
            ExpectingOperand = true;
            // A null or empty source leaves Output empty and returns -1.
            if (!string.IsNullOrEmpty(Source))
            {
                // Begin is the first Output entry, and the End that closes it is pushed by
                // Evaluate itself.
                Output.AddEntry(ItemTypes.ItemRecord.Begin);
                try
                {
                    while (!IsAtEnd())
                    {
                        ch = PeekChar();
                        if (ch == ' ')
                            ReadChar();
                        else if (ch > 127)
                            ReadIdentifier();
                        else if (ch == '"' || (ch >= 'A' && ch <= '[') || (ch >= 'a' && ch <= 'z'))
                            ReadIdentifier();
                        else if (ch == '.' || (ch >= '0' && ch <= '9'))
                            ReadNumber();
                        else if (ch == '\'')
                        {
                            ReadQuotedString();
                            // The quoted-identifier flag applies to a single string only.
                            IsQuotedIdentifier = false;
                        }
                        else if (ch == '*' || ch == '+' || ch == '-' || ch == '/' || ch == '<' || ch == '=' || ch == '>')
                            ReadOperator();
                        else if (ch == '(' || ch == ')')
                            ReadParenthesis();
                        else if (ch == ',')
                        {
                            // A comma closes the list item before it and opens the next, so the
                            // operators of an item, such as the sign of -1, apply to that item alone.
                            ReadChar();
                            Output.AddEntry(ItemTypes.ItemRecord.ParClose);
                            Output.AddEntry(ItemTypes.ItemRecord.ParOpen);
                            ExpectingOperand = true;
                        }
                        else
                            Elrevia.Vcl.Units.SysUtils.Abort();
                    }
                }
                catch (Exception)
                {
                    // Position is the 1-based index where reading stopped, which becomes the error
                    // position.
                    result = Position;
                }
            }
            return result;
        }

        // Resets the cached field indexes, so that they are bound again
        // on the next evaluation.

        public void ResetVariables()
        {
            int i;

            // Setting Position to -1 makes Evaluate call the bind function again for each
            // variable.
            for(i=0;i<=Variables.Count-1; i++)
            {
                Variables[i].Position = -1;
            }
        }

        // Evaluate SQL query
        // 
        // <param name="shape">
        // shape to be calculated
        // </param>
        // <returns>
        // value of the query for the given shape
        // </returns>

        [return: Elrevia.Vcl.Variant()]
        public object Evaluate(LorlaRel.NDK.TGIS_SqlQueryFieldFun onField, LorlaRel.NDK.TGIS_SqlQueryBindFun onBind, LorlaRel.NDK.TGIS_SqlQueryFieldBindFun onFieldBind, object shape)
        {
            int i;
            Queries.ParamValue token;
            Queries.ParamValue top;
            object value;
            // Stays Unassigned if a field value is empty or nothing is left on Values.
            object result = Elrevia.Vcl.Units.Variants.Unassigned();
            Values.Clear();
            Operators.Clear();

            // The callbacks are kept in fields, so CreateVariableToken sees this bindFunction on
            // later Parse calls.
            fieldFunction = onField;
            bindFunction = onBind;
            fieldBindFunction = onFieldBind;
            // cache field index
            for(i=0;i<=Variables.Count-1; i++)
            {
                // shape properties
                value = Elrevia.Vcl.Units.Variants.Null();
                // With a field function, values come from the shape's Uid and the variable name,
                // and the position cache is skipped.
                if (fieldFunction != null)
                {
                    value = fieldFunction((shape as LorlaRel.NDK.TGIS_Shape).Uid, Variables.get_Strings(i));
                }
                else
                {
                    // Binding happens once per variable and is then cached in Position until
                    // ResetVariables clears it.
                    if (Variables[i].Position < 0)
                    {
                        if (bindFunction != null)
                            Variables[i].Position = bindFunction(Variables.get_Strings(i));
                    }
                    if (fieldBindFunction != null)
                        value = fieldBindFunction(shape, Variables[i].Position);
                }
                // An Unassigned field value stops evaluation at once and returns Unassigned.
                if (Elrevia.Vcl.Units.Variants.VarIsEmpty(value))
                    return result;
                Variables[i].Value = value;
            }

            // Replays the parsed tokens. Operators go through PushOperator and everything else
            // goes onto Values.
            for (i = 0; i <= Output.Count - 1; ++i)
            {
                token = Output[i];
                if (token.Kind == TokenKindHolder.TokenKind.Operator)
                {
                    // at top level a boolean operand may already decide the result
                    if (Operators.Count == 1)
                    {
                        // Before the And is pushed, a literal false boolean on Values settles the
                        // result, so the rest of the expression is skipped. Or does the same with
                        // true.
                        if (Elrevia.Vcl.VariantHelper.op_Equality(token.Value, (int)ItemTypes.ItemRecord.And))
                        {
                            top = Values.PeekToken();
                            // 11 is the boolean variant type
                            if ((top != null) && (top.Kind == TokenKindHolder.TokenKind.Value) &&
                                (Elrevia.Vcl.Units.Variants.VarType(top.Value) == 11) &&
                                Elrevia.Vcl.VariantHelper.op_Equality(top.Value, false))
                                return false;
                        }
                        else if (Elrevia.Vcl.VariantHelper.op_Equality(token.Value, (int)ItemTypes.ItemRecord.Or))
                        {
                            top = Values.PeekToken();
                            if ((top != null) && (top.Kind == TokenKindHolder.TokenKind.Value) &&
                                (Elrevia.Vcl.Units.Variants.VarType(top.Value) == 11) &&
                                Elrevia.Vcl.VariantHelper.op_Equality(top.Value, true))
                                return true;
                        }
                    }
                    // Operator token values are item ordinals, converted back through
                    // Convert.ToByte.
                    PushOperator((ItemTypes.ItemRecord)Convert.ToByte(token.Value));
                }
                else
                    PushOperand(token);
            }

            // End applies every pending operator, leaving the result on top of Values.
            PushOperator(ItemTypes.ItemRecord.End);
            token = Values.PeekToken();
            if ((token != null))
                result = ResolveValue(token);
            return result;
        }

        public void Destroy()
        {
            // Releases the instance through the helper's Free.
            Elrevia.Delphi.TObjectHelper.Free(this);
        }

        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef GetClassType()
        {
            // The helper methods from here to the end of the class pass this instance or a class
            // reference to TObjectHelper and return its result unchanged.
            return Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static string GetClassName(ExpressionParser.ClassReference classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static bool IsClassNamed(ExpressionParser.ClassReference classRef, string name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetParentClass(ExpressionParser.ClassReference classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static Type GetClassInfo(ExpressionParser.ClassReference classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFromClass(ExpressionParser.ClassReference classRef, Elrevia.Delphi.ClassRef parent)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static System.Reflection.MemberInfo GetMethodAddress(ExpressionParser.ClassReference classRef, string name)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static string GetMethodName(ExpressionParser.ClassReference classRef,
                System.Reflection.MemberInfo method)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
        }

        public object GetFieldAddress(string name)
        {
            return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
        }

        public void DispatchMessage(ref object message)
        {
            Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
        }

        #region private

        private static bool SameValue([Elrevia.Delphi.Extended()] double a, [Elrevia.Delphi.Extended()] double b)
        {
            double epsilon;
            // Equal within a relative tolerance of 1e-12 times the smaller magnitude, but never
            // less than 1e-12 absolute. For 1e15 against 1e15+0.5 the tolerance is 1e3, so they
            // count as equal.
            double absA = System.Math.Abs(a);
            double absB = System.Math.Abs(b);
            double minAbs = System.Math.Min(absA, absB);
            epsilon = System.Math.Max(minAbs * 1e-12, 1e-12);
            if (a > b)
                return a - b <= epsilon;
            else
                return b - a <= epsilon;
        }

        private static int CompareValues([Elrevia.Delphi.Extended()] double a, [Elrevia.Delphi.Extended()] double b)
        {
            int result;
            // Returns 0 within tolerance, -1 or 1 by order, and -2 when neither less nor greater
            // holds, as with NaN.
            if (SameValue(a, b))
                result = 0;
            else
                if (a < b)
                    result = -1;
                else
                    if (a > b)
                        result = 1;
                    else
                        result = -2;
            return result;
        }

        #endregion private

        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ClassReference : Elrevia.Delphi.ClassRef
        {
            /// <summary>
            /// Shared instance created by the static constructor below.
            /// </summary>
            public static ExpressionParser.ClassReference Prototype;
            public ClassReference()
            {
                // Ties this reference to the ExpressionParser type.
                FInstanceTypeHandle = typeof(ExpressionParser).TypeHandle;
            }

            static ClassReference()
            {
                // Also forces ExpressionParser's class constructor to run, so GisSqlQuery gets
                // initialized too.
                Prototype = new ExpressionParser.ClassReference();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof
                        (ExpressionEngine.ExpressionParser).TypeHandle);
            }

            public virtual object CreateInstance()
            {
                // Each call returns a new, empty parser.
                object result = new ExpressionParser();
                return result;
            }
        } // ClassReference
    } // ExpressionParser
} // ExpressionEngine
