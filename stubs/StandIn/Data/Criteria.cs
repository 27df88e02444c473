// Stand-in for the criteria language of DevExpress.Data.Filtering: the operator tree, its text form and the parser.
// The one evaluator of this tree is Helpers.ExpressionEvaluator (Evaluator.cs).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace DevExpress.Data.Filtering {
	public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual, Like, Plus, Minus, Multiply, Divide, Modulo }
	public enum GroupOperatorType { And, Or }
	public enum UnaryOperatorType { Not, IsNull, Minus, Plus }
	public enum FunctionOperatorType { Custom, Iif, IsNull, Concat, Len, Upper, Lower, Trim, Contains, StartsWith, EndsWith }
	public enum Aggregate { Exists, Count, Max, Min, Avg, Sum, Single }

	public interface ICriteriaVisitor<T> {
		T Visit(BetweenOperator theOperator);
		T Visit(BinaryOperator theOperator);
		T Visit(UnaryOperator theOperator);
		T Visit(InOperator theOperator);
		T Visit(GroupOperator theOperator);
		T Visit(OperandValue theOperand);
		T Visit(FunctionOperator theOperator);
	}
	public interface IClientCriteriaVisitor<T> : ICriteriaVisitor<T> {
		T Visit(AggregateOperand theOperand);
		T Visit(OperandProperty theOperand);
		T Visit(JoinOperand theOperand);
	}

	/// <summary>A custom function such as CurrentUserId(), found by name when criteria are evaluated.</summary>
	public interface ICustomFunctionOperator {
		string Name { get; }
		object Evaluate(params object[] operands);
		Type ResultType(params Type[] operands);
	}

	public abstract class CriteriaOperator {
		static readonly Dictionary<string, ICustomFunctionOperator> customFunctions = new Dictionary<string, ICustomFunctionOperator>(StringComparer.OrdinalIgnoreCase);
		public static void RegisterCustomFunction(ICustomFunctionOperator function) { lock(customFunctions) customFunctions[function.Name] = function; }
		public static ICustomFunctionOperator GetCustomFunction(string name) {
			lock(customFunctions) return customFunctions.TryGetValue(name, out var f) ? f : null;
		}
		public abstract T Accept<T>(ICriteriaVisitor<T> visitor);
		public static CriteriaOperator Parse(string criteria, params object[] parameters) {
			if(string.IsNullOrWhiteSpace(criteria)) return null;
			return new CriteriaParser(criteria, parameters).ParseAll();
		}
		public static CriteriaOperator And(params CriteriaOperator[] operands) { return GroupOperator.Combine(GroupOperatorType.And, operands); }
		public static CriteriaOperator Or(params CriteriaOperator[] operands) { return GroupOperator.Combine(GroupOperatorType.Or, operands); }
		public static string ToString(CriteriaOperator criteria) { return ReferenceEquals(criteria, null) ? string.Empty : criteria.ToString(); }
		public static CriteriaOperator operator &(CriteriaOperator left, CriteriaOperator right) { return And(left, right); }
		public static CriteriaOperator operator |(CriteriaOperator left, CriteriaOperator right) { return Or(left, right); }
		public static CriteriaOperator operator !(CriteriaOperator operand) { return ReferenceEquals(operand, null) ? null : new UnaryOperator(UnaryOperatorType.Not, operand); }
		public abstract override string ToString();
		public override bool Equals(object obj) { return obj is CriteriaOperator c && c.GetType() == GetType() && c.ToString() == ToString(); }
		public override int GetHashCode() { return ToString().GetHashCode(); }
		internal static string Text(CriteriaOperator op) {
			if(ReferenceEquals(op, null)) return "null";
			return op is GroupOperator || op is BinaryOperator && ((BinaryOperator)op).OperatorType <= BinaryOperatorType.Like || op is UnaryOperator u && u.OperatorType != UnaryOperatorType.Minus
				|| op is InOperator || op is BetweenOperator ? "(" + op + ")" : op.ToString();
		}
	}

	public class OperandProperty : CriteriaOperator {
		public OperandProperty() { }
		public OperandProperty(string propertyName) { PropertyName = propertyName; }
		public string PropertyName { get; set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return ((IClientCriteriaVisitor<T>)visitor).Visit(this); }
		public override string ToString() { return "[" + PropertyName + "]"; }
	}

	public class OperandValue : CriteriaOperator {
		public OperandValue() { }
		public OperandValue(object value) { Value = value; }
		public virtual object Value { get; set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		public override string ToString() { return FormatValue(Value); }
		internal static string FormatValue(object value) {
			switch(value) {
				case null: return "null";
				case string s: return "'" + s.Replace("'", "''") + "'";
				case bool b: return b ? "True" : "False";
				case Guid g: return "{" + g + "}";
				case DateTime d: return "#" + d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "#";
				case Enum e: return Convert.ToInt64(e).ToString(CultureInfo.InvariantCulture);
				case IFormattable f: return f.ToString(null, CultureInfo.InvariantCulture) + (value is decimal ? "m" : value is double && !f.ToString(null, CultureInfo.InvariantCulture).Contains(".") ? ".0" : "");
				case Type t: return "'" + t.FullName + "'";
				default: return "'" + value.ToString().Replace("'", "''") + "'";
			}
		}
	}

	public class ConstantValue : OperandValue {
		public ConstantValue() { }
		public ConstantValue(object value) : base(value) { }
	}

	public class BinaryOperator : CriteriaOperator {
		public BinaryOperator() { }
		public BinaryOperator(CriteriaOperator leftOperand, CriteriaOperator rightOperand, BinaryOperatorType type) {
			LeftOperand = leftOperand; RightOperand = rightOperand; OperatorType = type;
		}
		public BinaryOperator(string propertyName, object value, BinaryOperatorType type) : this(new OperandProperty(propertyName), new OperandValue(value), type) { }
		public BinaryOperator(string propertyName, object value) : this(propertyName, value, BinaryOperatorType.Equal) { }
		public CriteriaOperator LeftOperand { get; set; }
		public CriteriaOperator RightOperand { get; set; }
		public BinaryOperatorType OperatorType { get; set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		static readonly string[] signs = { "=", "<>", ">", "<", "<=", ">=", "Like", "+", "-", "*", "/", "%" };
		public override string ToString() { return Text(LeftOperand) + " " + signs[(int)OperatorType] + " " + Text(RightOperand); }
	}

	public class UnaryOperator : CriteriaOperator {
		public UnaryOperator() { }
		public UnaryOperator(UnaryOperatorType operatorType, CriteriaOperator operand) { OperatorType = operatorType; Operand = operand; }
		public UnaryOperator(UnaryOperatorType operatorType, string propertyName) : this(operatorType, new OperandProperty(propertyName)) { }
		public UnaryOperatorType OperatorType { get; set; }
		public CriteriaOperator Operand { get; set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		public override string ToString() {
			switch(OperatorType) {
				case UnaryOperatorType.Not: return "Not " + Text(Operand);
				case UnaryOperatorType.IsNull: return Text(Operand) + " Is Null";
				case UnaryOperatorType.Minus: return "-" + Text(Operand);
				default: return "+" + Text(Operand);
			}
		}
	}

	public class NotOperator : UnaryOperator {
		public NotOperator(CriteriaOperator operand) : base(UnaryOperatorType.Not, operand) { }
	}

	public class GroupOperator : CriteriaOperator {
		public GroupOperator() { Operands = new List<CriteriaOperator>(); }
		public GroupOperator(params CriteriaOperator[] operands) : this(GroupOperatorType.And, operands) { }
		public GroupOperator(GroupOperatorType type, params CriteriaOperator[] operands) : this(type, (IEnumerable<CriteriaOperator>)operands) { }
		public GroupOperator(GroupOperatorType type, IEnumerable<CriteriaOperator> operands) { OperatorType = type; Operands = new List<CriteriaOperator>(operands); }
		public GroupOperatorType OperatorType { get; set; }
		public List<CriteriaOperator> Operands { get; private set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		/// <summary>Joins the non-null operands; one operand comes back as it is, none gives null.</summary>
		public static CriteriaOperator Combine(GroupOperatorType type, params CriteriaOperator[] operands) {
			var list = new List<CriteriaOperator>();
			foreach(var op in operands ?? new CriteriaOperator[0]) {
				if(ReferenceEquals(op, null)) continue;
				if(op is GroupOperator g && g.OperatorType == type) list.AddRange(g.Operands); else list.Add(op);
			}
			return list.Count == 0 ? null : list.Count == 1 ? list[0] : new GroupOperator(type, list);
		}
		public static CriteriaOperator And(params CriteriaOperator[] operands) { return Combine(GroupOperatorType.And, operands); }
		public static CriteriaOperator Or(params CriteriaOperator[] operands) { return Combine(GroupOperatorType.Or, operands); }
		public override string ToString() {
			return string.Join(OperatorType == GroupOperatorType.And ? " And " : " Or ", Operands.Select(Text));
		}
	}

	public class InOperator : CriteriaOperator {
		public InOperator() { Operands = new List<CriteriaOperator>(); }
		public InOperator(CriteriaOperator leftOperand, IEnumerable<CriteriaOperator> operands) { LeftOperand = leftOperand; Operands = new List<CriteriaOperator>(operands); }
		public InOperator(string propertyName, System.Collections.IEnumerable values)
			: this(new OperandProperty(propertyName), values.Cast<object>().Select(v => (CriteriaOperator)new OperandValue(v))) { }
		public CriteriaOperator LeftOperand { get; set; }
		public List<CriteriaOperator> Operands { get; private set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		public override string ToString() { return Text(LeftOperand) + " In (" + string.Join(", ", Operands.Select(Text)) + ")"; }
	}

	public class BetweenOperator : CriteriaOperator {
		public BetweenOperator() { }
		public BetweenOperator(CriteriaOperator testExpression, CriteriaOperator beginExpression, CriteriaOperator endExpression) {
			TestExpression = testExpression; BeginExpression = beginExpression; EndExpression = endExpression;
		}
		public CriteriaOperator TestExpression { get; set; }
		public CriteriaOperator BeginExpression { get; set; }
		public CriteriaOperator EndExpression { get; set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		public override string ToString() { return Text(TestExpression) + " Between(" + BeginExpression + ", " + EndExpression + ")"; }
	}

	public class FunctionOperator : CriteriaOperator {
		public FunctionOperator() { Operands = new List<CriteriaOperator>(); }
		public FunctionOperator(FunctionOperatorType type, params CriteriaOperator[] operands) { OperatorType = type; Operands = new List<CriteriaOperator>(operands); }
		/// <summary>A custom function: the first operand holds its name.</summary>
		public FunctionOperator(string customFunctionName, params CriteriaOperator[] operands)
			: this(FunctionOperatorType.Custom, new CriteriaOperator[] { new ConstantValue(customFunctionName) }.Concat(operands).ToArray()) { }
		public FunctionOperatorType OperatorType { get; set; }
		public List<CriteriaOperator> Operands { get; private set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return visitor.Visit(this); }
		public override string ToString() {
			if(OperatorType == FunctionOperatorType.Custom)
				return ((OperandValue)Operands[0]).Value + "(" + string.Join(", ", Operands.Skip(1).Select(o => o.ToString())) + ")";
			return OperatorType + "(" + string.Join(", ", Operands.Select(o => ReferenceEquals(o, null) ? "null" : o.ToString())) + ")";
		}
	}

	public class AggregateOperand : CriteriaOperator {
		public AggregateOperand() { }
		public AggregateOperand(OperandProperty collectionProperty, CriteriaOperator aggregatedExpression, Aggregate type, CriteriaOperator condition) {
			CollectionProperty = collectionProperty; AggregatedExpression = aggregatedExpression; AggregateType = type; Condition = condition;
		}
		public AggregateOperand(string collectionProperty, Aggregate type, CriteriaOperator condition) : this(new OperandProperty(collectionProperty), null, type, condition) { }
		public OperandProperty CollectionProperty { get; set; }
		public CriteriaOperator AggregatedExpression { get; set; }
		public Aggregate AggregateType { get; set; }
		public CriteriaOperator Condition { get; set; }
		public bool IsTopLevel { get { return ReferenceEquals(CollectionProperty, null); } }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return ((IClientCriteriaVisitor<T>)visitor).Visit(this); }
		public override string ToString() { return CollectionProperty + AggregateText(Condition, AggregateType, AggregatedExpression); }
		internal static string AggregateText(CriteriaOperator condition, Aggregate type, CriteriaOperator expression) {
			return "[" + (ReferenceEquals(condition, null) ? "" : condition.ToString()) + "]." + type + "(" + (ReferenceEquals(expression, null) ? "" : expression.ToString()) + ")";
		}
	}

	public class ContainsOperator : AggregateOperand {
		public ContainsOperator(OperandProperty collectionProperty, CriteriaOperator condition) : base(collectionProperty, null, Aggregate.Exists, condition) { }
		public ContainsOperator(string collectionProperty, CriteriaOperator condition) : this(new OperandProperty(collectionProperty), condition) { }
	}

	/// <summary>[&lt;Type&gt;][condition].Aggregate(expression): objects of another type, joined by the condition.</summary>
	public class JoinOperand : CriteriaOperator {
		public JoinOperand() { }
		public JoinOperand(string joinTypeName, CriteriaOperator condition, Aggregate type, CriteriaOperator aggregatedExpression) {
			JoinTypeName = joinTypeName; Condition = condition; AggregateType = type; AggregatedExpression = aggregatedExpression;
		}
		public JoinOperand(string joinTypeName, CriteriaOperator condition) : this(joinTypeName, condition, Aggregate.Exists, null) { }
		public string JoinTypeName { get; set; }
		public CriteriaOperator Condition { get; set; }
		public Aggregate AggregateType { get; set; }
		public CriteriaOperator AggregatedExpression { get; set; }
		public override T Accept<T>(ICriteriaVisitor<T> visitor) { return ((IClientCriteriaVisitor<T>)visitor).Visit(this); }
		public override string ToString() { return "[<" + JoinTypeName + ">]" + AggregateOperand.AggregateText(Condition, AggregateType, AggregatedExpression); }
	}

	public class CriteriaParserException : Exception {
		public CriteriaParserException(string message) : base(message) { }
	}

	/// <summary>Recursive descent over the text; keywords are case-insensitive.</summary>
	class CriteriaParser {
		readonly string s;
		readonly object[] parameters;
		int pos, parameterIndex;
		public CriteriaParser(string text, object[] parameters) { s = text; this.parameters = parameters ?? new object[0]; }

		public CriteriaOperator ParseAll() {
			var result = ParseOr();
			SkipWs();
			if(pos < s.Length) throw Error("Unexpected '" + s.Substring(pos) + "'");
			return result;
		}
		Exception Error(string message) { return new CriteriaParserException(message + " in criteria: " + s); }
		void SkipWs() { while(pos < s.Length && char.IsWhiteSpace(s[pos])) pos++; }
		bool Peek(string token) { SkipWs(); return string.Compare(s, pos, token, 0, token.Length, StringComparison.Ordinal) == 0; }
		bool Take(string token) { if(Peek(token)) { pos += token.Length; return true; } return false; }
		void Expect(string token) { if(!Take(token)) throw Error("'" + token + "' expected at " + pos); }
		static bool IsIdentChar(char c) { return char.IsLetterOrDigit(c) || c == '_'; }
		bool TakeWord(string word) {
			SkipWs();
			if(pos + word.Length > s.Length || string.Compare(s, pos, word, 0, word.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
			if(pos + word.Length < s.Length && IsIdentChar(s[pos + word.Length])) return false;
			pos += word.Length;
			return true;
		}

		CriteriaOperator ParseOr() {
			var left = ParseAnd();
			while(TakeWord("Or") || Take("||")) left = GroupOperator.Combine(GroupOperatorType.Or, left, ParseAnd());
			return left;
		}
		CriteriaOperator ParseAnd() {
			var left = ParseNot();
			while(TakeWord("And") || Take("&&")) left = GroupOperator.Combine(GroupOperatorType.And, left, ParseNot());
			return left;
		}
		CriteriaOperator ParseNot() {
			if(TakeWord("Not") || Peek("!") && !Peek("!=") && Take("!")) return new UnaryOperator(UnaryOperatorType.Not, ParseNot());
			return ParseComparison();
		}
		CriteriaOperator ParseComparison() {
			var left = ParseAdditive();
			if(TakeWord("Is")) {
				bool not = TakeWord("Not");
				if(!TakeWord("Null")) throw Error("'Null' expected");
				CriteriaOperator isNull = new UnaryOperator(UnaryOperatorType.IsNull, left);
				return not ? new UnaryOperator(UnaryOperatorType.Not, isNull) : isNull;
			}
			if(TakeWord("In")) {
				Expect("(");
				var items = new List<CriteriaOperator>();
				if(!Take(")")) { do items.Add(ParseAdditive()); while(Take(",")); Expect(")"); }
				return new InOperator(left, items);
			}
			if(TakeWord("Between")) {
				Expect("("); var begin = ParseAdditive(); Expect(","); var end = ParseAdditive(); Expect(")");
				return new BetweenOperator(left, begin, end);
			}
			if(TakeWord("Like")) return new BinaryOperator(left, ParseAdditive(), BinaryOperatorType.Like);
			string[] ops = { "==", "<>", "!=", "<=", ">=", "=", "<", ">" };
			BinaryOperatorType[] types = { BinaryOperatorType.Equal, BinaryOperatorType.NotEqual, BinaryOperatorType.NotEqual, BinaryOperatorType.LessOrEqual,
				BinaryOperatorType.GreaterOrEqual, BinaryOperatorType.Equal, BinaryOperatorType.Less, BinaryOperatorType.Greater };
			for(int i = 0; i < ops.Length; i++)
				if(Take(ops[i])) return new BinaryOperator(left, ParseAdditive(), types[i]);
			return left;
		}
		CriteriaOperator ParseAdditive() {
			var left = ParseMultiplicative();
			while(true) {
				if(Take("+")) left = new BinaryOperator(left, ParseMultiplicative(), BinaryOperatorType.Plus);
				else if(Take("-")) left = new BinaryOperator(left, ParseMultiplicative(), BinaryOperatorType.Minus);
				else return left;
			}
		}
		CriteriaOperator ParseMultiplicative() {
			var left = ParseUnary();
			while(true) {
				if(Take("*")) left = new BinaryOperator(left, ParseUnary(), BinaryOperatorType.Multiply);
				else if(Take("/")) left = new BinaryOperator(left, ParseUnary(), BinaryOperatorType.Divide);
				else if(Take("%")) left = new BinaryOperator(left, ParseUnary(), BinaryOperatorType.Modulo);
				else return left;
			}
		}
		CriteriaOperator ParseUnary() {
			if(Take("-")) {
				var operand = ParseUnary();
				if(operand is OperandValue v && v.Value is IConvertible && !(v.Value is string)) return new OperandValue(Negate(v.Value));
				return new UnaryOperator(UnaryOperatorType.Minus, operand);
			}
			return ParsePrimary();
		}
		static object Negate(object v) {
			switch(v) { case int i: return -i; case long l: return -l; case decimal m: return -m; case double d: return -d; default: return -Convert.ToDouble(v, CultureInfo.InvariantCulture); }
		}
		CriteriaOperator ParsePrimary() {
			SkipWs();
			if(pos >= s.Length) throw Error("Unexpected end");
			char c = s[pos];
			if(c == '(') { pos++; var inner = ParseOr(); Expect(")"); return inner; }
			if(c == '\'') return new OperandValue(ParseString());
			if(c == '?') { pos++; return new OperandValue(parameterIndex < parameters.Length ? parameters[parameterIndex++] : null); }
			if(c == '{') {
				int end = s.IndexOf('}', pos);
				if(end < 0) throw Error("'}' expected");
				var g = Guid.Parse(s.Substring(pos + 1, end - pos - 1)); pos = end + 1; return new OperandValue(g);
			}
			if(c == '#') {
				int end = s.IndexOf('#', pos + 1);
				if(end < 0) throw Error("'#' expected");
				var d = DateTime.Parse(s.Substring(pos + 1, end - pos - 1), CultureInfo.InvariantCulture); pos = end + 1; return new OperandValue(d);
			}
			if(char.IsDigit(c) || c == '.' && pos + 1 < s.Length && char.IsDigit(s[pos + 1])) return new OperandValue(ParseNumber());
			if(c == '[' && pos + 1 < s.Length && s[pos + 1] == '<') {
				int end = s.IndexOf(">]", pos, StringComparison.Ordinal);
				if(end < 0) throw Error("'>]' expected");
				string typeName = s.Substring(pos + 2, end - pos - 2); pos = end + 2;
				var join = new JoinOperand(typeName, null);
				ParseAggregateTail(out var cond, out var type, out var expr, true);
				join.Condition = cond; join.AggregateType = type; join.AggregatedExpression = expr;
				return join;
			}
			string name;
			if(c == '[') {
				int end = s.IndexOf(']', pos);
				if(end < 0) throw Error("']' expected");
				name = s.Substring(pos + 1, end - pos - 1); pos = end + 1;
			} else if(IsIdentChar(c) || c == '^') {
				int start = pos;
				while(pos < s.Length && (IsIdentChar(s[pos]) || s[pos] == '.' || s[pos] == '^')) pos++;
				name = s.Substring(start, pos - start).TrimEnd('.');
				pos = start + name.Length;
				string lower = name.ToLowerInvariant();
				if(lower == "true") return new OperandValue(true);
				if(lower == "false") return new OperandValue(false);
				if(lower == "null") return new OperandValue(null);
				SkipWs();
				if(pos < s.Length && s[pos] == '(') return ParseFunction(name);
			} else throw Error("Unexpected '" + c + "' at " + pos);
			var property = new OperandProperty(name);
			if(pos < s.Length && s[pos] == '[') {
				ParseAggregateTail(out var cond, out var type, out var expr, false);
				return new AggregateOperand(property, expr, type, cond);
			}
			return property;
		}
		void ParseAggregateTail(out CriteriaOperator condition, out Aggregate type, out CriteriaOperator expression, bool required) {
			condition = null; type = Aggregate.Exists; expression = null;
			if(pos < s.Length && s[pos] == '[') {
				pos++;
				if(!Take("]")) { condition = ParseOr(); Expect("]"); }
			} else if(required) throw Error("'[' expected");
			if(pos < s.Length && s[pos] == '.') {
				pos++;
				int start = pos;
				while(pos < s.Length && IsIdentChar(s[pos])) pos++;
				if(!Enum.TryParse(s.Substring(start, pos - start), true, out type)) throw Error("Unknown aggregate " + s.Substring(start, pos - start));
				if(Take("(")) { if(!Take(")")) { expression = ParseOr(); Expect(")"); } }
			}
		}
		CriteriaOperator ParseFunction(string name) {
			Expect("(");
			var args = new List<CriteriaOperator>();
			if(!Take(")")) { do args.Add(ParseOr()); while(Take(",")); Expect(")"); }
			if(Enum.TryParse(name, true, out FunctionOperatorType type) && type != FunctionOperatorType.Custom)
				return new FunctionOperator(type, args.ToArray());
			return new FunctionOperator(name, args.ToArray());
		}
		string ParseString() {
			var sb = new StringBuilder();
			pos++;
			while(true) {
				if(pos >= s.Length) throw Error("Unterminated string");
				if(s[pos] == '\'') {
					if(pos + 1 < s.Length && s[pos + 1] == '\'') { sb.Append('\''); pos += 2; continue; }
					pos++; return sb.ToString();
				}
				sb.Append(s[pos++]);
			}
		}
		object ParseNumber() {
			int start = pos;
			while(pos < s.Length && (char.IsDigit(s[pos]) || s[pos] == '.')) pos++;
			string text = s.Substring(start, pos - start);
			// Only the m suffix is read here, so a literal such as 1L or 1f stops the parse with
			// an unexpected-text error, unlike DevExpress, whose criteria language also accepts
			// suffixes such as L for Int64 and f for Single.
			if(pos < s.Length && char.ToLowerInvariant(s[pos]) == 'm') { pos++; return decimal.Parse(text, CultureInfo.InvariantCulture); }
			if(text.Contains(".")) return double.Parse(text, CultureInfo.InvariantCulture);
			return long.TryParse(text, out long l) && l <= int.MaxValue ? (object)(int)l : (object)decimal.Parse(text, CultureInfo.InvariantCulture);
		}
	}
}
