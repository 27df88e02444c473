// Stand-in for DevExpress.Data.Filtering.Helpers: the one evaluator of criteria against objects, and the visitor base.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;

namespace DevExpress.Data.Filtering.Helpers {
	/// <summary>Evaluates a criteria against an object: property paths, literals, comparisons, And/Or/Not, Is Null,
	/// In, Between, Like, arithmetic and string +, functions (Iif, Concat, IsNull ...), registered custom functions
	/// such as CurrentUserId(), collection aggregates and joins.</summary>
	public class ExpressionEvaluator {
		readonly CriteriaOperator criteria;
		/// <summary>Gives the objects of a type for [&lt;Type&gt;][...] joins.</summary>
		public Func<string, IEnumerable> JoinSource { get; set; }
		/// <summary>
		/// This stub takes only the criteria and reads properties by reflection, unlike DevExpress,
		/// whose ExpressionEvaluator is built from property descriptors together with the criteria.
		/// </summary>
		public ExpressionEvaluator(CriteriaOperator criteria) { this.criteria = criteria; }
		public object Evaluate(object target) { return new Context(this, target, null).Eval(criteria); }
		public bool Fit(object target) { return ReferenceEquals(criteria, null) || ToBool(Evaluate(target)); }

		class Context {
			readonly ExpressionEvaluator owner;
			readonly object target;
			readonly Context parent;
			public Context(ExpressionEvaluator owner, object target, Context parent) { this.owner = owner; this.target = target; this.parent = parent; }

