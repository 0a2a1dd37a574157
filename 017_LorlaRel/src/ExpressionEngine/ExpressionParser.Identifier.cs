// ExpressionParser.ReadIdentifier, which Parse calls for a letter, a '"', a '[' or a character
// above 127: field names and the word operators of the query, written from Parse, the token
// constructors and the operators that Evaluate applies.
using System;

namespace ExpressionEngine
{
    internal partial class ExpressionParser
    {
        /// <summary>
        /// Reads a name. "..." and [...] take any text up to the closing mark, so a field name may
        /// hold spaces; a bare name runs over letters, digits, '_', '.' and characters above 127.
        /// A bare AND, OR, NOT, LIKE, IN or BETWEEN (any case) becomes that operator, and LIKE sets
        /// IsQuotedIdentifier so that the next quoted string becomes its pattern. Any other name is
        /// a variable, bound to a field when Evaluate runs.
        /// </summary>
        internal void ReadIdentifier()
        {
            string text = "";
            char ch = PeekChar();

            if (ch == '"' || ch == '[')
            {
                char closing = ch == '"' ? '"' : ']';
                ReadChar();
                while (!IsAtEnd() && (PeekChar() != closing))
                    text += ReadChar().ToString();
                // A name left open aborts; Parse reports the position.
                if (IsAtEnd())
                    Elrevia.Vcl.Units.SysUtils.Abort();
                ReadChar();
                Output.AddEntry(CreateVariableToken(text));
                ExpectingOperand = false;
                return;
            }

            while (!IsAtEnd())
            {
                ch = PeekChar();
                if (ch > 127 || ch == '_' || ch == '.' || (ch >= '0' && ch <= '9') || (ch >= 'A' && ch <= 'Z') || (ch >= 'a' && ch <= 'z'))
                    text += ReadChar().ToString();
                else
                    break;
            }

            ItemTypes.ItemRecord op;
            switch (text.ToUpperInvariant())
            {
                case "AND": op = ItemTypes.ItemRecord.And; break;
                case "OR": op = ItemTypes.ItemRecord.Or; break;
                case "NOT": op = ItemTypes.ItemRecord.Not; break;
                case "LIKE": op = ItemTypes.ItemRecord.Like; break;
                case "IN": op = ItemTypes.ItemRecord.In; break;
                case "BETWEEN": op = ItemTypes.ItemRecord.Between; break;
                default:
                    Output.AddEntry(CreateVariableToken(text));
                    ExpectingOperand = false;
                    return;
            }
            Output.AddEntry(op);
            if (op == ItemTypes.ItemRecord.Like)
                IsQuotedIdentifier = true;
            ExpectingOperand = true;
        }
    }
}
