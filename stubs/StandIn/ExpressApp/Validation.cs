// Stand-in for DevExpress.ExpressApp.Validation: the module checks the Save rules that the data classes declare
// (RuleRequiredField, RuleUniqueValue) on the objects an object space is about to commit.
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.Persistent.Validation;

namespace DevExpress.ExpressApp.Validation {
	public sealed class ValidationModule : ModuleBase {
		public override void Setup(XafApplication application) {
			base.Setup(application);
			application.ObjectSpaceCreated += (s, e) => e.ObjectSpace.Committing += (sender, args) => Validate((IObjectSpace)sender, DefaultContexts.Save);
		}
		/// <summary>Throws a ValidationException that lists every broken rule of the objects to save.</summary>
		public static void Validate(IObjectSpace objectSpace, string context) {
			var broken = new List<string>();
			foreach(var obj in objectSpace.ModifiedObjects.Cast<object>().Where(o => !objectSpace.IsDeletedObject(o))) {
				var info = objectSpace.TypesInfo.FindTypeInfo(obj.GetType());
				foreach(var member in info.Members) {
					foreach(var rule in member.FindAttributes<RuleBaseAttribute>().Where(r => (r.TargetContextIDs ?? "").Split(';').Contains(context))) {
						object value = member.GetValue(obj);
						bool ok = rule is RuleRequiredFieldAttribute ? !IsEmpty(value)
							: IsEmpty(value) || !objectSpace.GetObjects(obj.GetType(), new BinaryOperator(member.Name, value)).Cast<object>().Any(o => o != obj);
						if(!ok) broken.Add(string.Format(rule.CustomMessageTemplate ?? rule.DefaultMessageTemplate, member.DisplayName));
					}
				}
			}
			if(broken.Count > 0) throw new ValidationException("Data Validation Error: " + string.Join(Environment.NewLine, broken), broken);
		}
		static bool IsEmpty(object value) { return value == null || value is string s && s.Trim().Length == 0; }
	}
}