			public object Eval(CriteriaOperator op) {
				switch(op) {
					case null: return null;
					case OperandProperty p: return GetPath(p.PropertyName);
					case OperandValue v: return v.Value;
					case GroupOperator g:
						if(g.OperatorType == GroupOperatorType.And) return g.Operands.All(o => ToBool(Eval(o)));
						return g.Operands.Any(o => ToBool(Eval(o)));
					case UnaryOperator u: return EvalUnary(u);
					case BinaryOperator b: return EvalBinary(b.OperatorType, Eval(b.LeftOperand), Eval(b.RightOperand));
					case InOperator i: { var left = Eval(i.LeftOperand); return i.Operands.Any(o => AreEqual(left, Eval(o))); }
					case BetweenOperator bt: {
						var v = Eval(bt.TestExpression);
						return v != null && Compare(v, Eval(bt.BeginExpression)) >= 0 && Compare(v, Eval(bt.EndExpression)) <= 0;
					}
					case FunctionOperator f: return EvalFunction(f);
					case AggregateOperand a: return Aggregate(ReferenceEquals(a.CollectionProperty, null) ? null : GetPath(a.CollectionProperty.PropertyName) as IEnumerable, a.Condition, a.AggregateType, a.AggregatedExpression);
					case JoinOperand j:
						if(owner.JoinSource == null) throw new InvalidOperationException("No object source for " + j);
						return Aggregate(owner.JoinSource(j.JoinTypeName), j.Condition, j.AggregateType, j.AggregatedExpression);
				}
				throw new NotSupportedException(op.GetType().Name);
			}
			object EvalUnary(UnaryOperator u) {
				var v = Eval(u.Operand);
				switch(u.OperatorType) {
					case UnaryOperatorType.Not: return !ToBool(v);
					case UnaryOperatorType.IsNull: return v == null;
					// Negation here always yields a decimal, whatever the operand's type, unlike
					// DevExpress, which keeps the numeric type of the operand.
					case UnaryOperatorType.Minus: return v == null ? null : (object)(-Convert.ToDecimal(v, CultureInfo.InvariantCulture));
					default: return v;
				}
			}
			object EvalFunction(FunctionOperator f) {
				var args = f.Operands;
				switch(f.OperatorType) {
					case FunctionOperatorType.Iif:
						for(int i = 0; i + 1 < args.Count; i += 2) if(ToBool(Eval(args[i]))) return Eval(args[i + 1]);
						return args.Count % 2 == 1 ? Eval(args[args.Count - 1]) : null;
					case FunctionOperatorType.IsNull:
						if(args.Count == 1) return Eval(args[0]) == null;
						return Eval(args[0]) ?? Eval(args[1]);
					case FunctionOperatorType.Concat: return string.Concat(args.Select(a => Convert.ToString(Eval(a), CultureInfo.InvariantCulture)));
					case FunctionOperatorType.Len: { var s = Eval(args[0]) as string; return s == null ? null : (object)s.Length; }
					case FunctionOperatorType.Upper: return (Eval(args[0]) as string)?.ToUpperInvariant();
					case FunctionOperatorType.Lower: return (Eval(args[0]) as string)?.ToLowerInvariant();
					case FunctionOperatorType.Trim: return (Eval(args[0]) as string)?.Trim();
					case FunctionOperatorType.Contains: return Text(args[0])?.Contains(Text(args[1]) ?? "") == true;
					case FunctionOperatorType.StartsWith: return Text(args[0])?.StartsWith(Text(args[1]) ?? "", StringComparison.Ordinal) == true;
					case FunctionOperatorType.EndsWith: return Text(args[0])?.EndsWith(Text(args[1]) ?? "", StringComparison.Ordinal) == true;
				}
				string name = Convert.ToString(((OperandValue)args[0]).Value);
				var function = CriteriaOperator.GetCustomFunction(name);
				if(function == null) throw new InvalidOperationException("Unknown function " + name);
				return function.Evaluate(args.Skip(1).Select(Eval).ToArray());
			}
			string Text(CriteriaOperator op) { return Eval(op) as string; }
			object Aggregate(IEnumerable source, CriteriaOperator condition, Aggregate type, CriteriaOperator expression) {
				var items = (source ?? new object[0]).Cast<object>().Where(o => ReferenceEquals(condition, null) || ToBool(new Context(owner, o, this).Eval(condition))).ToList();
				switch(type) {
					case Filtering.Aggregate.Exists: return items.Count > 0;
					case Filtering.Aggregate.Count: return items.Count;
				}
				var values = items.Select(o => new Context(owner, o, this).Eval(expression)).Where(v => v != null).ToList();
				switch(type) {
					case Filtering.Aggregate.Single: return values.Count == 0 ? null : values[0];
					case Filtering.Aggregate.Max: return values.Count == 0 ? null : values.Aggregate((a, b) => Compare(a, b) >= 0 ? a : b);
					case Filtering.Aggregate.Min: return values.Count == 0 ? null : values.Aggregate((a, b) => Compare(a, b) <= 0 ? a : b);
					case Filtering.Aggregate.Sum: return values.Sum(v => Convert.ToDecimal(v, CultureInfo.InvariantCulture));
					default: return values.Count == 0 ? null : (object)values.Average(v => Convert.ToDecimal(v, CultureInfo.InvariantCulture));
				}
			}
			object GetPath(string path) {
				if(path.StartsWith("^.")) return parent == null ? null : parent.GetPath(path.Substring(2));
				if(path == "^") return parent?.target;
				object current = target;
				foreach(string part in path.Split('.')) {
					if(current == null) return null;
					if(part == "This") continue;
					current = ReadMember(current, part);
				}
				return current;
			}
		}

		static readonly Dictionary<Tuple<Type, string>, PropertyInfo> properties = new Dictionary<Tuple<Type, string>, PropertyInfo>();
		/// <summary>Reads a public property by name; the most derived declaration wins.</summary>
		public static object ReadMember(object obj, string name) {
			var property = FindProperty(obj.GetType(), name);
			if(property == null) throw new InvalidOperationException("Property " + name + " not found on " + obj.GetType().Name);
			return property.GetValue(obj, null);
		}
		public static PropertyInfo FindProperty(Type type, string name) {
			var key = Tuple.Create(type, name);
			lock(properties) {
				if(properties.TryGetValue(key, out var found)) return found;
				PropertyInfo result = null;
				for(Type t = type; t != null && result == null; t = t.BaseType)
					result = t.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly).FirstOrDefault(p => p.Name == name && p.GetIndexParameters().Length == 0);
				if(result == null && type.IsInterface)
					result = new[] { type }.Concat(type.GetInterfaces()).Select(i => i.GetProperty(name)).FirstOrDefault(p => p != null);
				return properties[key] = result;
			}
		}

