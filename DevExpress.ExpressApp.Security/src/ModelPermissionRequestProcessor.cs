/*
 * Decides model-operation permission requests by looking up a permission dictionary, which each
 * constructor builds from a ready dictionary, a policy user, a permission provider or a plain
 * permission list.
 */
using System.Collections.Generic;

namespace DevExpress.ExpressApp.Security {
	using DevExpress.Persistent.Base;

	public class ModelPermissionRequestProcessor : PermissionRequestProcessorBase<ModelOperationPermissionRequest> {
		IPermissionDictionary permissionDictionary;
		public ModelPermissionRequestProcessor(IPermissionDictionary permissions) {
			this.permissionDictionary = permissions;
		}
		public ModelPermissionRequestProcessor(IPermissionPolicyUser permissionsProvider) {
			this.permissionDictionary = PermissionsExtractor.GetPermissionDictionary(permissionsProvider);
		}
		public ModelPermissionRequestProcessor(IOperationPermissionProvider permissionsProvider) {
			this.permissionDictionary = PermissionsExtractor.GetPermissionDictionary(permissionsProvider);
		}
		public ModelPermissionRequestProcessor(IEnumerable<IOperationPermission> permissionsProvider) {
			this.permissionDictionary = PermissionsExtractor.GetPermissionDictionary(permissionsProvider);
		}
		public override bool IsGranted(ModelOperationPermissionRequest permissionRequest) {
			// Grants when the dictionary holds at least one ModelOperationPermission; the
			// request's own contents are never read, so one such permission grants every model
			// request.
			return permissionDictionary.FindFirst<ModelOperationPermission>() != null;
		}
	}
}
