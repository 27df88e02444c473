/*
 * Turns security data objects (users, roles, and type, member, object and navigation permission
 * records) into flat lists of operation permission objects, then wraps them in permission
 * dictionaries or splits them into per-role groups. GetPermissionsFromRole is the hub. It emits a
 * policy permission and optional administrator and model permissions, then descends into each type
 * permission record, which in turn descends into its member and object records. A record whose
 * state is null yields no permission for that operation, and records lacking an owner, target type
 * or members only log a warning. Public entry points accept a policy user or an
 * IOperationPermissionProvider and return null for any other object.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Persistent.Base;
using DevExpress.ExpressApp.Utils;
namespace DevExpress.ExpressApp.Security {
    public static class PermissionsExtractor {
        /// <summary>
        /// Builds one role's permissions in a fixed order: the PermissionPolicy entry first, then
        /// administrator and model-editing flags, then type-derived permissions, then navigation
        /// permissions.
        /// </summary>
        private static IEnumerable<IOperationPermission> GetPermissionsFromRole(IPermissionPolicyRole role) {
            var list = new List<IOperationPermission>();
            list.Add(new PermissionPolicy(role.PermissionPolicy, role.Name));
            if (role.IsAdministrative)
                list.Add(new IsAdministratorPermission());
            if (role.CanEditModel)
                list.Add(new ModelOperationPermission());
            foreach (var typePermissionObject in role.TypePermissions) {
                list.AddRange(GetPermissionsFromTypePermissionObject(typePermissionObject));
            }
            // Navigation records are read only when the role also implements
            // INavigationPermissions; other roles contribute no navigation entries.
            if (role is INavigationPermissions) {
                foreach (var navigationPermissionObject in ((INavigationPermissions)role).NavigationPermissions) {
                    list.AddRange(GetPermissionsFromNavigationPermissionObject(navigationPermissionObject));
                }
            }
            return list;
        }
        private static IEnumerable<IOperationPermission> GetPermissionsFromNavigationPermissionObject(IPermissionPolicyNavigationPermissionObject navigationPermissionObject) {
            var result = new List<IOperationPermission>();
            // If the record's Role is not an ISecurityRole, the cast gives null and the method
            // returns an empty list, because no role name is available.
            var role = navigationPermissionObject.Role as ISecurityRole;
            if (role != null) {
                if (navigationPermissionObject.NavigateState.HasValue) {
                    // The nullable state maps to a bool: Allow gives true, and any other non-null
                    // state gives false.
                    result.Add(new NavigationOperationStatePermission(navigationPermissionObject.ItemPath, navigationPermissionObject.NavigateState == SecurityPermissionState.Allow, role.Name));
                }
            }
            return result;
        }
        private static IEnumerable<IOperationPermission> GetPermissionsFromTypePermissionObject(IPermissionPolicyTypePermissionObject typePermissionObject) {
            var result = new List<IOperationPermission>();
            var targetType = typePermissionObject.TargetType;
            if (targetType != null) {
                var role = typePermissionObject.Role as ISecurityRole;
                // Pairs each nullable state with its operation name so one loop can emit the
                // type-level permissions. Type level covers five operations, including Create,
                // which the object-level path below does not have.
                var operations = new[] {
                    new { state = typePermissionObject.ReadState, operation = "Read"},
                    new { state = typePermissionObject.WriteState, operation = "Write"},
                    new { state = typePermissionObject.CreateState, operation = "Create"},
                    new { state = typePermissionObject.DeleteState, operation = "Delete"},
                    new { state = typePermissionObject.NavigateState, operation = "Navigate"}
                };
                // When the role cast fails, only the type-level operations are skipped. Member and
                // object records are still processed, because those methods take the role name
                // from the owner record instead.
                if (role != null) {
                    foreach (var operation in operations) {
                        // A null state means "not set" and produces no permission. For example,
                        // Read=Allow and Write=Deny with the rest null give exactly two
                        // permissions: Read true and Write false.
                        if (operation.state.HasValue) {
                            result.Add(new TypeOperationStatePermission(targetType, operation.operation, role.Name, (operation.state == SecurityPermissionState.Allow) ? true : false));
                        }
                    }
                }
                // Member and object permissions are appended after the type-level ones, so the
                // result keeps type, member, object order.
                foreach (var memberPermissionsObject in typePermissionObject.MemberPermissions) {
                    result.AddRange(GetPermissionsFromMemberPermissionsObject(memberPermissionsObject));
                }
                foreach (var objectPermissionsObject in typePermissionObject.ObjectPermissions) {
                    result.AddRange(GetPermissionsFromObjectPermissionsObject(objectPermissionsObject));
                }
            } else {
                // A type record without a TargetType yields nothing at all, including its member
                // and object records.
                Tracing.Tracer.LogWarning("Cannot create OperationPermission objects: TargetType is null. {0} class", typePermissionObject.GetType());
            }
            return result;
        }
        /// <summary>
        /// Produces object-level permissions filtered by the record's Criteria string. The owner
        /// type record supplies both the target type and the role name.
        /// </summary>
        private static IEnumerable<ObjectOperationStatePermission> GetPermissionsFromObjectPermissionsObject(IPermissionPolicyObjectPermissionsObject objectPermissionsObject) {
            var result = new List<ObjectOperationStatePermission>();
            IPermissionPolicyTypePermissionObject owner = objectPermissionsObject.TypePermissionObject;
            // The checks run in order, and only the first failing one is logged. Any failure
            // leaves the result empty.
            if (owner == null) {
                Tracing.Tracer.LogWarning("Cannot create OperationPermission objects: Owner property returns null. {0} class", objectPermissionsObject.GetType());
            } else if (objectPermissionsObject.TypePermissionObject.TargetType == null) {
                Tracing.Tracer.LogWarning("Cannot create OperationPermission objects: Owner.TargetType property returns null. {0} class", objectPermissionsObject.GetType());
            } else {
                Type type = owner.TargetType;
                String criteria = objectPermissionsObject.Criteria;
                String roleName = owner.Role.Name;
                // Object level covers Read, Write, Delete and Navigate. The criteria string is
                // passed unchanged to each permission.
                if (objectPermissionsObject.ReadState.HasValue) {
                    result.Add(new ObjectOperationStatePermission(type, criteria, "Read", roleName, (objectPermissionsObject.ReadState == SecurityPermissionState.Allow) ? true : false));
                }
                if (objectPermissionsObject.WriteState.HasValue) {
                    result.Add(new ObjectOperationStatePermission(type, criteria, "Write", roleName, (objectPermissionsObject.WriteState == SecurityPermissionState.Allow) ? true : false));
                }
                if (objectPermissionsObject.DeleteState.HasValue) {
                    result.Add(new ObjectOperationStatePermission(type, criteria, "Delete", roleName, (objectPermissionsObject.DeleteState == SecurityPermissionState.Allow) ? true : false));
                }
                if (objectPermissionsObject.NavigateState.HasValue) {
                    result.Add(new ObjectOperationStatePermission(type, criteria, "Navigate", roleName, (objectPermissionsObject.NavigateState == SecurityPermissionState.Allow) ? true : false));
                }
            }
            return result;
        }
        private static IEnumerable<IOperationPermission> GetPermissionsFromMemberPermissionsObject(IPermissionPolicyMemberPermissionsObject memberPermissionsObject) {
            IList<IOperationPermission> result = new List<IOperationPermission>();
            IPermissionPolicyTypePermissionObject owner = memberPermissionsObject.TypePermissionObject;
            // The type and role name are read before validation, with null guards, so a missing
            // owner is reported by the checks below instead of throwing here.
            Type type = owner != null ? owner.TargetType : null;
            String roleName = owner != null ? owner.Role.Name : null;
            String criteria = memberPermissionsObject.Criteria;
            string members = memberPermissionsObject.Members;
            SecurityPermissionState? read = memberPermissionsObject.ReadState;
            SecurityPermissionState? write = memberPermissionsObject.WriteState;
            if (owner == null) {
                Tracing.Tracer.LogWarning("Cannot create OperationPermission objects: Owner property returns null. {0} class", memberPermissionsObject.GetType());
            } else if (type == null) {
                Tracing.Tracer.LogWarning("Cannot create OperationPermission objects: Owner.TargetType property returns null. {0} class", memberPermissionsObject.GetType());
            } else if (String.IsNullOrEmpty(members)) {
                Tracing.Tracer.LogWarning("Cannot create OperationPermission objects: Members property returns null or empty string. {0} class", memberPermissionsObject.GetType());
            } else {
                // Criteria decides the permission class. Empty criteria gives
                // MemberOperationStatePermission, otherwise
                // MemberCriteriaOperationStatePermission. For example, Read=Allow, Write=null and
                // no criteria give one MemberOperationStatePermission for Read with true.
                if (String.IsNullOrEmpty(criteria)) {
                    if (read.HasValue)
                        result.Add(new MemberOperationStatePermission(type, members, "Read", roleName, (read == SecurityPermissionState.Allow) ? true : false));
                    if (write.HasValue)
                        result.Add(new MemberOperationStatePermission(type, members, "Write", roleName, (write == SecurityPermissionState.Allow) ? true : false));
                } else {
                    if (read.HasValue)
                        result.Add(new MemberCriteriaOperationStatePermission(type, members, criteria, "Read", roleName, (read == SecurityPermissionState.Allow) ? true : false));
                    if (write.HasValue)
                        result.Add(new MemberCriteriaOperationStatePermission(type, members, criteria, "Write", roleName, (write == SecurityPermissionState.Allow) ? true : false));
                }
            }
            return result;
        }

        /// <summary>
        /// Keeps only permissions that implement IOperationStatePermission, in their original
        /// order. Other permissions are dropped because grouping needs RoleName.
        /// </summary>
        private static List<IOperationStatePermission> ToStatePermissions(IEnumerable<IOperationPermission> permissions) {
            var statePermissions = new List<IOperationStatePermission>();
            foreach (var permission in permissions) {
                var statePermission = permission as IOperationStatePermission;
                if (statePermission != null)
                    statePermissions.Add(statePermission);
            }
            return statePermissions;
        }
        public static IEnumerable<IOperationPermission> GetPermissions(IOperationPermissionProvider permissionsProvider) {
            // Defers to OperationPermissionProviderHelper, which walks the provider and its nested
            // providers.
            return OperationPermissionProviderHelper.CollectPermissionsRecursive(permissionsProvider);
        }
        public static IEnumerable<IOperationPermission> GetPermissions(IPermissionPolicyUser user) {
            // A null user fails fast here, before Roles is read.
            Guard.ArgumentNotNull(user, "user");
            var result = new List<IOperationPermission>();
            foreach (var userRole in user.Roles) {
                // This PermissionPolicy entry is added in addition to the one
                // GetPermissionsFromRole adds, so each role contributes two PermissionPolicy
                // entries to this list.
                result.Add(new PermissionPolicy(userRole.PermissionPolicy, userRole.Name));
                result.AddRange(PermissionsExtractor.GetPermissionsFromRole(userRole));
            }
            return result;
        }
        public static IPermissionDictionary GetPermissionDictionaryFromUser(object user) {
            // IPermissionPolicyUser is tested first, so an object implementing both interfaces
            // takes the policy-user path.
            if (user is IPermissionPolicyUser) {
                return PermissionsExtractor.GetPermissionDictionary((IPermissionPolicyUser)user);
            } else if (user is IOperationPermissionProvider) {
                return PermissionsExtractor.GetPermissionDictionary((IOperationPermissionProvider)user);
            }
            return null;
        }
        /// <summary>
        /// Collects the permissions through the recursive provider walk and wraps them in a new
        /// PermissionDictionary.
        /// </summary>
        public static IPermissionDictionary GetPermissionDictionary(IOperationPermissionProvider permissionsProvider) {            
            return new PermissionDictionary(PermissionsExtractor.GetPermissions(permissionsProvider));
        }
        public static IPermissionDictionary GetPermissionDictionary(IEnumerable<IOperationPermission> permissionsProvider) {
            return new PermissionDictionary(permissionsProvider);
        }
        /// <summary>
        /// Unlike the grouped overload, this path builds the dictionary from the list that holds
        /// two PermissionPolicy entries per role.
        /// </summary>
        public static IPermissionDictionary GetPermissionDictionary(IPermissionPolicyUser permissionsProvider) {            
            IPermissionDictionary result = new PermissionDictionary(PermissionsExtractor.GetPermissions(permissionsProvider));
            return result;
        }
        /// <summary>
        /// Dispatches by runtime type the same way GetPermissionDictionaryFromUser does, returning
        /// null for unsupported user objects.
        /// </summary>
        public static IEnumerable<IEnumerable<IOperationPermission>> GetPermissionsGroupedByRoleFromUser(object user) {
            if (user is IPermissionPolicyUser) {
                return PermissionsExtractor.GetPermissionsGroupedByRole((IPermissionPolicyUser)user);
            } else if (user is IOperationPermissionProvider) {
                return PermissionsExtractor.GetPermissionsGroupedByRole((IOperationPermissionProvider)user);
            } else {
                return null;
            }
        }
        public static IEnumerable<IEnumerable<IOperationPermission>> GetPermissionsGroupedByRole(IOperationPermissionProvider permissionsProvider) {
            var permissions = OperationPermissionProviderHelper.CollectPermissionsRecursive(permissionsProvider);
            return PermissionsExtractor.GetPermissionsGroupedByRole(permissions);
        }
        /// <summary>
        /// Groups state permissions by RoleName. LINQ GroupBy keeps groups in order of first
        /// appearance and accepts a null role name as its own group. Permissions without a role
        /// name, such as those lacking IOperationStatePermission, are lost.
        /// </summary>
        public static IEnumerable<IEnumerable<IOperationPermission>> GetPermissionsGroupedByRole(IEnumerable<IOperationPermission> permissions)  {
            Guard.ArgumentNotNull(permissions, "permissions");
            var result = new List<IEnumerable<IOperationPermission>>();
            var statePermissions = ToStatePermissions(permissions);
            var roleNameGroupingKeySelector = new Func<IOperationStatePermission, string>(p => p.RoleName);
            foreach (var statePermissionsGroup in statePermissions.GroupBy(roleNameGroupingKeySelector)) {
                var groupPermissions = new List<IOperationPermission>();
                foreach (IOperationStatePermission statePermission in statePermissionsGroup) {
                    // Each element came from an IOperationPermission, so this cast back normally
                    // succeeds; the null check only guards the conversion.
                    var p = statePermission as IOperationPermission;
                    if (p != null) {
                        groupPermissions.Add(p);
                    }
                }
                // A group reaching here is never empty, since GroupBy creates groups only from
                // existing elements. The check only keeps empty groups out of the result.
                if (groupPermissions.Count > 0) {
                  result.Add(groupPermissions);
                }
            }
            return result;
        }
        /// <summary>
        /// Produces one group per role in the user's role order. Unlike the provider path,
        /// non-state permissions such as the policy entry stay in each group, and every group holds
        /// at least that entry.
        /// </summary>
        public static IEnumerable<IEnumerable<IOperationPermission>> GetPermissionsGroupedByRole(IPermissionPolicyUser user) {
            Guard.ArgumentNotNull(user, "user");
            var result = new List<IEnumerable<IOperationPermission>>();
            foreach (var role in user.Roles) {
                result.Add(PermissionsExtractor.GetPermissionsFromRole(role));
            }
            return result;
        }
    }
    /// <summary>
    /// Caches grant decisions keyed by each request's GetHashObject result. Equal hash objects
    /// share one entry.
    /// </summary>
    [Obsolete("This type is not used anymore.")]
    public class RequestPolicyGrantedCache {
        Dictionary<Object, Boolean> cacheIsGranted = new Dictionary<object, bool>();
        public void Clear() {
            cacheIsGranted.Clear();
        }
        public void Set(IPermissionRequest request, Boolean isGranted) {
            // Setting an existing key overwrites the earlier decision instead of throwing.
            cacheIsGranted[request.GetHashObject()] = isGranted;
        }
        public Boolean TryGetValue(IPermissionRequest request, out Boolean isGranted) {
            // On a miss, isGranted is left at false by Dictionary.TryGetValue and the method
            // returns false.
            if (cacheIsGranted.TryGetValue(request.GetHashObject(), out isGranted)) {
                return true;
            }
            return false;
        }
    }
    [System.Diagnostics.DebuggerDisplay("SelectCriteriaPermission, {Criteria}, {CriteriaLevel}, {RoleName}, {IsGranted}")]
    public class SelectCriteriaPermission : IOperationStatePermission, ICriteriaContainer {
        /// <summary>
        /// All four values are set only here; the private setters make the instance read-only to
        /// callers afterwards.
        /// </summary>
        public SelectCriteriaPermission(String criteria, CriteriaLevel criteriaLevel, string roleName, bool isGranted) {
            Criteria = criteria;
            CriteriaLevel = criteriaLevel;
            RoleName = roleName;
            IsGranted = isGranted;
        }
        public String Criteria { get; private set; }
        public CriteriaLevel CriteriaLevel { get; private set; }
        public string RoleName { get; private set; }
        public bool IsGranted { get; private set; }
    }
}