		public static bool ToBool(object value) { return value is bool b ? b : value != null && !(value is string) && Convert.ToBoolean(value, CultureInfo.InvariantCulture); }

		/// <summary>The key of a persistent object (its Oid), or the value itself.</summary>
		static object Normalize(object value) {
			if(value == null || value is string || value.GetType().IsPrimitive || value is Guid || value is decimal || value is DateTime || value is Enum || value is Type) return value;
			var oid = FindProperty(value.GetType(), "Oid");
			return oid != null ? oid.GetValue(value, null) : value;
		}
		public static bool AreEqual(object a, object b) {
			a = Normalize(a); b = Normalize(b);
			if(a == null || b == null) return a == null && b == null;
			if(a.GetType() == b.GetType()) return a.Equals(b);
			if(a is Guid ga && b is string sb) return Guid.TryParse(sb, out var gb) && ga == gb;
			if(b is Guid && a is string) return AreEqual(b, a);
			if(a is Type ta) return ta.FullName == b.ToString();
			if(b is Type) return AreEqual(b, a);
			if(IsNumber(a) && IsNumber(b)) return Convert.ToDecimal(a, CultureInfo.InvariantCulture) == Convert.ToDecimal(b, CultureInfo.InvariantCulture);
			if(a is Enum && b is string || b is Enum && a is string) return string.Equals(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase);
			return string.Equals(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal);
		}
		static bool IsNumber(object v) { return v is Enum || v is bool || v.GetType().IsPrimitive || v is decimal; }
		public static int Compare(object a, object b) {
			a = Normalize(a); b = Normalize(b);
			if(a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
			if(IsNumber(a) && IsNumber(b)) return Convert.ToDecimal(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDecimal(b, CultureInfo.InvariantCulture));
			if(a is IComparable c && a.GetType() == b.GetType()) return c.CompareTo(b);
			return string.CompareOrdinal(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture));
		}
		static object EvalBinary(BinaryOperatorType type, object left, object right) {
			switch(type) {
				case BinaryOperatorType.Equal: return AreEqual(left, right);
				case BinaryOperatorType.NotEqual: return !AreEqual(left, right);
				case BinaryOperatorType.Greater: return left != null && right != null && Compare(left, right) > 0;
				case BinaryOperatorType.Less: return left != null && right != null && Compare(left, right) < 0;
				case BinaryOperatorType.GreaterOrEqual: return left != null && right != null && Compare(left, right) >= 0;
				case BinaryOperatorType.LessOrEqual: return left != null && right != null && Compare(left, right) <= 0;
				case BinaryOperatorType.Like:
					if(left == null || right == null) return false;
					string pattern = "^" + Regex.Escape(right.ToString()).Replace("%", ".*").Replace("_", ".") + "$";
					return Regex.IsMatch(left.ToString(), pattern, RegexOptions.Singleline);
			}
			if(left == null || right == null) return null;
			if(type == BinaryOperatorType.Plus && (left is string || right is string)) return Convert.ToString(left, CultureInfo.InvariantCulture) + Convert.ToString(right, CultureInfo.InvariantCulture);
			// All arithmetic here is done in decimal, so 1 + 2 gives decimal 3, unlike DevExpress,
			// which keeps the operand types and gives Int32 3.
			decimal l = Convert.ToDecimal(left, CultureInfo.InvariantCulture), r = Convert.ToDecimal(right, CultureInfo.InvariantCulture);
			switch(type) {
				case BinaryOperatorType.Plus: return l + r;
				case BinaryOperatorType.Minus: return l - r;
				case BinaryOperatorType.Multiply: return l * r;
				case BinaryOperatorType.Divide: return l / r;
				default: return l % r;
			}
		}
	}

	/// <summary>Rebuilds a criteria tree; each Visit returns the operator to put in place of the one visited.</summary>
	public abstract class ClientCriteriaVisitorBase : IClientCriteriaVisitor<CriteriaOperator> {
		protected virtual CriteriaOperator Process(CriteriaOperator input) { return ReferenceEquals(input, null) ? null : input.Accept(this); }
		protected virtual CriteriaOperator Visit(BetweenOperator theOperator) {
			return new BetweenOperator(Process(theOperator.TestExpression), Process(theOperator.BeginExpression), Process(theOperator.EndExpression));
		}
		protected virtual CriteriaOperator Visit(BinaryOperator theOperator) {
			return new BinaryOperator(Process(theOperator.LeftOperand), Process(theOperator.RightOperand), theOperator.OperatorType);
		}
		protected virtual CriteriaOperator Visit(UnaryOperator theOperator) { return new UnaryOperator(theOperator.OperatorType, Process(theOperator.Operand)); }
		protected virtual CriteriaOperator Visit(InOperator theOperator) { return new InOperator(Process(theOperator.LeftOperand), theOperator.Operands.Select(Process)); }
		protected virtual CriteriaOperator Visit(GroupOperator theOperator) { return new GroupOperator(theOperator.OperatorType, theOperator.Operands.Select(Process)); }
		protected virtual CriteriaOperator Visit(OperandValue theOperand) { return theOperand; }
		protected virtual CriteriaOperator Visit(FunctionOperator theOperator) {
			var result = new FunctionOperator(theOperator.OperatorType);
			result.Operands.AddRange(theOperator.OperatorType == FunctionOperatorType.Custom
				? new[] { theOperator.Operands[0] }.Concat(theOperator.Operands.Skip(1).Select(Process)) : theOperator.Operands.Select(Process));
			return result;
		}
		/// <summary>The condition of an aggregate refers to the collection's elements, so it is left as it is.</summary>
		protected virtual CriteriaOperator Visit(AggregateOperand theOperand, bool processCollectionProperty) {
			var collection = processCollectionProperty && !ReferenceEquals(theOperand.CollectionProperty, null) ? (OperandProperty)Process(theOperand.CollectionProperty) : theOperand.CollectionProperty;
			return new AggregateOperand(collection, theOperand.AggregatedExpression, theOperand.AggregateType, theOperand.Condition);
		}
		protected virtual CriteriaOperator Visit(OperandProperty theOperand) { return theOperand; }
		protected virtual CriteriaOperator Visit(JoinOperand theOperand) { return theOperand; }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(BetweenOperator theOperator) { return Visit(theOperator); }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(BinaryOperator theOperator) { return Visit(theOperator); }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(UnaryOperator theOperator) { return Visit(theOperator); }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(InOperator theOperator) { return Visit(theOperator); }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(GroupOperator theOperator) { return Visit(theOperator); }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(OperandValue theOperand) { return Visit(theOperand); }
		CriteriaOperator ICriteriaVisitor<CriteriaOperator>.Visit(FunctionOperator theOperator) { return Visit(theOperator); }
		CriteriaOperator IClientCriteriaVisitor<CriteriaOperator>.Visit(AggregateOperand theOperand) { return Visit(theOperand, true); }
		CriteriaOperator IClientCriteriaVisitor<CriteriaOperator>.Visit(OperandProperty theOperand) { return Visit(theOperand); }
		CriteriaOperator IClientCriteriaVisitor<CriteriaOperator>.Visit(JoinOperand theOperand) { return Visit(theOperand); }
	}
}
