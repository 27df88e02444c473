// Stand-in for the data source of the look-up editors of DevExpress.ExpressApp.Editors.
using System.Collections;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.ExpressApp.DC;
using DevExpress.Persistent.Base;

namespace DevExpress.ExpressApp.Editors {
	public static class LookupEditorHelper {
		/// <summary>The objects a look-up offers for a reference member: those of the member's type that fit its
		/// DataSourceCriteria, where '@This.Member' stands for the edited object's member value.</summary>
		public static IList GetDataSource(IObjectSpace objectSpace, object editedObject, IMemberInfo member) {
			var criteria = CriteriaOperator.Parse(member.FindAttribute<DataSourceCriteriaAttribute>()?.DataSourceCriteria);
			return objectSpace.GetObjects(member.MemberType, new ThisReplacer(editedObject).Replace(criteria));
		}
		class ThisReplacer : ClientCriteriaVisitorBase {
			readonly object editedObject;
			public ThisReplacer(object editedObject) { this.editedObject = editedObject; }
			public CriteriaOperator Replace(CriteriaOperator criteria) { return Process(criteria); }
			protected override CriteriaOperator Visit(OperandValue theOperand) {
				if(theOperand.Value is string text && text.StartsWith("@This."))
					return new OperandValue(editedObject == null ? null : new ExpressionEvaluator(new OperandProperty(text.Substring(6))).Evaluate(editedObject));
				return theOperand;
			}
		}
	}
}
