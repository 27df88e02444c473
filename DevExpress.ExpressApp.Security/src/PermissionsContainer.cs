/*
 * Carries the permissions filtered for one type, operation and optional member, plus flags for a
 * policy grant and an explicit type grant.
 */
using System.Collections.Generic;
namespace DevExpress.ExpressApp.Security {
	public class PermissionsContainer {
		public bool IsTypeGrantedByPolicy { get; set; }
		public bool IsTypeGranted { get; set; }
		public IEnumerable<IObjectStatePermission> ObjectPermissions { get; set; }
		public IEnumerable<IMemberStatePermission> MemberPermissions { get; set; }
		public IEnumerable<IMemberCriteriaStatePermission> MemberCriteriaPermissions { get; set; }
	}
}
