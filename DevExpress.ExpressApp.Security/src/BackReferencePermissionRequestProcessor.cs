/*
 * Adds a second check to member requests. When the role grants Read or Write on a member whose
 * type is secured, the grant must also hold on that type. Type-level requests and requests the
 * base class denies keep the base result.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Utils;
using DevExpress.Persistent.Base;
namespace DevExpress.ExpressApp.Security {
	public class BackReferencePermissionRequestProcessor : PermissionRequestProcessor {
		public BackReferencePermissionRequestProcessor(IPermissionPolicyUser permissionsProvider)
			: base(permissionsProvider) { }
		public BackReferencePermissionRequestProcessor(IEnumerable<IOperationPermission> permissionsProvider)
			: base(permissionsProvider) { }
		/// <summary>
		/// The base result only gates the extra check; once that check runs, its result replaces
		/// the base result. A member name combined with Create, Navigate or Delete throws
		/// NotSupportedException, and only after the base class has granted the request.
		/// </summary>
		protected override bool IsGrantedInSameRole(string operation, Type objectType, ISecurityExpressionEvaluator securityExpressionEvaluator, object targetObject, string memberName, IEnumerable<IOperationPermission> permissionsContainer) {
			Guard.ArgumentNotNull(objectType, "objectType");
			bool isGranted = base.IsGrantedInSameRole(operation, objectType, securityExpressionEvaluator, targetObject, memberName, permissionsContainer);
			if (isGranted && !String.IsNullOrEmpty(memberName)) {
				if (operation == "Create" || operation == "Navigate" || operation == "Delete") {
					throw new NotSupportedException(String.Format("The '{0}' operation cannot be used with this kind of requests. If 'Member Name' parameter in the request is not equal null, use 'Read' or 'Write' operation.", operation));
				}
				ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(objectType);
				// First throws InvalidOperationException when the type has no member with that
				// name.
				IMemberInfo memberInfo = typeInfo.Members.First(p => p.Name == memberName);
				// A member whose type is secured is checked against its own type: an association
				// member on its back-reference member there, any other member as a whole object.
				if (SecurityStrategy.IsSecuredType(memberInfo.MemberType)) {
					string memberOwnerName = memberInfo.IsAssociation ? memberInfo.AssociatedMemberInfo.Name : null;
					Type memberOwnerType = memberInfo.MemberType;
					// With no target object, the member-type check runs with a null object as
					// well.
					object member = targetObject != null ? memberInfo.GetValue(targetObject) : null;
					isGranted = base.IsGrantedInSameRole(operation, memberOwnerType, securityExpressionEvaluator, member, memberOwnerName, permissionsContainer);
				}
			}
			return isGranted;
		}
	}
}
