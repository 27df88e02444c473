/*
 * Hides the Link and Unlink actions in permission matrix list views by deactivating the frame's
 * LinkUnlinkController under one named reason while the view is active, then removing that reason.
 * The two subclasses only choose the list views: member permission objects or object permission
 * objects.
 */
using System;
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.SystemModule;

namespace DevExpress.ExpressApp.Security.Strategy.PermissionMatrix {
	public abstract class PermissionMatrixDisableLinkUnlinkController : ViewController<ListView> {
		/// <summary>
		/// Used as the key in the Active list, so adding and removing must use the same text.
		/// </summary>
		private String disableReason = "Link/Unlink actions are disabled in Permission Matrix";
		protected override void OnActivated() {
			base.OnActivated();
			LinkUnlinkController linkUnlinkController = Frame.GetController<LinkUnlinkController>();
			if(linkUnlinkController != null) {
				linkUnlinkController.Active[disableReason] = false;
			}
		}
		protected override void OnDeactivated() {
			base.OnDeactivated();
			LinkUnlinkController linkUnlinkController = Frame.GetController<LinkUnlinkController>();
			if(linkUnlinkController != null) {
				// Removing only this key leaves other deactivation reasons on the controller in
				// place.
				linkUnlinkController.Active.RemoveItem(disableReason);
			}
		}
	}
	public class MembersPermissionMatrixDisableLinkUnlinkController : PermissionMatrixDisableLinkUnlinkController {
		public MembersPermissionMatrixDisableLinkUnlinkController()
			: base() {
			TargetObjectType = typeof(SecuritySystemMemberPermissionsObject);
		}
	}
	public class ObjectsPermissionMatrixDisableLinkUnlinkController : PermissionMatrixDisableLinkUnlinkController {
		public ObjectsPermissionMatrixDisableLinkUnlinkController()
			: base() {
			TargetObjectType = typeof(SecuritySystemObjectPermissionsObject);
		}
	}
}
