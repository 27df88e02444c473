/*
 * Extension methods that shape a role's permissions. Most of them first find or create the role's
 * type permission for a target type, or its navigation permission for an item path. They then
 * write permission states onto that object, or onto a new object or member permission hung from
 * it. Operations come as a semicolon-separated string, and each recognised name maps to one state
 * property. Set variants null all five type states before applying the operations, while Add
 * variants leave states not named unchanged. The recursive variant runs the Add path for every
 * secured type that the target type matches.
 */
using DevExpress.Xpo;
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Persistent.Base;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Utils;

namespace DevExpress.ExpressApp.Security {
	public static class PermissionSettingHelper {
#region FindFirstTypePermission
		public static IPermissionPolicyTypePermissionObject FindFirstTypePermission<T>(this IPermissionPolicyRole role) where T : class {
			return FindFirstTypePermission(role, typeof(T));
		}
		/// <summary>
		/// Matching is exact type equality, so a permission on a base or derived type is not found.
		/// Null is returned when no match exists.
		/// </summary>
		public static IPermissionPolicyTypePermissionObject FindFirstTypePermission(this IPermissionPolicyRole role, Type targetType) {
			return role.TypePermissions.FirstOrDefault(p => p.TargetType == targetType);
		}
#endregion
#region EnsureTypePermission
		public static IPermissionPolicyTypePermissionObject EnsureTypePermission<T>(this IPermissionPolicyRole role) where T : class {
			return EnsureTypePermission(role, typeof(T));
		}
		/// <summary>
		/// Only calls CreateTypePermissionObject when the lookup finds nothing, so later Set and
		/// Add calls on the same type work on an existing permission instead of adding another.
		/// </summary>
		public static IPermissionPolicyTypePermissionObject EnsureTypePermission(this IPermissionPolicyRole role, Type targetType) {
			IPermissionPolicyTypePermissionObject typePermission = FindFirstTypePermission(role, targetType);
			if (typePermission == null) {
				typePermission = role.CreateTypePermissionObject(targetType);
			}
			return typePermission;
		}
		/// <summary>
		/// Navigation permissions need the role to implement INavigationPermissions; other roles
		/// get NotSupportedException rather than null. The lookup compares ItemPath by exact string
		/// equality.
		/// </summary>
		public static IPermissionPolicyNavigationPermissionObject EnsureNavigationPermission(this IPermissionPolicyRole role, string itemPath) {
			INavigationPermissions navigationPermissions = role as INavigationPermissions;
			if (navigationPermissions != null) {
				IPermissionPolicyNavigationPermissionObject permission = navigationPermissions.NavigationPermissions.FirstOrDefault(p => p.ItemPath == itemPath);
				if (permission == null) {
					permission = navigationPermissions.CreateNavigationPermissionObject(itemPath);
				}
				return permission;
			} else {
				throw new NotSupportedException(string.Format("Role doesn't implement interface: {0}", typeof(INavigationPermissions).ToString()));
			}
		}
#endregion
#region AddNavigationPermission
		/// <summary>
		/// Always overwrites NavigateState on the found or created item; passing null clears a
		/// previously set state.
		/// </summary>
		public static IPermissionPolicyNavigationPermissionObject AddNavigationPermission(this IPermissionPolicyRole role, string itemPath, SecurityPermissionState? state) {
			IPermissionPolicyNavigationPermissionObject permission = role.EnsureNavigationPermission(itemPath);
			permission.NavigateState = state;
			return permission;
		}
#endregion
#region SetTypePermission
		public static IPermissionPolicyTypePermissionObject SetTypePermission<T>(this IPermissionPolicyRole role, string operations, SecurityPermissionState? state) where T : class {
			return SetTypePermission(role, typeof(T), operations, state);
		}
		/// <summary>
		/// Example: a type permission with Read and Delete set, then SetTypePermission(type,
		/// "Write", state), ends with only WriteState set, because the clear step nulls Read and
		/// Delete first.
		/// </summary>
		public static IPermissionPolicyTypePermissionObject SetTypePermission(this IPermissionPolicyRole role, Type targetType, string operations, SecurityPermissionState? state) {
			IPermissionPolicyTypePermissionObject typePermissionObject = role.EnsureTypePermission(targetType);
			// Must run before SetTypePermissionCore; reversing the order would wipe the states
			// just applied.
			ClearTypePermissionObject(typePermissionObject);
			return SetTypePermissionCore(operations, state, typePermissionObject);
		}
#endregion
#region AddTypePermission
		public static IPermissionPolicyTypePermissionObject AddTypePermission<T>(this IPermissionPolicyRole role, string operations, SecurityPermissionState? state) where T : class {
			return AddTypePermission(role, typeof(T), operations, state);
		}
		/// <summary>
		/// Example: with ReadState already set, AddTypePermission(type, "Write;Delete", state)
		/// keeps Read and sets Write and Delete. Naming an operation that is already set overwrites
		/// it.
		/// </summary>
		public static IPermissionPolicyTypePermissionObject AddTypePermission(this IPermissionPolicyRole role, Type targetType, string operations, SecurityPermissionState? state) {
			IPermissionPolicyTypePermissionObject typePermissionObject = role.EnsureTypePermission(targetType);
			return SetTypePermissionCore(operations, state, typePermissionObject);
		}
#endregion
#region AddObjectPermission
		public static IPermissionPolicyObjectPermissionsObject AddObjectPermission(this IPermissionPolicyRole role, Type type, string operations, string criteria, SecurityPermissionState? State) {
			IPermissionPolicyTypePermissionObject typePermission = role.EnsureTypePermission(type);
			return AddObjectPermission(typePermission, operations, criteria, State);
		}
		public static IPermissionPolicyObjectPermissionsObject AddObjectPermission(this IPermissionPolicyTypePermissionObject typePermission, string operations, string criteria, SecurityPermissionState? State) {
			// Every call creates a new object permission and never reuses one, so repeating a call
			// with the same criteria adds another entry.
			IPermissionPolicyObjectPermissionsObject permissionsObject = typePermission.CreateObjectPermission();
			permissionsObject.Criteria = criteria;
			// RemoveEmptyEntries lets "Read;;Write" or a trailing ';' pass. Names are not trimmed
			// and are case-sensitive, so "Read; Write" throws on " Write". If a later name throws,
			// the object already exists and the earlier states stay applied. An empty string
			// applies no states.
			IEnumerable<string> splittedOperations = operations.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
			foreach (string operation in splittedOperations) {
				switch (operation) {
					case "Read":
						permissionsObject.ReadState = State; break;
					case "Write":
						permissionsObject.WriteState = State; break;
					case "Delete":
						permissionsObject.DeleteState = State; break;
					case "Navigate":
						permissionsObject.NavigateState = State; break;
					default:
						// Create is rejected here, even though type permissions accept it.
						throw new ArgumentOutOfRangeException("operations", operation, "The '" + operation + "' value of the 'operations' parameter is incorrect in this context.Only the Read, Write, Delete and Navigate operations can be granted by an object permission.");
				}
			}
			return permissionsObject;
		}
		public static IPermissionPolicyObjectPermissionsObject AddObjectPermission<T>(this IPermissionPolicyRole role, string operations, string criteria, SecurityPermissionState? State) where T : class {
			return AddObjectPermission(role, typeof(T), operations, criteria, State);
		}
#endregion
#region AddMemberPermission
		public static IPermissionPolicyMemberPermissionsObject AddMemberPermission<T>(this IPermissionPolicyRole role, string operations, string members, string criteria, SecurityPermissionState? State) where T : class {
			return AddMemberPermission(role, typeof(T), operations, members, criteria, State);
		}
		public static IPermissionPolicyMemberPermissionsObject AddMemberPermission(this IPermissionPolicyRole role, Type type, string operations, string members, string criteria, SecurityPermissionState? State) {
			IPermissionPolicyTypePermissionObject typePermission = role.EnsureTypePermission(type);
			return AddMemberPermission(typePermission, operations, members, criteria, State);
		}
		public static IPermissionPolicyMemberPermissionsObject AddMemberPermission(this IPermissionPolicyTypePermissionObject typePermission, string operations, string members, string criteria, SecurityPermissionState? State) {
			// Members is stored exactly as given, without parsing. Only Read and Write are
			// accepted below.
			IPermissionPolicyMemberPermissionsObject permissionsObject = typePermission.CreateMemberPermission();
			permissionsObject.Criteria = criteria;
			permissionsObject.Members = members;
			IEnumerable<string> splittedOperations = operations.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
			foreach(string operation in splittedOperations) {
				switch(operation) {
					case "Read":
						permissionsObject.ReadState = State; break;
					case "Write":
						permissionsObject.WriteState = State; break;
					default:
						throw new ArgumentOutOfRangeException("operations", operation, "The '" + operation + "' value of the 'operations' parameter is incorrect in this context.Only the Read and Write operations can be granted by a member permission.");
				}
			}
			return permissionsObject;
		}
		public static void AddTypePermissionsRecursively<T>(this IPermissionPolicyRole role, string operations, SecurityPermissionState? state) {
			AddTypePermissionsRecursively(role, typeof(T), operations, state);
		}
		/// <summary>
		/// Matches the target itself and every secured type assignable to it, so an interface or
		/// base class picks up all secured implementers. A target with no secured match adds
		/// nothing. Because the Add path is used, states for other operations on each matched type
		/// survive.
		/// </summary>
		public static void AddTypePermissionsRecursively(this IPermissionPolicyRole role, Type targetType, string operations, SecurityPermissionState? state) {
			Guard.ArgumentNotNull(targetType, "targetType");
			foreach(Type securedType in SecurityStrategy.GetSecuredTypes()) {
				if((targetType == securedType) || targetType.IsAssignableFrom(securedType)) {
					role.AddTypePermission(securedType, operations, state);
				}
			}
		}
#endregion
		/// <summary>
		/// Shared by the Set and Add paths. Unknown names raise a message-less ArgumentException.
		/// States set before the bad name remain applied.
		/// </summary>
		private static IPermissionPolicyTypePermissionObject SetTypePermissionCore(string operations, SecurityPermissionState? state, IPermissionPolicyTypePermissionObject typePermissionObject) {
			IEnumerable<string> splittedOperations = operations.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
			foreach(string operation in splittedOperations) {
				switch(operation) {
					case "Read":
						typePermissionObject.ReadState = state; break;
					case "Write":
						typePermissionObject.WriteState = state; break;
					case "Create":
						typePermissionObject.CreateState = state; break;
					case "Delete":
						typePermissionObject.DeleteState = state; break;
					case "Navigate":
						typePermissionObject.NavigateState = state; break;
					default:
						throw new ArgumentException();
				}
			}
			return typePermissionObject;
		}
		/// <summary>
		/// Nulls all five type states, so the Set path starts from a blank type permission.
		/// </summary>
		private static void ClearTypePermissionObject(IPermissionPolicyTypePermissionObject typePermissionObject) {
			typePermissionObject.ReadState = null;
			typePermissionObject.WriteState = null;
			typePermissionObject.CreateState = null;
			typePermissionObject.DeleteState = null;
			typePermissionObject.NavigateState = null;
		}
	}
}
