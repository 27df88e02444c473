/*
 * Extends the base permission processor so that rights on one end of an association also decide
 * access to the other end. For Read and Write checks with no target object, the role's own type or
 * member result is combined with what the associated type grants on its back-reference member,
 * found through AssociationMemberIsGranted. All other checks go to the base class. The
 * read-criteria overrides follow the same idea: GetObjectCriteriaCore ORs in the criteria of every
 * association member, and GetMemberCriteria joins a member's criteria with the associated type's
 * criteria on the back reference. Type metadata is read from XafTypesInfo.Instance on each call.
 */
namespace DevExpress.ExpressApp.Security {
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using DevExpress.ExpressApp.DC;
    using DevExpress.Persistent.Base;
    public class AutoAssociationPermissionRequestProcessor : PermissionRequestProcessor {
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public AutoAssociationPermissionRequestProcessor(IEnumerable<IOperationPermission> permissionsProvider) : base(permissionsProvider) { }
        public AutoAssociationPermissionRequestProcessor(IEnumerable<IEnumerable<IOperationPermission>> permissionsProvider) : base(permissionsProvider) { }
        public AutoAssociationPermissionRequestProcessor(IPermissionPolicyUser permissionsProvider) : base(permissionsProvider) { }
        /// <summary>
        /// Only checks with no target object and the exact operation strings "Read" or "Write" use
        /// the association rules. A Create, Delete or Navigate request, or any request with a
        /// target object, gets the base class answer unchanged. A null or empty member name makes
        /// this a type check, otherwise a member check, and GrantedByPolicy turns the state into a
        /// bool using the filtered container.
        /// </summary>
        protected override bool IsGrantedInSameRole(string operation, Type objectType, ISecurityExpressionEvaluator securityExpressionEvaluator, object targetObject, string memberName, IEnumerable<IOperationPermission> permissionsContainer) {
            bool isGranted;
            if (targetObject == null && (operation == "Read" || operation == "Write")) {
                var isGrantedByPolicy = SecurityPermissionStateResult.NotContainPermissions;
                var filteredPermissionsContainer = CreateFilteredPermissionsContainer(objectType, operation, memberName, permissionsContainer);
                if (string.IsNullOrEmpty(memberName))
                    isGrantedByPolicy = TypeIsGranted(operation, objectType, permissionsContainer, filteredPermissionsContainer);
                else
                    isGrantedByPolicy = MemberIsGranted(operation, objectType, memberName, permissionsContainer, filteredPermissionsContainer);
                isGranted = GrantedByPolicy(filteredPermissionsContainer, isGrantedByPolicy);
            }
            else
                isGranted = base.IsGrantedInSameRole(operation, objectType, securityExpressionEvaluator, targetObject, memberName, permissionsContainer);
            return isGranted;
        }
        /// <summary>
        /// The member's own state decides unless it is NotContainPermissions or Allow. In those two
        /// cases any definite state from the associated type's back-reference member replaces it.
        /// So a Deny on the member itself stands, while an Allow can become a Deny. For example,
        /// member Allow with back reference Deny gives Deny, and member NotContainPermissions with
        /// back reference Allow gives Allow.
        /// </summary>
        SecurityPermissionStateResult MemberIsGranted(string operation, Type objectType, string memberName, IEnumerable<IOperationPermission> permissionsContainer, PermissionsContainer container) {
            var isGrantedByPolicy = IsMemberGrantedCore(memberName, container);
            if (isGrantedByPolicy == SecurityPermissionStateResult.NotContainPermissions || isGrantedByPolicy == SecurityPermissionStateResult.Allow) {
                var isGrantedByMemberOwner = AssociationMemberIsGranted(operation, objectType, memberName, permissionsContainer);
                if (isGrantedByMemberOwner != SecurityPermissionStateResult.NotContainPermissions)
                    isGrantedByPolicy = isGrantedByMemberOwner;
            }
            return isGrantedByPolicy;
        }
        /// <summary>
        /// Members are consulted only when the type state holds no permissions and the container
        /// shows no explicit type grant. The loop stops at the first member whose associated type
        /// allows its back reference, and that grants the whole type. Deny or empty results from
        /// members are ignored, so the state stays NotContainPermissions when no member allows.
        /// </summary>
        SecurityPermissionStateResult TypeIsGranted(string operation, Type objectType, IEnumerable<IOperationPermission> permissionsContainer, PermissionsContainer container) {
            var isGrantedByPolicy = IsTypeGrantedCore(container);
            if (isGrantedByPolicy == SecurityPermissionStateResult.NotContainPermissions && !container.IsTypeGranted) {
                var typeInfo = XafTypesInfo.Instance.FindTypeInfo(objectType);
                foreach (var member in typeInfo.Members) {
                    var isGratedByMemberOwner = AssociationMemberIsGranted(operation, objectType, member.Name, permissionsContainer);
                    if (isGratedByMemberOwner == SecurityPermissionStateResult.Allow) {
                        isGrantedByPolicy = SecurityPermissionStateResult.Allow;
                        break;
                    }
                }
            }
            return isGrantedByPolicy;
        }
        /// <summary>
        /// Looks the member up by name. For an association, it builds a container for the member's
        /// type with the same operation and no member name, then reads the state of the
        /// back-reference member there. A non-association member, or a back reference with no
        /// permissions, gives NotContainPermissions.
        /// </summary>
        SecurityPermissionStateResult AssociationMemberIsGranted(string operation, Type objectType, string memberName, IEnumerable<IOperationPermission> permissionsContainer) {
            var result = SecurityPermissionStateResult.NotContainPermissions;
            var typeInfo = XafTypesInfo.Instance.FindTypeInfo(objectType);
            var member = typeInfo.FindMember(memberName);
            if (member.IsAssociation) {
                var associatedMemberName = member.AssociatedMemberInfo.Name;
                Type memberType = member.MemberType;
                var containerMemberType = CreateFilteredPermissionsContainer(memberType, operation, null, permissionsContainer);
                var isGrantedMemberOwner = IsMemberGrantedCore(associatedMemberName, containerMemberType);
                if (isGrantedMemberOwner != SecurityPermissionStateResult.NotContainPermissions) {
                    result = isGrantedMemberOwner;
                }
            }
            return result;
        }
        /// <summary>
        /// Starts from the Read criteria for the type. When the type is granted by policy but has
        /// no explicit type grant, the criteria of each association member are ORed in. An object
        /// then also matches when it is readable through one of its associations.
        /// </summary>
        protected override DevExpress.Data.Filtering.CriteriaOperator GetObjectCriteriaCore(IEnumerable<IOperationPermission> permissions, Type type) {
            var container = CreateFilteredPermissionsContainer(type, "Read", null, permissions);
            var resultCriteria = GetObjectCriteriaCore(container);
            if (container.IsTypeGrantedByPolicy && !container.IsTypeGranted) {
                var typeInfo = XafTypesInfo.Instance.FindTypeInfo(type);
                foreach (var member in typeInfo.Members.Where(p => p.IsAssociation)) {
                    resultCriteria = resultCriteria | GetMemberCriteria(permissions, type, member.Name);
                }
            }
            return resultCriteria;
        }
        protected override DevExpress.Data.Filtering.CriteriaOperator GetMemberCriteria(IEnumerable<IOperationPermission> permission, Type type, string memberName) {
            var containerAssociation = CreateFilteredPermissionsContainer(type, "Read", memberName, permission);
            var resultCriteria = GetMemberCriteria(containerAssociation, memberName);
            // The association step runs only when the type is granted, either by policy or
            // explicitly; otherwise the member's own criteria are returned.
            if (containerAssociation.IsTypeGrantedByPolicy || containerAssociation.IsTypeGranted) {
                var typeInfo = XafTypesInfo.Instance.FindTypeInfo(type);
                var member = typeInfo.FindMember(memberName);
                if (member.IsAssociation) {
                    var associatedMemberName = member.AssociatedMemberInfo.Name;
                    var memberType = member.MemberType;
                    var containerMemberType = CreateFilteredPermissionsContainer(memberType, "Read", null, permission);
                    var isGrantedByMember = IsGrantedByMember(containerAssociation.MemberPermissions, memberName, containerAssociation.IsTypeGranted);
                    var memberCriteriaAssociatedMemberType = GetMemberCriteria(containerMemberType, associatedMemberName);
                    // The associated type's criteria on the back reference pass through
                    // PermissionVisitor before being combined. The visitor is built from the
                    // back-reference name and from whether this member is a list.
                    var visitor = new PermissionVisitor(associatedMemberName, member.IsList);
                    memberCriteriaAssociatedMemberType = visitor.Visit(memberCriteriaAssociatedMemberType);
                    // With an explicit member grant, the association criteria narrow the result
                    // through AND. Without one, they widen it through OR. The deny member criteria
                    // and deny object criteria are then ANDed on, so those denials still filter
                    // the widened result.
                    if (isGrantedByMember) {
                        resultCriteria = resultCriteria & memberCriteriaAssociatedMemberType;
                    }
                    else {
                        resultCriteria = resultCriteria | memberCriteriaAssociatedMemberType;
                        resultCriteria = resultCriteria & GetDenyMemberCriteria(containerAssociation.MemberCriteriaPermissions);
                        resultCriteria = resultCriteria & GetDenyObjectCriteriaOperator(containerAssociation.ObjectPermissions);
                    }
                }
            }
            return resultCriteria;
        }
    }
}
