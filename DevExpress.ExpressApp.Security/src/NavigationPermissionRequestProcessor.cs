/*
 * Decides whether a navigation item may be shown for a given permission set. IsGranted optionally
 * caches answers by item path; otherwise, or on a cache miss, IsGrantedCore asks
 * IsGrantedCoreResult for a three-state result. That result comes from permissions on the exact
 * item path, then from a permission on a leading part of the path, then, in compatibility mode,
 * from a "Navigate" check on the target type through the wrapped policy processor. Conflicting
 * permissions on one path are settled per role by ProcessConflict. If nothing matches, the answer
 * falls back to the roles' default policy from GetPermissionPolicy, and the static switches steer
 * every instance.
 */
using System.ComponentModel;
using System.Linq;
using System.Collections.Generic;
using DevExpress.Persistent.Base;
using DevExpress.ExpressApp.Utils;
using System;

namespace DevExpress.ExpressApp.Security {
	public class NavigationPermissionRequestProcessor : IPermissionRequestProcessor {
		private const bool EnableDefaultValue = false;
		private const bool UseCacheDefaulValue = false;
		private IPermissionDictionary permissionDictionary;
		private IPermissionPolicyRequestProcessor permissionRequestProcessor;
		private bool supportNavigationPermissionsForTypes;
		/// <summary>
		/// Tie-breaker used by GetPermissionPolicy only when the roles carry differing default
		/// policies; being static, it applies to every instance.
		/// </summary>
		public static SecurityPermissionPolicy PolicyPriority = SecurityPermissionPolicy.AllowAllByDefault;
		/// <summary>
		/// Single vote a role casts in ProcessConflict when that one role has both granting and
		/// denying permissions on the same path.
		/// </summary>
		public static bool AllowPermissionPriorityInSameRole = false;
		/// <summary>
		/// Result of ProcessConflict when different roles vote differently on one path: true gives
		/// Allow, false gives Deny.
		/// </summary>
		public static bool AllowPermissionPriorityDifferentRole = true;
		[DefaultValue(EnableDefaultValue)]
		public static bool UseCache { get; set; }
		/// <summary>
		/// Per-instance cache, filled only while UseCache is on; entries are never removed here, so
		/// an answer lasts as long as the instance.
		/// </summary>
		Dictionary<string, bool> requestDictionary = new Dictionary<string, bool>();
		public NavigationPermissionRequestProcessor(IPermissionPolicyRequestProcessor permissionRequestProcessor,
				IPermissionDictionary permissionDictionary, bool supportCompatibilityWithOldNavigationSystem) {
			// The policy processor is required because the type-based fallback sends its
			// "Navigate" request through it.
			Guard.ArgumentNotNull(permissionRequestProcessor, "permissionRequestProcessor");
			this.permissionRequestProcessor = permissionRequestProcessor;
			this.permissionDictionary = permissionDictionary;
			// When true, a path with no navigation permissions falls back to the type-level check
			// in IsGrantedResultByNativeProcessor.
			supportNavigationPermissionsForTypes = supportCompatibilityWithOldNavigationSystem;
		}
		/// <summary>
		/// The remaining constructors only turn their permission source into a dictionary with
		/// PermissionsExtractor and delegate to the first one.
		/// </summary>
		public NavigationPermissionRequestProcessor(IPermissionPolicyRequestProcessor permissionRequestProcessor,
				IPermissionPolicyUser permissionsProvider, bool supportCompatibilityWithOldNavigationSystem)
			: this(permissionRequestProcessor, PermissionsExtractor.GetPermissionDictionary(permissionsProvider), supportCompatibilityWithOldNavigationSystem) {
		}
		public NavigationPermissionRequestProcessor(IPermissionPolicyRequestProcessor permissionRequestProcessor,
				IOperationPermissionProvider permissionsProvider, bool supportCompatibilityWithOldNavigationSystem)
			: this(permissionRequestProcessor, PermissionsExtractor.GetPermissionDictionary(permissionsProvider), supportCompatibilityWithOldNavigationSystem) {
		}
		public NavigationPermissionRequestProcessor(IPermissionPolicyRequestProcessor permissionRequestProcessor,
				IEnumerable<IOperationPermission> permissionsProvider, bool supportCompatibilityWithOldNavigationSystem)
			: this(permissionRequestProcessor, PermissionsExtractor.GetPermissionDictionary(permissionsProvider), supportCompatibilityWithOldNavigationSystem) {
		}
		public bool IsGranted(IPermissionRequest permissionRequest) {
			// Any request type other than NavigationPermissionRequest throws InvalidCastException
			// here.
			NavigationPermissionRequest request = (NavigationPermissionRequest)permissionRequest;
			bool result = false;
			if (UseCache) {
				if (!requestDictionary.TryGetValue(request.ItemPath, out result)) {
					result = IsGrantedCore(request, permissionDictionary);
					requestDictionary.Add(request.ItemPath, result);
				}
			}
			else {
				result = IsGrantedCore(request, permissionDictionary);
			}
			return result;
		}
		SecurityPermissionStateResult IsGrantedByParents(string itemPath, IPermissionDictionary permissionDictionary) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if (itemPath != null) {
				// Keeps permissions whose ItemPath is a leading substring of itemPath, compared as
				// text: for "A/B/C", entries on "A" and "A/B" both qualify, sorted by path length.
				IEnumerable<NavigationOperationStatePermission> permissions = permissionDictionary.GetPermissions<NavigationOperationStatePermission>()
					.Where(p => itemPath.IndexOf(p.ItemPath) == 0).OrderBy(p => p.ItemPath.Length);
				// OrderBy is stable, so re-sorting by IsGranted puts granting entries last, with
				// the longest path last in each group; the longest granting prefix wins over any
				// denying one. Example: "A" granted and "A/B" denied picks "A".
				NavigationOperationStatePermission navigationPermission = permissions.OrderBy(p => p.IsGranted).LastOrDefault();
				if (navigationPermission != null) {
					// The chosen entry only selects a path; every permission on that exact path,
					// from any role, is then settled by ProcessConflict.
					IEnumerable<NavigationOperationStatePermission> samePathPermissions = permissionDictionary.GetPermissions<NavigationOperationStatePermission>().Where(p => p.ItemPath == navigationPermission.ItemPath);
					result = ProcessConflict(samePathPermissions);
				}
			}
			return result;
		}
		/// <summary>
		/// Each step runs only while earlier ones found no permissions, so an exact-path entry
		/// beats a prefix entry, and a prefix beats the type check.
		/// </summary>
		SecurityPermissionStateResult IsGrantedCoreResult(string itemPath, Type targetType, object targetObject, IObjectSpace objectSpace, IPermissionDictionary permissionDictionary) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if (result == SecurityPermissionStateResult.NotContainPermissions) {
				result = IsGrantedResultByItemPath(itemPath, permissionDictionary);
			}
			if (result == SecurityPermissionStateResult.NotContainPermissions) {
				result = IsGrantedByParents(itemPath, permissionDictionary);
			}
			if (supportNavigationPermissionsForTypes && (result == SecurityPermissionStateResult.NotContainPermissions)) {
				result = IsGrantedResultByNativeProcessor(targetType, targetObject, objectSpace, permissionDictionary);
			}
			return result;
		}
		private SecurityPermissionStateResult IsGrantedResultByNativeProcessor(Type targetType, object targetObject, IObjectSpace objectSpace, IPermissionDictionary permissionDictionary) {
			SecurityPermissionStateResult result;
			if (targetType != null) {
				// Asks the wrapped processor about the "Navigate" operation on the type and, if
				// given, the object, with no member, evaluating criteria in the request's object
				// space.
				ServerPermissionRequest request
					= new ServerPermissionRequest(targetType, targetObject, null, "Navigate", new SecurityExpressionEvaluator(objectSpace), permissionDictionary);
				result = permissionRequestProcessor.IsGrantedResult(request);
			}
			else {
				// With no target type the result is Allow, so in compatibility mode the default
				// policy is not consulted for such requests.
				result = SecurityPermissionStateResult.Allow;
			}
			return result;
		}
		private SecurityPermissionStateResult IsGrantedResultByItemPath(string itemPath, IPermissionDictionary permissionDictionary) {
			IEnumerable<NavigationOperationStatePermission> samePathPermissions = permissionDictionary.GetPermissions<NavigationOperationStatePermission>().Where(p => p.ItemPath == itemPath);
			return ProcessConflict(samePathPermissions);
		}
		SecurityPermissionStateResult ProcessConflict(IEnumerable<IOperationStatePermission> permissions) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			// No permissions on the path yields NotContainPermissions, leaving the decision to
			// later steps or the default policy.
			if (permissions.Count() != 0) {
				// Only disagreeing permissions are grouped by role; when all agree, the first
				// one's IsGranted decides directly.
				if (permissions.Any(p => p.IsGranted != permissions.First().IsGranted)) {
					if (permissions != null) {
						// Collects every IsGranted value under its RoleName.
						Dictionary<string, List<bool>> rolePermissionsDictionary = new Dictionary<string, List<bool>>();
						foreach (IOperationStatePermission permission in permissions) {
							List<bool> value;
							if (!rolePermissionsDictionary.TryGetValue(permission.RoleName, out value)) {
								value = new List<bool>();
								rolePermissionsDictionary.Add(permission.RoleName, value);
							}
							value.Add(permission.IsGranted);
						}
						foreach (var item in rolePermissionsDictionary) {
							// A role whose own values disagree collapses to one vote,
							// AllowPermissionPriorityInSameRole; a role whose values agree keeps
							// its first value.
							if (item.Value.Count > 1) {
								if (!item.Value.All(p => p == item.Value[0])) {
									item.Value.Clear();
									item.Value.Add(AllowPermissionPriorityInSameRole);
								}
							}
						}
						// With the default switches, role R1 [true, false] and R2 [false] vote
						// false and false, giving Deny; R1 [true] and R2 [false] disagree, giving
						// Allow.
						List<bool> uniqueRoleList = rolePermissionsDictionary.Select(p => p.Value[0]).ToList();
						if (uniqueRoleList.All(p => p == uniqueRoleList[0])) {
							result = uniqueRoleList[0] ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny;
						}
						else {
							result = AllowPermissionPriorityDifferentRole ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny;
						}
					}
				}
				else {
					if (permissions.First().IsGranted) {
						result = SecurityPermissionStateResult.Allow;
					}
					else {
						result = SecurityPermissionStateResult.Deny;
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Overridable hook that IsGranted calls on every request when caching is off, or on a
		/// cache miss; it turns the three-state result into a bool.
		/// </summary>
		protected virtual bool IsGrantedCore(NavigationPermissionRequest request, IPermissionDictionary permissionDictionary) {
			SecurityPermissionStateResult result = IsGrantedCoreResult(request.ItemPath, request.TargetType, request.TargetObject, request.ObjectSpace, permissionDictionary);
			return IsGrantedByPolicy(result, permissionDictionary);
		}
		private bool IsGrantedByPolicy(SecurityPermissionStateResult securityPermissionStateResult, IPermissionDictionary permissionDictionary) {
			bool result = false;
			switch(securityPermissionStateResult) {
				case SecurityPermissionStateResult.Allow:
					result = true;
					break;
				case SecurityPermissionStateResult.Deny:
					result = false;
					break;
				case SecurityPermissionStateResult.NotContainPermissions:
					// NotContainPermissions is the only case decided by the roles' default policy.
					result = IsGrantedByPolicy(permissionDictionary);
					break;
			}
			return result;
		}
		private bool IsGrantedByPolicy(IPermissionDictionary permissionDictionary) {
			bool result = false;
			switch(GetPermissionPolicy(permissionDictionary)) {
				case SecurityPermissionPolicy.AllowAllByDefault:
					result = true;
					break;
				case SecurityPermissionPolicy.DenyAllByDefault:
					result = false;
					break;
				// A read-only default still permits navigation; only DenyAllByDefault hides an
				// item with no permissions.
				case SecurityPermissionPolicy.ReadOnlyAllByDefault:
					result = true;
					break;
			}
			return result;
		}
		private SecurityPermissionPolicy GetPermissionPolicy(IPermissionDictionary permissionDictionary) {
			// With no PermissionPolicy entries in the dictionary, the result stays
			// DenyAllByDefault.
			SecurityPermissionPolicy result = SecurityPermissionPolicy.DenyAllByDefault;
			var policies = permissionDictionary.GetPermissions<PermissionPolicy>().Select(p => p.SecurityPermissionPolicy);
			var permissionPolicies = policies.ToList();
			if (permissionPolicies != null && permissionPolicies.Count != 0) {
				if (permissionPolicies.All(p => p == permissionPolicies[0])) {
					result = permissionPolicies[0];
				}
				else if (PolicyPriority == SecurityPermissionPolicy.DenyAllByDefault) {
					if (permissionPolicies.Any(p => p == SecurityPermissionPolicy.DenyAllByDefault)) {
						result = SecurityPermissionPolicy.DenyAllByDefault;
					}
					else if (permissionPolicies.Any(p => p == SecurityPermissionPolicy.ReadOnlyAllByDefault)) {
						result = SecurityPermissionPolicy.ReadOnlyAllByDefault;
					}
					else {
						result = SecurityPermissionPolicy.AllowAllByDefault;
					}
				}
				else if (PolicyPriority == SecurityPermissionPolicy.AllowAllByDefault) {
					if (permissionPolicies.Any(p => p == SecurityPermissionPolicy.AllowAllByDefault)) {
						result = SecurityPermissionPolicy.AllowAllByDefault;
					}
					else if (permissionPolicies.Any(p => p == SecurityPermissionPolicy.ReadOnlyAllByDefault)) {
						result = SecurityPermissionPolicy.ReadOnlyAllByDefault;
					}
					else {
						result = SecurityPermissionPolicy.DenyAllByDefault;
					}
				}
				else {
					if (permissionPolicies.Any(p => p == SecurityPermissionPolicy.ReadOnlyAllByDefault)) {
						result = SecurityPermissionPolicy.ReadOnlyAllByDefault;
					}
					else if (permissionPolicies.Any(p => p == SecurityPermissionPolicy.DenyAllByDefault)) {
						result = SecurityPermissionPolicy.DenyAllByDefault;
					}
					else {
						result = SecurityPermissionPolicy.AllowAllByDefault;
					}
				}
			}
			return result;
		}
	}
}
