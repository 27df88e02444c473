// Stand-in for the base of the classes generated for domain components (DevExpress.ExpressApp.DC): members are kept
// by name; calculated members are evaluated from their expression; methods and computed members go to the
// registered domain logic.
using System;
using System.Linq;
using System.Reflection;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Persistent.BaseImpl;
using DevExpress.Xpo;

namespace DevExpress.ExpressApp.DC {
	/// <summary>
	/// Reads a member through static logic named Get_ plus its name, else a read-only member's
	/// expression, else its list or stored value, then converts to the member's type; writes and
	/// methods also prefer logic.
	/// </summary>
	public abstract class DCBaseObject : BaseObject {
		protected DCBaseObject(Session session) : base(session) { }
		TypeInfo Info { get { return (TypeInfo)XafTypesInfo.Instance.FindTypeInfo(GetType()); } }
		Type Interface { get { return Info.DomainComponent.Type; } }
		public override void AfterConstruction() {
			base.AfterConstruction();
			Logic("AfterConstruction", 0)?.Invoke(null, new object[] { this });
		}
		MethodInfo Logic(string name, int argumentCount) { return Info.TypesInfo.FindLogicMethod(Interface, name, argumentCount); }
		protected object GetDCValue(string name) {
			var member = Info.FindMember(name);
			object value;
			var logic = Logic("Get_" + name, 0);
			if(logic != null) value = logic.Invoke(null, new object[] { this });
			else if(member.Expression != null && member.IsReadOnly) value = new ExpressionEvaluator(CriteriaOperator.Parse(member.Expression)).Evaluate(this);
			else if(member.IsList) value = GetList(name, member.ListElementType);
			else value = GetStoredValue(name);
			var type = member.MemberType;
			if(value == null && type.IsValueType) return Activator.CreateInstance(type);
			if(value != null && !type.IsInstanceOfType(value)) value = Convert.ChangeType(value, Nullable.GetUnderlyingType(type) ?? type);
			return value;
		}
		protected void SetDCValue(string name, object value) {
			var logic = Logic("Set_" + name, 1);
			if(logic != null) logic.Invoke(null, new[] { this, value });
			else SetStoredValue(name, value);
		}
		protected object InvokeDCLogic(string name, object[] arguments) {
			var logic = Logic(name, arguments.Length);
			if(logic == null) throw new NotImplementedException(Interface.Name + "." + name + " has no domain logic.");
			try {
				return logic.Invoke(null, new object[] { this }.Concat(arguments).ToArray());
			} catch(TargetInvocationException e) { throw e.InnerException; }
		}
	}
}
