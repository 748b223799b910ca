// Stand-in for DevExpress.Data.Filtering: filter criteria as a tree (properties, values, comparisons, Like, Is Null,
// Not, And/Or groups), parsed from and written back to their text form, and the helpers that show a filtered
// component's criteria with display names.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace DevExpress.Data.Filtering
{
    public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual, Like }
    public enum UnaryOperatorType { Not, IsNull }
    public enum GroupOperatorType { And, Or }

    public abstract class CriteriaOperator
    {
        public static CriteriaOperator Parse(string criteria)
        {
            if (string.IsNullOrWhiteSpace(criteria)) return null;
            return new CriteriaParser(criteria).ParseAll();
        }

        public static string ToString(CriteriaOperator criteria)
        {
            return ReferenceEquals(criteria, null) ? string.Empty : criteria.ToString();
        }

        // The same criteria with each property name mapped (a name the map leaves null stays).
        public abstract CriteriaOperator MapProperties(Func<string, string> map);

        public abstract override string ToString();

        internal static string Wrap(CriteriaOperator operand)
        {
            string text = operand.ToString();
            return operand is GroupOperator ? "(" + text + ")" : text;
        }
    }

    public sealed class OperandProperty : CriteriaOperator
    {
        public OperandProperty(string propertyName) { PropertyName = propertyName; }
        public string PropertyName { get; private set; }
        public override CriteriaOperator MapProperties(Func<string, string> map) { return new OperandProperty(map(PropertyName) ?? PropertyName); }
        public override string ToString() { return "[" + PropertyName + "]"; }
    }

    public sealed class OperandValue : CriteriaOperator
    {
        public OperandValue(object value) { Value = value; }
        public object Value { get; private set; }
        public override CriteriaOperator MapProperties(Func<string, string> map) { return this; }
        public override string ToString()
        {
            if (Value == null) return "null";
            if (Value is string) return "'" + ((string)Value).Replace("'", "''") + "'";
            if (Value is bool) return (bool)Value ? "True" : "False";
            // Only the date is written here, so a time of day is lost when the criteria is written
            // and parsed again; DevExpress's own criteria text keeps the time when the value has
            // one.
            if (Value is DateTime) return "#" + ((DateTime)Value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "#";
            return Convert.ToString(Value, CultureInfo.InvariantCulture);
        }
    }

    public sealed class BinaryOperator : CriteriaOperator
    {
        public BinaryOperator(CriteriaOperator left, CriteriaOperator right, BinaryOperatorType type)
        {
            LeftOperand = left;
            RightOperand = right;
            OperatorType = type;
        }
        public CriteriaOperator LeftOperand { get; private set; }
        public CriteriaOperator RightOperand { get; private set; }
        public BinaryOperatorType OperatorType { get; private set; }
        public override CriteriaOperator MapProperties(Func<string, string> map)
        {
            return new BinaryOperator(LeftOperand.MapProperties(map), RightOperand.MapProperties(map), OperatorType);
        }
        public override string ToString()
        {
            return Wrap(LeftOperand) + " " + CriteriaWords.Default(OperatorType.ToString()) + " " + Wrap(RightOperand);
        }
    }

    public sealed class UnaryOperator : CriteriaOperator
    {
        public UnaryOperator(UnaryOperatorType type, CriteriaOperator operand)
        {
            OperatorType = type;
            Operand = operand;
        }
        public UnaryOperatorType OperatorType { get; private set; }
        public CriteriaOperator Operand { get; private set; }
        public override CriteriaOperator MapProperties(Func<string, string> map) { return new UnaryOperator(OperatorType, Operand.MapProperties(map)); }
        public override string ToString()
        {
            if (OperatorType == UnaryOperatorType.IsNull) return Wrap(Operand) + " " + CriteriaWords.Default("IsNull");
            return CriteriaWords.Default("Not") + " " + Wrap(Operand);
        }
    }

    public sealed class GroupOperator : CriteriaOperator
    {
        public GroupOperator(GroupOperatorType type, params CriteriaOperator[] operands)
        {
            OperatorType = type;
            Operands = operands.ToList();
        }
        public GroupOperatorType OperatorType { get; private set; }
        public IList<CriteriaOperator> Operands { get; private set; }
        public override CriteriaOperator MapProperties(Func<string, string> map)
        {
            return new GroupOperator(OperatorType, Operands.Select(o => o.MapProperties(map)).ToArray());
        }
        public override string ToString()
        {
            return string.Join(" " + CriteriaWords.Default(OperatorType.ToString()) + " ", Operands.Select(Wrap));
        }
    }

    static class CriteriaWords
    {
        static readonly Dictionary<string, string> words = new Dictionary<string, string> {
            { "Equal", "=" }, { "NotEqual", "<>" }, { "Greater", ">" }, { "Less", "<" }, { "LessOrEqual", "<=" },
            { "GreaterOrEqual", ">=" }, { "Like", "Like" }, { "IsNull", "Is Null" }, { "Not", "Not" }, { "And", "And" }, { "Or", "Or" }
        };
        public static string Default(string name) { return words[name]; }
    }

    // Parses criteria text: [Property], 'text', numbers, #date#, True/False/null, = <> > < >= <= Like, Is Null, Not,
    // And, Or and parentheses.
    sealed class CriteriaParser
    {
        readonly string text;
        int position;
        public CriteriaParser(string text) { this.text = text; }

        public CriteriaOperator ParseAll()
        {
            var result = ParseOr();
            SkipSpaces();
            if (position < text.Length) throw Error("Unexpected text");
            return result;
        }

        CriteriaOperator ParseOr()
        {
            var operands = new List<CriteriaOperator> { ParseAnd() };
            while (TryWord("Or")) operands.Add(ParseAnd());
            return operands.Count == 1 ? operands[0] : new GroupOperator(GroupOperatorType.Or, operands.ToArray());
        }

        CriteriaOperator ParseAnd()
        {
            var operands = new List<CriteriaOperator> { ParseNot() };
            while (TryWord("And")) operands.Add(ParseNot());
            return operands.Count == 1 ? operands[0] : new GroupOperator(GroupOperatorType.And, operands.ToArray());
        }

        CriteriaOperator ParseNot()
        {
            if (TryWord("Not")) return new UnaryOperator(UnaryOperatorType.Not, ParseNot());
            return ParseComparison();
        }

        CriteriaOperator ParseComparison()
        {
            var left = ParseOperand();
            if (TryWord("Is"))
            {
                bool not = TryWord("Not");
                if (!TryWord("Null")) throw Error("Null expected");
                var isNull = new UnaryOperator(UnaryOperatorType.IsNull, left);
                return not ? (CriteriaOperator)new UnaryOperator(UnaryOperatorType.Not, isNull) : isNull;
            }
            if (TryWord("Like")) return new BinaryOperator(left, ParseOperand(), BinaryOperatorType.Like);
            SkipSpaces();
            foreach (var op in new[] { "<>", ">=", "<=", "=", ">", "<" })
            {
                if (string.CompareOrdinal(text, position, op, 0, op.Length) == 0)
                {
                    position += op.Length;
                    return new BinaryOperator(left, ParseOperand(), ToType(op));
                }
            }
            return left;
        }

        static BinaryOperatorType ToType(string op)
        {
            switch (op)
            {
                case "=": return BinaryOperatorType.Equal;
                case "<>": return BinaryOperatorType.NotEqual;
                case ">": return BinaryOperatorType.Greater;
                case "<": return BinaryOperatorType.Less;
                case ">=": return BinaryOperatorType.GreaterOrEqual;
                default: return BinaryOperatorType.LessOrEqual;
            }
        }

        /// <summary>
        /// Only the forms listed above the parser are read in this stub; DevExpress's parser also
        /// accepts function calls, In, Between, parameters and typed literal suffixes, which here
        /// end in a CriteriaParserException.
        /// </summary>
        CriteriaOperator ParseOperand()
        {
            SkipSpaces();
            if (position >= text.Length) throw Error("Operand expected");
            char c = text[position];
            if (c == '(')
            {
                position++;
                var inner = ParseOr();
                SkipSpaces();
                if (position >= text.Length || text[position] != ')') throw Error(") expected");
                position++;
                return inner;
            }
            if (c == '[') return new OperandProperty(ReadUntil(']'));
            if (c == '#') return new OperandValue(DateTime.Parse(ReadUntil('#'), CultureInfo.InvariantCulture));
            if (c == '\'')
            {
                var sb = new StringBuilder();
                position++;
                while (true)
                {
                    if (position >= text.Length) throw Error("' expected");
                    if (text[position] == '\'')
                    {
                        if (position + 1 < text.Length && text[position + 1] == '\'') { sb.Append('\''); position += 2; continue; }
                        position++;
                        break;
                    }
                    sb.Append(text[position++]);
                }
                return new OperandValue(sb.ToString());
            }
            if (char.IsDigit(c) || c == '-' || c == '.')
            {
                int start = position++;
                while (position < text.Length && (char.IsDigit(text[position]) || text[position] == '.')) position++;
                string number = text.Substring(start, position - start);
                // A number with a point becomes a decimal in this stub and is written back without
                // a suffix; DevExpress's parser reads 1.5 as a double and needs a suffix such as
                // 1.5m for a decimal.
                if (number.Contains('.')) return new OperandValue(decimal.Parse(number, CultureInfo.InvariantCulture));
                return new OperandValue(int.Parse(number, CultureInfo.InvariantCulture));
            }
            if (TryWord("True")) return new OperandValue(true);
            if (TryWord("False")) return new OperandValue(false);
            if (TryWord("null")) return new OperandValue(null);
            throw Error("Operand expected");
        }

        string ReadUntil(char end)
        {
            int close = text.IndexOf(end, position + 1);
            if (close < 0) throw Error(end + " expected");
            string value = text.Substring(position + 1, close - position - 1);
            position = close + 1;
            return value;
        }

        bool TryWord(string word)
        {
            SkipSpaces();
            if (position + word.Length > text.Length || string.Compare(text, position, word, 0, word.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
            int after = position + word.Length;
            if (after < text.Length && char.IsLetterOrDigit(text[after])) return false;
            position = after;
            return true;
        }

        void SkipSpaces()
        {
            while (position < text.Length && char.IsWhiteSpace(text[position])) position++;
        }

        Exceptions.CriteriaParserException Error(string message)
        {
            return new Exceptions.CriteriaParserException(string.Format(CultureInfo.InvariantCulture, "{0} at position {1} of '{2}'.", message, position, text));
        }
    }
}

namespace DevExpress.Data.Filtering.Exceptions
{
    // Criteria text that does not parse.
    public class CriteriaParserException : FormatException
    {
        public CriteriaParserException(string message) : base(message) { }
    }
}

namespace DevExpress.Data.Filtering.Helpers
{
    // A component whose rows are filtered by criteria.
    public interface IFilteredComponentBase
    {
        CriteriaOperator RowCriteria { get; set; }
    }

    // A filtered component that also describes its columns (for their display names).
    public interface IFilteredComponent : IFilteredComponentBase
    {
        DevExpress.XtraEditors.Filtering.FilterColumnCollection CreateFilterColumnCollection();
    }

    // Display names of the properties a criteria names (null: no display name).
    public interface IDisplayCriteriaGeneratorNamesSourcePathed
    {
        string GetDisplayName(string propertyPath);
    }

    public static class DisplayCriteriaGeneratorPathed
    {
        // The criteria with display names in place of property names; null when no property has one.
        public static CriteriaOperator Process(IDisplayCriteriaGeneratorNamesSourcePathed names, CriteriaOperator criteria)
        {
            if (ReferenceEquals(criteria, null)) return null;
            bool any = false;
            var result = criteria.MapProperties(p =>
            {
                string display = names.GetDisplayName(p);
                if (display != null) any = true;
                return display;
            });
            return any ? result : null;
        }
    }

    // Criteria text in the operator words of the localizer: the editors' localizer has none of its own for them, so
    // they are the built-in words.
    public static class LocalaizableCriteriaToStringProcessor
    {
        public static string Process(object localizer, CriteriaOperator criteria)
        {
            return CriteriaOperator.ToString(criteria);
        }
    }
}
