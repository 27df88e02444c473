// Stand-in for the module of the security library (DevExpress.ExpressApp.Security): it exports the permission-policy
// classes, brings the part's controllers (permission matrix), and gives an administrator Roles and Users navigation
// through the part's NavigationItemComplexSecurityUpdater.
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.Model.Core;
using DevExpress.Persistent.BaseImpl.PermissionPolicy;

namespace DevExpress.ExpressApp.Security {
	public sealed class SecurityModule : ModuleBase {
		public SecurityModule() {
			AdditionalExportedTypes.Add(typeof(PermissionPolicyUser));
			AdditionalExportedTypes.Add(typeof(PermissionPolicyRole));
		}
		public override void UpdateNavigation(ModelNode items) {
			if(Application.Security is ISecurityComplex security) {
				items.Views.Add(new ModelView("Role_ListView", security.RoleType, "Roles"));
				items.Views.Add(new ModelView("User_ListView", security.UserType, "Users"));
			}
			new NavigationItemComplexSecurityUpdater().UpdateNode(items);
		}
	}
}
