/*
 * Decides whether a security operation (Read, Write, Create, Delete or Navigate) on a type, an
 * object or a member is allowed, and builds criteria strings that describe which objects or member
 * values may be read. Both rest on a permission dictionary that holds per-role type,
 * object-criteria, member and member-criteria permissions plus default policies. Public IsGranted
 * calls go through IsGrantedCore to IsGrantedCoreResult, which resolves the real type and member
 * path and hands off to member, object or type evaluation; each cascades from the most specific
 * permission kind to the least and yields Allow, Deny or NotContainPermissions. IsGrantedByPolicy
 * then turns NotContainPermissions into a boolean using the roles' default policy. Association and
 * aggregation checks re-enter the evaluation for related types with back-reference checking
 * switched off, so those nested evaluations start no association checks of their own.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Security.Strategy;
using DevExpress.Persistent.Base;
using DevExpress.Xpo;
using DevExpress.ExpressApp.Utils;
using DevExpress.Persistent.Base.Security;
namespace DevExpress.ExpressApp.Security {
	/// <summary>
	/// The permission dictionary passed to the constructor is the only instance state. A request or
	/// criteria call that carries its own dictionary uses that one instead, so one processor can
	/// evaluate several permission sets.
	/// </summary>
	public class ServerPermissionPolicyRequestProcessor : IPermissionRequestProcessor, IPermissionPolicyRequestProcessor, ISecurityCriteriaProvider2 {
		public const string SelectAllString = "*";
		/// <summary>
		/// Member permissions may list several members in one string, split on these characters and
		/// trimmed. For example, "Name; Age,Email" names the three members Name, Age and Email.
		/// </summary>
		public static char[] Delimiters = new char[] { ';', ',' };
		/// <summary>
		/// Used when one role holds both a granting and a denying permission for the same target.
		/// The conflict then resolves to this value, so false makes the deny win inside a role.
		/// </summary>
		public static bool AllowPermissionPriorityInSameRole = false;
		/// <summary>
		/// Used when roles disagree with one another. True means any granting role wins (member
		/// flags are ORed), and false means any denying role wins (member flags are ANDed).
		/// </summary>
		public static bool AllowPermissionPriorityDifferentRole = true;
		/// <summary>
		/// Read only by the initializer of AssociationPermissionsMode, which runs once when the
		/// type is initialized. Setting this field later does not change the mode; set
		/// AssociationPermissionsMode directly instead.
		/// </summary>
		public static bool UseAutoAssociationPermission = true;
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public static bool NeedToCheckBackReferenceForDeny = false;
		/// <summary>
		/// None turns off every association and aggregation check in this class. ExtendedAuto also
		/// inspects the actual elements of an association collection, while Auto checks only the
		/// opposite member at type level.
		/// </summary>
		public static AssociationPermissionsMode AssociationPermissionsMode = UseAutoAssociationPermission ? AssociationPermissionsMode.Auto : AssociationPermissionsMode.None;
		/// <summary>
		/// When true, GetObjectCriteria appends IsExactType criteria for type permissions declared
		/// on the requested type or its descendants. The criteria are added only if the result does
		/// not already contain FalseCriteria.
		/// </summary>
		public static bool CheckRightsOnDescendants = false;
		/// <summary>
		/// Chooses which default policy wins when the roles' PermissionPolicy entries disagree.
		/// This has no effect when all roles share one policy.
		/// </summary>
		public static SecurityPermissionPolicy PolicyPriority = SecurityPermissionPolicy.AllowAllByDefault;
		/// <summary>
		/// Criteria text that no object satisfies. Results are compared with it by string equality,
		/// so any other spelling of a false condition is not recognized as one.
		/// </summary>
		public static readonly string FalseCriteria = "1 = 0";
		public static readonly string TrueCriteria = "1 = 1";
		internal const int MaxMembersCount = 1000;
		/// <summary>
		/// The default permission set for this instance. Private helpers fall back to it when
		/// handed a null dictionary, and the protected overloads without a dictionary parameter
		/// always use it.
		/// </summary>
		IPermissionDictionary permissionDictionary;
		/// <summary>
		/// True as soon as the dictionary holds at least one IsAdministratorPermission. The grant
		/// evaluation in this class does not read this property.
		/// </summary>
		public bool IsAdministrator => permissionDictionary.FindFirst<IsAdministratorPermission>() != null;
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false), DefaultValue(true)]
		[Obsolete("This member is not used anymore.")]
		public static bool CanUseCache { get; set; }
		public ServerPermissionPolicyRequestProcessor(IPermissionDictionary permissionDictionary) {
			this.permissionDictionary = permissionDictionary;
		}
		/// <summary>
		/// Both convenience constructors let PermissionsExtractor build the dictionary from the
		/// given source, then continue with the dictionary constructor.
		/// </summary>
		public ServerPermissionPolicyRequestProcessor(IPermissionPolicyUser permissionsProvider) : this(PermissionsExtractor.GetPermissionDictionary(permissionsProvider)) {
		}
		public ServerPermissionPolicyRequestProcessor(IEnumerable<IOperationPermission> permissionsProvider) : this(PermissionsExtractor.GetPermissionDictionary(permissionsProvider)) {
		}
		#region Utils
		ITypeInfo FindTypeInfo(Type type) {
			return XafTypesInfo.Instance.FindTypeInfo(type);
		}
		/// <summary>
		/// Maps a type to the Type registered in XafTypesInfo when one is found; otherwise the
		/// input is returned unchanged. A null input comes back as null, which IsGrantedCoreResult
		/// reports as an unobtainable type.
		/// </summary>
		Type GetTypeToProcess(Type targetType) {
			Type type = targetType;
			if(targetType != null) {
				ITypeInfo typeInfo = FindTypeInfo(targetType);
				if(typeInfo != null) {
					type = typeInfo.Type;
				}
			}
			return type;
		}
		/// <summary>
		/// This always reports that no decision was made, with result false. The many-to-many
		/// branch of GetIsDeleteGranted therefore moves on to the next member.
		/// </summary>
		bool TryGetCanDeleteObjectWithManyToManyCollection(out bool result) {
			result = false;
			return false;
		}
		/// <summary>
		/// Only Read and Write apply to members. The callers differ on other operations:
		/// member-permission lookups give NotContainPermissions, the IsAny checks give false, the
		/// whole-object checks give true, and IsMemberGrantedSimplePath gives Deny.
		/// </summary>
		bool IsMemberOperation(string operation) {
			return (operation == SecurityOperations.Read || operation == SecurityOperations.Write);
		}
		/// <summary>
		/// The object counts as granted as soon as one persistent member is either not mentioned in
		/// the dictionary or mapped to true. It is refused only when every such member is
		/// explicitly false, or when the type is unknown or has no such members. Example: with
		/// members Name and Age, {Name:false, Age:false} gives false, while {Name:false} gives true
		/// because Age is unmentioned.
		/// </summary>
		bool IsGrantedObjectByMemberPermissionsCore(Type targetObjectType, Dictionary<string, bool> memberDictionary) {
			ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(targetObjectType);
			if(typeInfo != null) {
				foreach(IMemberInfo memberInfo in GetPersistentMembers(typeInfo)) {
					bool isGranted = false;
					if(!memberDictionary.TryGetValue(memberInfo.Name, out isGranted)) {
						return true;
					}
					else if(isGranted) {
						return true;
					}
				}
			}
			return false;
		}
		/// <summary>
		/// The members that take part in object-level member checks: visible, non-key properties
		/// that are persistent or form an association.
		/// </summary>
		IEnumerable<IMemberInfo> GetPersistentMembers(ITypeInfo typeInfo) {
			return typeInfo.Members.Where(p => !p.IsKey && p.IsVisible && p.IsProperty && (p.IsPersistent || p.IsAssociation));
		}
		/// <summary>
		/// Works in two passes. The first builds per-role flags for each trimmed member name, and a
		/// role that both grants and denies a member gets AllowPermissionPriorityInSameRole. The
		/// second merges the roles with OR or AND according to
		/// AllowPermissionPriorityDifferentRole. Example: role A grants and denies Name, so A gets
		/// Name=false; role B grants Name; with the default switches the result is false|true =
		/// true.
		/// </summary>
		Dictionary<string, bool> CreateMemberDictionary(IEnumerable<MemberOperationStatePermission> memberPermissions) {
			Dictionary<string, Dictionary<string, bool>> roleMemberDictionary = new Dictionary<string, Dictionary<string, bool>>();
			foreach(MemberOperationStatePermission memberPermission in memberPermissions) {
				Dictionary<string, bool> currentMemberDictionary;
				if(!roleMemberDictionary.TryGetValue(memberPermission.RoleName.Trim(), out currentMemberDictionary)) {
					currentMemberDictionary = new Dictionary<string, bool>();
					roleMemberDictionary.Add(memberPermission.RoleName.Trim(), currentMemberDictionary);
				}
				// RemoveEmptyEntries drops the empty pieces between adjacent delimiters, so
				// "Name;;Age" gives two names.
				string[] memberNames = memberPermission.MemberName.Split(Delimiters, StringSplitOptions.RemoveEmptyEntries);
				foreach(string memberName in memberNames) {
					bool existingIsGranted;
					if(!currentMemberDictionary.TryGetValue(memberName.Trim(), out existingIsGranted)) {
						currentMemberDictionary[memberName.Trim()] = memberPermission.IsGranted;
					}
					else if(existingIsGranted != memberPermission.IsGranted) {
						currentMemberDictionary[memberName.Trim()] = ServerPermissionPolicyRequestProcessor.AllowPermissionPriorityInSameRole;
					}
				}
			}
			// Cross-role merge. The first role to mention a member seeds its value, and later
			// roles are ORed in when AllowPermissionPriorityDifferentRole is true and ANDed in
			// when it is false.
			Dictionary<string, bool> result = new Dictionary<string, bool>();
			foreach(KeyValuePair<string, Dictionary<string, bool>> roleMemberPair in roleMemberDictionary) {
				foreach(KeyValuePair<string, bool> roleMemberDictionaryPair in roleMemberPair.Value) {
					bool existingIsGranted;
					if(!result.TryGetValue(roleMemberDictionaryPair.Key, out existingIsGranted)) {
						result.Add(roleMemberDictionaryPair.Key, roleMemberDictionaryPair.Value);
					}
                    else if (ServerPermissionPolicyRequestProcessor.AllowPermissionPriorityDifferentRole) {
						result[roleMemberDictionaryPair.Key] = existingIsGranted | roleMemberDictionaryPair.Value;
					}
					else {
						result[roleMemberDictionaryPair.Key] = existingIsGranted & roleMemberDictionaryPair.Value;
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Same two-pass merge as CreateMemberDictionary, applied to member-criteria permissions.
		/// Only their IsGranted flags are used; the criteria text plays no part in this dictionary.
		/// </summary>
		Dictionary<string, bool> CreateMemberCriteriaDictionary(IEnumerable<MemberCriteriaOperationStatePermission> memberPermissions) {
			Dictionary<string, Dictionary<string, bool>> roleMemberCriteriaDictionary = new Dictionary<string, Dictionary<string, bool>>();
			foreach(MemberCriteriaOperationStatePermission memberPermission in memberPermissions) {
				Dictionary<string, bool> currentMemberCriteriaDictionary;
				if(!roleMemberCriteriaDictionary.TryGetValue(memberPermission.RoleName.Trim(), out currentMemberCriteriaDictionary)) {
					currentMemberCriteriaDictionary = new Dictionary<string, bool>();
					roleMemberCriteriaDictionary.Add(memberPermission.RoleName.Trim(), currentMemberCriteriaDictionary);
				}
				string[] memberNames = memberPermission.MemberName.Split(Delimiters, StringSplitOptions.RemoveEmptyEntries);
				foreach(string memberName in memberNames) {
					bool existingIsGranted;
					if(!currentMemberCriteriaDictionary.TryGetValue(memberName.Trim(), out existingIsGranted)) {
						currentMemberCriteriaDictionary.Add(memberName.Trim(), memberPermission.IsGranted);
					}
					else if(existingIsGranted != memberPermission.IsGranted) {
						currentMemberCriteriaDictionary[memberName.Trim()] = ServerPermissionPolicyRequestProcessor.AllowPermissionPriorityInSameRole;
					}
				}
			}
			Dictionary<string, bool> result = new Dictionary<string, bool>();
			foreach(KeyValuePair<string, Dictionary<string, bool>> roleMemberCriteriaPair in roleMemberCriteriaDictionary) {
				foreach(KeyValuePair<string, bool> roleMemberCriteriaDictionaryPair in roleMemberCriteriaPair.Value) {
					bool existingIsGranted;
					if(!result.TryGetValue(roleMemberCriteriaDictionaryPair.Key, out existingIsGranted)) {
						result.Add(roleMemberCriteriaDictionaryPair.Key, roleMemberCriteriaDictionaryPair.Value);
					}
                    else if (ServerPermissionPolicyRequestProcessor.AllowPermissionPriorityDifferentRole) {
						result[roleMemberCriteriaDictionaryPair.Key] = existingIsGranted | roleMemberCriteriaDictionaryPair.Value;
					}
					else {
						result[roleMemberCriteriaDictionaryPair.Key] = existingIsGranted & roleMemberCriteriaDictionaryPair.Value;
					}
				}
			}
			return result;
		}
    /// <summary>
    /// True when the member is declared on a registered type that strictly derives from
    /// currentType. Example: with currentType Person, a member declared on Employee : Person gives
    /// true, while a member declared on Person or one of its bases gives false because its owner is
    /// assignable from Person.
    /// </summary>
    bool MemberIsUpCasted(IMemberInfo memberInfo, Type currentType) {
      return memberInfo != null
          && memberInfo.Owner != null
          && XafTypesInfo.Instance.FindTypeInfo(memberInfo.Owner.Type) != null
          && !memberInfo.Owner.Type.IsAssignableFrom(currentType) && currentType.IsAssignableFrom(memberInfo.Owner.Type);
    }
    #endregion
    #region Type Permissions
    /// <summary>
    /// Exact-type type permissions are used if any exist; otherwise the assignable ones are used.
    /// </summary>
    SecurityPermissionStateResult IsOperationGrantedByTypePermissions(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			IEnumerable<TypeOperationStatePermission> typePermissions = GetPermissionsIsAssignable<TypeOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			return IsOperationGrantedByTypePermissions(typePermissions);
		}
		/// <summary>
		/// No permissions give NotContainPermissions, and unanimous permissions give their own
		/// flag. Mixed permissions go to ProcessConflictTypesRole, which first groups them by the
		/// type they were declared for.
		/// </summary>
		SecurityPermissionStateResult IsOperationGrantedByTypePermissions(IEnumerable<TypeOperationStatePermission> typePermissions) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(typePermissions.Count() != 0) {
				if(typePermissions.Any(p => p.IsGranted != typePermissions.First().IsGranted)) {
					result = ProcessConflictTypesRole(typePermissions);
				}
				else if(typePermissions.First().IsGranted) {
					result = SecurityPermissionStateResult.Allow;
				}
				else {
					result = SecurityPermissionStateResult.Deny;
				}
			}
			return result;
		}
		/// <summary>
		/// View and instant-feedback records are evaluated as their ObjectType, because the record
		/// instance is not an instance of the business type. Only the permissions whose Criteria
		/// the evaluator finds fitting the object are counted. Exact-type permissions are looked up
		/// first, and the assignable ones are used only when there are none.
		/// </summary>
		SecurityPermissionStateResult IsOperationGrantedByObjectPermissions(object targetObject, ISecurityExpressionEvaluator expressionEvaluatorProvider, string operation, IPermissionDictionary permissionDictionary) {
			Type targetObjectType;
			Guard.ArgumentNotNull(targetObject, "targetObject");
			Guard.ArgumentNotNull(expressionEvaluatorProvider, "expressionEvaluatorProvider");
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			if(targetObject is XafDataViewRecord) {
				targetObjectType = ((XafDataViewRecord)targetObject).ObjectType;
			}
            else if (targetObject is XafInstantFeedbackRecord) {
                targetObjectType = ((XafInstantFeedbackRecord)targetObject).ObjectType;
            }
			else {
				targetObjectType = targetObject.GetType();
			}
			List<ObjectOperationStatePermission> targetObjectPermissions = new List<ObjectOperationStatePermission>();
			IEnumerable<ObjectOperationStatePermission> permissions = permissionDictionary.GetPermissions<ObjectOperationStatePermission>(targetObjectType, operation);
			if(permissions.Count() == 0) {
				permissions = GetPermissionsIsAssignable<ObjectOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			}
			foreach(ObjectOperationStatePermission permission in permissions) {
				if(expressionEvaluatorProvider.Fit(permission.Criteria, targetObject)) {
					targetObjectPermissions.Add(permission);
				}
			}
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(targetObjectPermissions.Count != 0) {
				if(targetObjectPermissions.Any(p => p.IsGranted != targetObjectPermissions[0].IsGranted)) {
					result = ProcessConflict(targetObjectPermissions);
				}
				else if(targetObjectPermissions[0].IsGranted) {
					result = SecurityPermissionStateResult.Allow;
				}
				else {
					result = SecurityPermissionStateResult.Deny;
				}
			}
			return result;
		}
		/// <summary>
		/// Collects the SecurityPermissionPolicy of every PermissionPolicy entry, one per role that
		/// defines one.
		/// </summary>
		SecurityPermissionPolicy GetPermissionPolicy(IPermissionDictionary permissionDictionary) {
			IEnumerable<SecurityPermissionPolicy> permissionPolicies = permissionDictionary.GetPermissions<PermissionPolicy>().Select(p => p.SecurityPermissionPolicy);
			return GetPermissionPolicy(permissionPolicies);
		}
		/// <summary>
		/// With no policies the result is DenyAllByDefault. When policies differ, PolicyPriority
		/// names the first policy to look for. Example: roles {AllowAllByDefault,
		/// ReadOnlyAllByDefault} give AllowAllByDefault under the default priority,
		/// ReadOnlyAllByDefault under DenyAllByDefault priority (no Deny present, ReadOnly
		/// present), and ReadOnlyAllByDefault under ReadOnly priority.
		/// </summary>
		SecurityPermissionPolicy GetPermissionPolicy(IEnumerable<SecurityPermissionPolicy> permissionPolicies) {
			SecurityPermissionPolicy result = SecurityPermissionPolicy.DenyAllByDefault;
			if(permissionPolicies != null && permissionPolicies.Count() != 0) {
				if(permissionPolicies.All(p => p == permissionPolicies.First())) {
					result = permissionPolicies.First();
				}
				else if(ServerPermissionPolicyRequestProcessor.PolicyPriority == SecurityPermissionPolicy.AllowAllByDefault) {
					if(permissionPolicies.Any(p => p == SecurityPermissionPolicy.AllowAllByDefault)) {
						result = SecurityPermissionPolicy.AllowAllByDefault;
					}
					else if(permissionPolicies.Any(p => p == SecurityPermissionPolicy.ReadOnlyAllByDefault)) {
						result = SecurityPermissionPolicy.ReadOnlyAllByDefault;
					}
					else {
						result = SecurityPermissionPolicy.DenyAllByDefault;
					}
				}
				else if(ServerPermissionPolicyRequestProcessor.PolicyPriority == SecurityPermissionPolicy.DenyAllByDefault) {
					if(permissionPolicies.Any(p => p == SecurityPermissionPolicy.DenyAllByDefault)) {
						result = SecurityPermissionPolicy.DenyAllByDefault;
					}
					else if(permissionPolicies.Any(p => p == SecurityPermissionPolicy.ReadOnlyAllByDefault)) {
						result = SecurityPermissionPolicy.ReadOnlyAllByDefault;
					}
					else {
						result = SecurityPermissionPolicy.AllowAllByDefault;
					}
				}
				else {
					if(permissionPolicies.Any(p => p == SecurityPermissionPolicy.ReadOnlyAllByDefault)) {
						result = SecurityPermissionPolicy.ReadOnlyAllByDefault;
					}
					else if(permissionPolicies.Any(p => p == SecurityPermissionPolicy.DenyAllByDefault)) {
						result = SecurityPermissionPolicy.DenyAllByDefault;
					}
					else {
						result = SecurityPermissionPolicy.AllowAllByDefault;
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Groups the permissions by the full name of their ObjectType and resolves each group with
		/// ProcessConflict. Any group that resolves to Allow settles the result and stops the loop;
		/// otherwise a Deny group gives Deny. Example: a denied permission on Person and a granted
		/// one on Employee, both reached by assignable matching, give Allow.
		/// </summary>
		SecurityPermissionStateResult ProcessConflictTypesRole(IEnumerable<TypeOperationStatePermission> permissionsPolicyState) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(permissionsPolicyState != null && permissionsPolicyState.Count() != 0) {
				IEnumerable<IEnumerable<TypeOperationStatePermission>> sameRolePermissions = permissionsPolicyState.GroupBy(p => p.ObjectType.FullName).Select(p => p.ToArray());
				foreach(IEnumerable<TypeOperationStatePermission> sameRolePermission in sameRolePermissions) {
					SecurityPermissionStateResult sameRoleProcessConflictResult = ProcessConflict(sameRolePermission);
					switch(sameRoleProcessConflictResult) {
						case SecurityPermissionStateResult.Allow:
							result = SecurityPermissionStateResult.Allow;
							break;
						case SecurityPermissionStateResult.Deny:
							if(result == SecurityPermissionStateResult.NotContainPermissions) {
								result = sameRoleProcessConflictResult;
							}
							break;
						case SecurityPermissionStateResult.NotContainPermissions:
							break;
					}
					if(result == SecurityPermissionStateResult.Allow) {
						break;
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Collects the IsGranted flags of each role. A role with mixed flags collapses to
		/// AllowPermissionPriorityInSameRole, then unanimous roles give their flag and disagreeing
		/// roles give AllowPermissionPriorityDifferentRole. Example: role A has [true, false] and
		/// becomes false, role B has [true]; they disagree, so the default settings give Allow.
		/// Callers pass only non-empty sets, because the first role's flag is indexed directly.
		/// </summary>
		SecurityPermissionStateResult ProcessConflict(IEnumerable<IOperationStatePermission> permissions) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(permissions != null) {
				Dictionary<string, List<bool>> rolePermissionIsGrantedListDictionary = new Dictionary<string, List<bool>>();
				foreach(IOperationStatePermission permission in permissions) {
					List<bool> isGrantedList;
					if(!rolePermissionIsGrantedListDictionary.TryGetValue(permission.RoleName, out isGrantedList)) {
						isGrantedList = new List<bool>();
						rolePermissionIsGrantedListDictionary.Add(permission.RoleName, isGrantedList);
					}
					isGrantedList.Add(permission.IsGranted);
				}
				foreach(KeyValuePair<string, List<bool>> item in rolePermissionIsGrantedListDictionary) {
					if(item.Value.Count > 1) {
						if(!item.Value.All(p => p == item.Value[0])) {
							item.Value.Clear();
							item.Value.Add(ServerPermissionPolicyRequestProcessor.AllowPermissionPriorityInSameRole);
						}
					}
				}
				// After the collapse, each role list starts with the role's single effective flag,
				// so element 0 stands for the whole role.
				List<bool> uniqueRoleList = rolePermissionIsGrantedListDictionary.Select(p => p.Value[0]).ToList();
				if(uniqueRoleList.All(p => p == uniqueRoleList[0])) {
					result = uniqueRoleList[0] ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny;
				}
				else {
					result = ServerPermissionPolicyRequestProcessor.AllowPermissionPriorityDifferentRole ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny;
				}
			}
			return result;
		}
		#endregion
		#region Member Permissions
		/// <summary>
		/// Gathers member permissions by type, falling back to assignable types, then filters them
		/// by member name in the overload below.
		/// </summary>
		SecurityPermissionStateResult IsOperationGrantedByMemberPermissions(Type targetObjectType, string memberName, string operation, IPermissionDictionary permissionDictionary) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			IEnumerable<MemberOperationStatePermission> operationPermissions = GetPermissionsIsAssignable<MemberOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			return IsOperationGrantedByMemberPermissions(targetObjectType, memberName, operation, operationPermissions);
		}
		/// <summary>
		/// This overload also serves GetSelectMemberCriteriaCore, which passes sets already
		/// narrowed to one role. Only permissions whose member list names memberName exactly are
		/// considered, and conflicts go through ProcessConflict.
		/// </summary>
		SecurityPermissionStateResult IsOperationGrantedByMemberPermissions(Type targetObjectType, string memberName, string operation, IEnumerable<MemberOperationStatePermission> memberPermissions) {
			if(!IsMemberOperation(operation)) {
				return SecurityPermissionStateResult.NotContainPermissions;
			}
			Guard.ArgumentNotNull(targetObjectType, "targetObjectType");
			Guard.ArgumentNotNullOrEmpty(memberName, "memberName");
			List<MemberOperationStatePermission> targetMemberPermissions = new List<MemberOperationStatePermission>();
			foreach(MemberOperationStatePermission memberPermission in memberPermissions) {
				if(ContainsMemberName(memberPermission.MemberName, memberName)) {
					targetMemberPermissions.Add(memberPermission);
				}
			}
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(targetMemberPermissions.Count != 0) {
				if(targetMemberPermissions.Any(p => p.IsGranted != targetMemberPermissions[0].IsGranted)) {
					result = ProcessConflict(targetMemberPermissions);
				}
				else if(targetMemberPermissions[0].IsGranted) {
					result = SecurityPermissionStateResult.Allow;
				}
				else {
					result = SecurityPermissionStateResult.Deny;
				}
			}
			return result;
		}
		/// <summary>
		/// With a member name, a fitting permission counts only if it lists that member. With no
		/// member name, this is an object-level check. Under AllowAllByDefault, every fitting
		/// permission triggers the whole-object member test, which gives Deny at once when all
		/// persistent members are refused; under other policies, every fitting permission is
		/// collected regardless of member.
		/// </summary>
		SecurityPermissionStateResult IsOperationGrantedByMemberCriteriaPermissions(object targetObject, string memberName, ISecurityExpressionEvaluator expressionEvaluatorProvider, string operation, IPermissionDictionary permissionDictionary) {
			if(!IsMemberOperation(operation)) {
				return SecurityPermissionStateResult.NotContainPermissions;
			}
			Guard.ArgumentNotNull(targetObject, "targetObject");
			Guard.ArgumentNotNull(expressionEvaluatorProvider, "expressionEvaluatorProvider");
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			Type targetObjectType;
			if(targetObject is XafDataViewRecord) {
				targetObjectType = ((XafDataViewRecord)targetObject).ObjectType;
			}
            else if (targetObject is XafInstantFeedbackRecord) {
                targetObjectType = ((XafInstantFeedbackRecord)targetObject).ObjectType;
            }
			else {
				targetObjectType = targetObject.GetType();
			}
			List<MemberCriteriaOperationStatePermission> targetMemberCriteriaPermissions = new List<MemberCriteriaOperationStatePermission>();
			IEnumerable<MemberCriteriaOperationStatePermission> permissions = permissionDictionary.GetPermissions<MemberCriteriaOperationStatePermission>(targetObjectType, operation);
			if(permissions.Count() == 0) {
				permissions = GetPermissionsIsAssignable<MemberCriteriaOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			}
			foreach(MemberCriteriaOperationStatePermission permission in permissions) {
				if(expressionEvaluatorProvider.Fit(permission.Criteria, targetObject)) {
					if(!string.IsNullOrEmpty(memberName)) {
						if(ContainsMemberName(permission.MemberName, memberName)) {
							targetMemberCriteriaPermissions.Add(permission);
						}
					}
					else {
						if(GetPermissionPolicy(permissionDictionary) == SecurityPermissionPolicy.AllowAllByDefault) {
							if(IsGrantedObjectByMemberCriteriaPermissions(targetObject.GetType(), operation, permissionDictionary)) {
								continue;
							}
							else {
								return SecurityPermissionStateResult.Deny;
							}
						}
						else {
							targetMemberCriteriaPermissions.Add(permission);
						}
					}
				}
			}
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(targetMemberCriteriaPermissions.Count != 0) {
				if(targetMemberCriteriaPermissions.Any(p => p.IsGranted != targetMemberCriteriaPermissions[0].IsGranted)) {
					result = ProcessConflict(targetMemberCriteriaPermissions);
				}
				else if(targetMemberCriteriaPermissions[0].IsGranted) {
					result = SecurityPermissionStateResult.Allow;
				}
				else {
					result = SecurityPermissionStateResult.Deny;
				}
			}
			return result;
		}
		/// <summary>
		/// Ignores criteria and conflicts: any granting permission for the type and operation makes
		/// this true. Type-level questions therefore count a criteria-based grant as access to at
		/// least some objects.
		/// </summary>
		bool IsAnyPermissionGranted<T>(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) where T : ITypeOperationPermission, IStatePermission {
			if(permissionDictionary == null) {
				permissionDictionary = this.permissionDictionary;
			}
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			IEnumerable<T> permissions = GetPermissionsIsAssignable<T>(targetObjectType, operation, permissionDictionary);
			return permissions.Any(p => p.IsGranted);
		}
		bool IsAnyObjectPermissionGranted(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) {
			return IsAnyPermissionGranted<ObjectOperationStatePermission>(targetObjectType, operation, permissionDictionary);
		}
		bool IsAnyMemberPermissionGranted(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) {
			if(!IsMemberOperation(operation)) {
				return false;
			}
			return IsAnyPermissionGranted<MemberOperationStatePermission>(targetObjectType, operation, permissionDictionary);
		}
		bool IsAnyMemberCriteriaPermissionGranted(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) {
			if(!IsMemberOperation(operation)) {
				return false;
			}
			return IsAnyPermissionGranted<MemberCriteriaOperationStatePermission>(targetObjectType, operation, permissionDictionary);
		}
		/// <summary>
		/// Like IsAnyMemberCriteriaPermissionGranted, but only permissions whose member list names
		/// memberName are considered.
		/// </summary>
		bool IsAnyMemberCriteriaPermissionGranted(Type targetObjectType, string memberName, string operation, IPermissionDictionary permissionDictionary) {
			if(permissionDictionary == null) {
				permissionDictionary = this.permissionDictionary;
			}
			if(!IsMemberOperation(operation)) {
				return false;
			}
			IEnumerable<MemberCriteriaOperationStatePermission> operationPermissions = GetPermissionsIsAssignable<MemberCriteriaOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			List<MemberCriteriaOperationStatePermission> targetMemberPermissions = new List<MemberCriteriaOperationStatePermission>();
			foreach(MemberCriteriaOperationStatePermission memberPermission in operationPermissions) {
				if(ContainsMemberName(memberPermission.MemberName, memberName)) {
					targetMemberPermissions.Add(memberPermission);
				}
			}
			return targetMemberPermissions.Any(p => p.IsGranted);
		}
		/// <summary>
		/// Non-member operations always pass. For Read and Write, the object passes unless
		/// member-criteria flags refuse every persistent member of the type.
		/// </summary>
		bool IsGrantedObjectByMemberCriteriaPermissions(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			if(!IsMemberOperation(operation)) {
				return true;
			}
			IEnumerable<MemberCriteriaOperationStatePermission> permissions = GetPermissionsIsAssignable<MemberCriteriaOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			Dictionary<string, bool> memberDictionary = CreateMemberCriteriaDictionary(permissions);
			return IsGrantedObjectByMemberPermissionsCore(targetObjectType, memberDictionary);
		}
		/// <summary>
		/// The same whole-object test as above, driven by plain member permissions instead of
		/// member-criteria permissions.
		/// </summary>
		bool IsGrantedObjectByMemberPermissions(Type targetObjectType, string operation, IPermissionDictionary permissionDictionary) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			if(!IsMemberOperation(operation)) {
				return true;
			}
			IEnumerable<MemberOperationStatePermission> permissions = GetPermissionsIsAssignable<MemberOperationStatePermission>(targetObjectType, operation, permissionDictionary);
			Dictionary<string, bool> memberDictionary = CreateMemberDictionary(permissions);
			return IsGrantedObjectByMemberPermissionsCore(targetObjectType, memberDictionary);
		}
		/// <summary>
		/// Deleting an object requires Write on the opposite member of every non-null reference
		/// association, checked against the referenced object. Any refusal gives Deny, while null
		/// references and one-to-many collections are skipped. The nested checks run with
		/// back-reference checking off and with policy applied.
		/// </summary>
		SecurityPermissionStateResult GetIsDeleteGranted(object targetObject, Type targetType, ISecurityExpressionEvaluator expressionEvaluatorProvider, IPermissionDictionary permissionDictionary) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			ITypeInfo typeInfo = FindTypeInfo(targetType);
			foreach(IMemberInfo mi in GetPersistentMembers(typeInfo)) {
				if(mi.IsAssociation) {
					if(!mi.IsList) {
						if(targetObject == null || mi.GetValue(targetObject) == null) {
							continue;
						}
						ServerPermissionRequest request = new ServerPermissionRequest(
							mi.AssociatedMemberInfo.Owner.Type,
							mi.GetValue(targetObject),
							mi.AssociatedMemberInfo.Name,
							SecurityOperations.Write,
							expressionEvaluatorProvider);
						if(IsGrantedCore(request, permissionDictionary, false)) {
							continue;
						}
						else {
							return SecurityPermissionStateResult.Deny;
						}
					}
					else if(mi.IsManyToMany) {
						bool result;
						if(TryGetCanDeleteObjectWithManyToManyCollection(out result)) {
							return result ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny;
						}
					}
				}
			}
			return SecurityPermissionStateResult.Allow;
		}
		/// <summary>
		/// Non-member operations are denied here. When the member is declared on a descendant of
		/// targetType, an object of a different runtime type gives Allow, and otherwise the request
		/// is re-evaluated against the declaring type. A member from an unrelated type throws.
		/// After the base state is known, back-reference checks adjust it when requested.
		/// </summary>
		SecurityPermissionStateResult IsMemberGrantedSimplePath(string operation, Type targetType, object targetObject, IMemberInfo memberInfo, ISecurityExpressionEvaluator expressionEvaluator, IPermissionDictionary permissionDictionary, bool needToCheckBackReference) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			if(!IsMemberOperation(operation)) {
				return SecurityPermissionStateResult.Deny;
			}
			Guard.ArgumentNotNull(memberInfo, "memberInfo");
			Guard.ArgumentNotNull(targetType, "targetType");
			if(!memberInfo.Owner.Type.IsAssignableFrom(targetType)) {
        if (MemberIsUpCasted(memberInfo, targetType)) {
          if (memberInfo != null && targetObject != null && memberInfo.Owner.Type != targetObject.GetType()) {
            return SecurityPermissionStateResult.Allow;
          }
          else {
            return IsGrantedCoreResult(operation, memberInfo.Owner.Type, targetObject, memberInfo.Name, expressionEvaluator, permissionDictionary, false);
          }
        }
				else {
					throw new ArgumentException(targetType.FullName + ", " + memberInfo.Owner.Type.FullName, "targetType, mi.Owner.Type");
				}
			}
			SecurityPermissionStateResult result = IsMemberGrantedState(targetType, memberInfo, targetObject, operation, permissionDictionary, expressionEvaluator);
			if(needToCheckBackReference) {
				// Reading a plain reference to a secured type also requires Read on the referenced
				// object itself. Association members are handled by the block that follows
				// instead.
				if(!memberInfo.IsAssociation && IsSecuredType(memberInfo.MemberType) && operation == SecurityOperations.Read) {
					if(!IsGrantedReferenceProperty(operation, targetObject, memberInfo, permissionDictionary, expressionEvaluator)) {
						return SecurityPermissionStateResult.Deny;
					}
				}
				// With association checks enabled, the member state is folded through
				// IsMemberGrantedByMemberGrantedState. Unless that gives Deny, a definite result
				// from an aggregating owner replaces it.
				if(AssociationPermissionsMode != AssociationPermissionsMode.None) {
					ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(targetType);
					result = IsMemberGrantedByMemberGrantedState(operation, typeInfo, targetObject, memberInfo, permissionDictionary, expressionEvaluator, needToCheckBackReference, result);
					if(result != SecurityPermissionStateResult.Deny) {
						SecurityPermissionStateResult aggregatedResult = IsTypeGrantedByAggregated(typeInfo, operation, targetObject, expressionEvaluator, permissionDictionary, needToCheckBackReference);
						if(aggregatedResult != SecurityPermissionStateResult.NotContainPermissions) {
							result = aggregatedResult;
						}
					}
				}
				else if(memberInfo.IsAssociation) {
					if(IsGrantedByPolicy(result, operation, permissionDictionary)) {
						if(IsGrantedByPolicy(IsAssociationMemberGrantedByAssociation(operation, targetObject, memberInfo, permissionDictionary, expressionEvaluator, needToCheckBackReference),
							operation, permissionDictionary)) {
							result = SecurityPermissionStateResult.Allow;
						}
						else {
							result = SecurityPermissionStateResult.Deny;
						}
					}
					else {
						result = SecurityPermissionStateResult.Deny;
					}
				}
			}
			return result;
		}
        /// <summary>
        /// Walks a dotted path such as "Manager.Name". Every step except the last needs Read, and
        /// the last needs the requested operation; each step is a full IsGrantedCore with policy
        /// applied. Example: Write on "Manager.Name" checks Read on Manager of the target, then
        /// Write on Name of the Manager object. A null targetType starts from the first member's
        /// declaring type.
        /// </summary>
        SecurityPermissionStateResult IsMemberGrantedComplexPath(string operation, Type targetType, object targetObject, ISecurityExpressionEvaluator expressionEvaluator, IList<IMemberInfo> memberPathList, IPermissionDictionary permissionDictionary) {
            Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			object currentObject = targetObject;
			Type currentObjectType = targetType;
			if(currentObjectType == null) {
				currentObjectType = memberPathList[0].Owner.Type;
			}
            for(int i = 0; i < memberPathList.Count; i++) {
                IMemberInfo currentMemberInfo = memberPathList[i];
				Type previousObjectType = currentObjectType;
				string requestOperation = (i == memberPathList.Count - 1) ? operation : SecurityOperations.Read;
                // Records and null objects keep the declared type; a real object contributes its
                // runtime type for the step's check.
                if (currentObject != null && !(currentObject is XafDataViewRecord) && !(currentObject is XafInstantFeedbackRecord)) {
					previousObjectType = currentObject.GetType();
				}
                // A step whose member is declared on a descendant type is allowed outright for
                // objects of another runtime type. Otherwise it is checked against the declaring
                // type.
                if (currentMemberInfo != null && MemberIsUpCasted(currentMemberInfo, previousObjectType)) {
                    if (currentMemberInfo != null && currentObject != null && currentObject.GetType() != currentMemberInfo.Owner.Type) {
                        return SecurityPermissionStateResult.Allow;
                    }
                    else {
                        previousObjectType = currentMemberInfo.Owner.Type;
                    }
                }
                ServerPermissionRequest request = new ServerPermissionRequest(previousObjectType, currentObject, currentMemberInfo.Name, requestOperation, expressionEvaluator);
                if(!IsGrantedCore(request, permissionDictionary, false)) {
                    return SecurityPermissionStateResult.Deny;
                }
                // The value is followed only while the member's type is persistent; otherwise
                // later steps are checked at type level with a null object.
                if(currentObject != null && currentMemberInfo.MemberTypeInfo.IsPersistent) {
                    currentObject = currentMemberInfo.GetValue(currentObject);
                }
                else {
                    currentObject = null;
                }
                currentObjectType = currentMemberInfo.MemberType;
            }
            return SecurityPermissionStateResult.Allow;
		}
		/// <summary>
		/// Returns the first definite result among the association members. When
		/// tryToCheckWithoutAssociation is set, each member's own full evaluation runs first, and a
		/// Deny there stops the scan at once. Members that stay NotContainPermissions are skipped,
		/// and a type with none gives NotContainPermissions.
		/// </summary>
		SecurityPermissionStateResult IsAnyAssociationMemberGrantedByAssociation(string operation, ITypeInfo typeInfo, 
			object targetObject, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator, 
			bool needToCheckBackReference, bool tryToCheckWithoutAssociation) {
			if(typeInfo != null) {
				foreach(IMemberInfo memberInfo in GetPersistentMembers(typeInfo)) {
					if(memberInfo.IsAssociation) {
						SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
						if(tryToCheckWithoutAssociation) {
							result = IsGrantedCoreResult(operation, typeInfo.Type, targetObject, memberInfo.Name, expressionEvaluator, permissionDictionary, false);
						}
						if(result == SecurityPermissionStateResult.Deny) {
							return SecurityPermissionStateResult.Deny;
						}
						result = IsMemberGrantedByMemberGrantedState(operation, typeInfo, targetObject, memberInfo, permissionDictionary,
							expressionEvaluator, needToCheckBackReference, result);
						if(result != SecurityPermissionStateResult.NotContainPermissions) {
							return result;
						}
					}
				}
			}
			return SecurityPermissionStateResult.NotContainPermissions;
		}
		/// <summary>
		/// Same scan as above, except that the direct check consults only member permissions, not
		/// the member-criteria, object and type cascade.
		/// </summary>
		SecurityPermissionStateResult IsAnyAssociationMemberGrantedByMemberPermissions(string operation, ITypeInfo typeInfo, 
			object targetObject, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator, 
			bool needToCheckBackReference, bool tryToCheckWithoutAssociation) {
			if(typeInfo != null) {
				foreach(IMemberInfo memberInfo in GetPersistentMembers(typeInfo)) {
					if(memberInfo.IsAssociation) {
						SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
						if(tryToCheckWithoutAssociation) {
							result = IsOperationGrantedByMemberPermissions(typeInfo.Type, memberInfo.Name, operation, permissionDictionary);
						}
						if(result == SecurityPermissionStateResult.Deny) {
							return SecurityPermissionStateResult.Deny;
						}
						result = IsMemberGrantedByMemberGrantedState(operation, typeInfo, targetObject, memberInfo, permissionDictionary,
							expressionEvaluator, needToCheckBackReference, result);
						if(result != SecurityPermissionStateResult.NotContainPermissions) {
							return result;
						}
					}
				}
			}
			return SecurityPermissionStateResult.NotContainPermissions;
		}
		/// <summary>
		/// True only for the type's default member, and only when that member is not an
		/// association.
		/// </summary>
		bool IsDefaultMember(ITypeInfo typeInfo, IMemberInfo memberInfo) {
            bool result = false;
            if (typeInfo != null && memberInfo != null) {
                result = typeInfo.DefaultMember != null && typeInfo.DefaultMember == memberInfo && !memberInfo.IsAssociation;
            }
            return result;
		}
		/// <summary>
		/// Under DenyAllByDefault, reading the default member takes the first definite association
		/// result among all association members of the type. Every other case checks only this
		/// member's own association.
		/// </summary>
		SecurityPermissionStateResult IsMemberGrantedByAssociation(string operation, ITypeInfo typeInfo, object targetObject, 
			IMemberInfo memberInfo, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator, bool needToCheckBackReference) {
			if(IsDefaultMember(typeInfo, memberInfo) && operation == SecurityOperations.Read && GetPermissionPolicy(permissionDictionary) == SecurityPermissionPolicy.DenyAllByDefault) {
				return IsAnyAssociationMemberGrantedByAssociation(operation, typeInfo, targetObject, permissionDictionary, expressionEvaluator, needToCheckBackReference, true);
			}
			else {
				return IsAssociationMemberGrantedByAssociation(operation, targetObject, memberInfo, permissionDictionary, expressionEvaluator, needToCheckBackReference);
			}
		}
		/// <summary>
		/// Does nothing unless back-reference checking is on and the member is an association. For
		/// a collection, Read or Write is checked on the opposite member at type level. In
		/// ExtendedAuto mode with an object, any element granting it gives Allow, and under
		/// DenyAllByDefault a type-level Allow with no element result is downgraded to
		/// NotContainPermissions. For a reference, the referenced object is checked.
		/// </summary>
		SecurityPermissionStateResult IsAssociationMemberGrantedByAssociation(string operation, object targetObject, IMemberInfo memberInfo, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator, bool needToCheckBackReference) {
			Guard.ArgumentNotNull(memberInfo, "memberInfo");
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(needToCheckBackReference && memberInfo.IsAssociation) {
				IMemberInfo associatedMemberInfo = memberInfo.AssociatedMemberInfo;
				Type associatedType = associatedMemberInfo.Owner.Type;
				if(memberInfo.IsList) {
					result = IsAssociationMemberGrantedBySimpleAssociation(operation, associatedType, associatedMemberInfo, permissionDictionary, expressionEvaluator);
					if(targetObject != null && AssociationPermissionsMode == AssociationPermissionsMode.ExtendedAuto) {
						SecurityPermissionStateResult associationResult = IsAssociationMemberGrantedByAssociationForCollection(operation, memberInfo, targetObject, permissionDictionary, expressionEvaluator, associatedMemberInfo, associatedType);
						if(result != SecurityPermissionStateResult.Allow && associationResult == SecurityPermissionStateResult.Allow) {
							result = SecurityPermissionStateResult.Allow;
						}
						else if(GetPermissionPolicy(permissionDictionary) == SecurityPermissionPolicy.DenyAllByDefault && result == SecurityPermissionStateResult.Allow && associationResult == SecurityPermissionStateResult.NotContainPermissions) {
							result = SecurityPermissionStateResult.NotContainPermissions;
						}
					}
				}
				else {
					result = IsAssociationMemberGrantedByAssociationForProperty(operation, targetObject, memberInfo, permissionDictionary, expressionEvaluator, associatedMemberInfo, associatedType);
				}
			}
			return result;
		}
		SecurityPermissionStateResult IsAssociationMemberGrantedBySimpleAssociation(string operation, Type associatedType, IMemberInfo associatedMemberInfo, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator) {
			return IsGrantedCoreResult(operation, associatedType, null, associatedMemberInfo.Name, expressionEvaluator, permissionDictionary, false);
		}
		SecurityPermissionStateResult IsAssociationMemberGrantedByAssociationForProperty(string operation, object targetObject, IMemberInfo memberInfo, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator,
			IMemberInfo associatedMemberInfo, Type associatedType) {
			object associatedObject = memberInfo.GetValue(targetObject);
			return IsGrantedCoreResult(operation, associatedType, associatedObject, associatedMemberInfo.Name, expressionEvaluator, permissionDictionary, false);
		}
		/// <summary>
		/// Returns Allow for the first element that grants the opposite member, and
		/// NotContainPermissions otherwise, including when the value is not an IList.
		/// </summary>
		SecurityPermissionStateResult IsAssociationMemberGrantedByAssociationForCollection(string operation, IMemberInfo memberInfo, object targetObject, IPermissionDictionary permissionDictionary,
			ISecurityExpressionEvaluator expressionEvaluator, IMemberInfo associatedMemberInfo, Type associatedType) {
			IList associatedObjects = memberInfo.GetValue(targetObject) as IList;
			if(associatedObjects != null) {
				foreach(object associatedObject in associatedObjects) {
					SecurityPermissionStateResult result = IsGrantedCoreResult(operation, associatedType, associatedObject, associatedMemberInfo.Name, expressionEvaluator, permissionDictionary, false);
					if(result == SecurityPermissionStateResult.Allow) {
						return SecurityPermissionStateResult.Allow;
					}
				}
			}
			return SecurityPermissionStateResult.NotContainPermissions;
		}
		/// <summary>
		/// First definite answer wins. With an object the order is member criteria fitting the
		/// object, member permissions, object criteria, then type permissions. Without an object,
		/// member permissions come first, then any granted member-criteria for this member or any
		/// granted object permission gives Allow, and type permissions decide the rest.
		/// </summary>
		SecurityPermissionStateResult IsMemberGrantedState(Type targetType, IMemberInfo memberInfo, object targetObject, string operation, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator) {
			Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
			Guard.ArgumentNotNull(memberInfo, "memberInfo");
			Guard.ArgumentNotNull(targetType, "targetType");
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(targetObject != null) {
				result = IsOperationGrantedByMemberCriteriaPermissions(targetObject, memberInfo.Name, expressionEvaluator, operation, permissionDictionary);
				if(result == SecurityPermissionStateResult.NotContainPermissions) {
					result = IsOperationGrantedByMemberPermissions(targetType, memberInfo.Name, operation, permissionDictionary);
					if(result == SecurityPermissionStateResult.NotContainPermissions) {
						result = IsOperationGrantedByObjectPermissions(targetObject, expressionEvaluator, operation, permissionDictionary);
						if(result == SecurityPermissionStateResult.NotContainPermissions) {
							result = IsOperationGrantedByTypePermissions(targetType, operation, permissionDictionary);
						}
					}
				}
			}
			else {
				result = IsOperationGrantedByMemberPermissions(targetType, memberInfo.Name, operation, permissionDictionary);
				if(result == SecurityPermissionStateResult.NotContainPermissions) {
					bool isGranted = IsAnyMemberCriteriaPermissionGranted(targetType, memberInfo.Name, operation, permissionDictionary);
					if(!isGranted) {
						isGranted = IsAnyObjectPermissionGranted(targetType, operation, permissionDictionary);
					}
					if(isGranted) {
						result = SecurityPermissionStateResult.Allow;
					}
					else {
						result = IsOperationGrantedByTypePermissions(targetType, operation, permissionDictionary);
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Checks the referenced object as a whole, with no member, for the same operation; policy
		/// is applied. A null reference makes this a type-level check.
		/// </summary>
		bool IsGrantedReferenceProperty(string operation, object targetObject, IMemberInfo memberInfo, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator) {
			Type permissionObjectType = memberInfo.MemberType;
			object permissionObject = memberInfo.GetValue(targetObject);
			ServerPermissionRequest request = new ServerPermissionRequest(permissionObjectType, permissionObject, null, operation, expressionEvaluator);
			return IsGrantedCore(request, permissionDictionary, false);
		}
		/// <summary>
		/// Deny stays Deny. Allow is downgraded to Deny when the association check denies.
		/// NotContainPermissions defers to the association decision. Any other enum value throws.
		/// </summary>
		SecurityPermissionStateResult IsMemberGrantedByMemberGrantedState(string operation, ITypeInfo typeInfo, object targetObject, IMemberInfo memberInfo, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator, bool needToCheckBackReference, SecurityPermissionStateResult memberGrantedState) {
			SecurityPermissionStateResult result = memberGrantedState;
			switch(result) {
				case SecurityPermissionStateResult.Deny:
					return SecurityPermissionStateResult.Deny;
				case SecurityPermissionStateResult.Allow:
					if(IsAssociationMemberGrantedByAssociation(operation, targetObject, memberInfo, permissionDictionary,
						expressionEvaluator, needToCheckBackReference) == SecurityPermissionStateResult.Deny) {
						return SecurityPermissionStateResult.Deny;
					}
					return SecurityPermissionStateResult.Allow;
				case SecurityPermissionStateResult.NotContainPermissions:
					return IsMemberGrantedByAssociation(operation, typeInfo, targetObject, memberInfo, permissionDictionary,
						expressionEvaluator, needToCheckBackReference);
				default:
					throw new ArgumentException();
			}
		}
		#region Base
		/// <summary>
		/// Unsupported operations are logged and allowed. Navigate with a member throws, an object
		/// incompatible with objectType throws in GetTypeToProcess, and non-secured types are
		/// allowed. An unresolvable member gives Deny. Otherwise the request goes to the up-cast,
		/// member-path, object or type evaluation. A member name that resolves to no path, which
		/// happens on interfaces, is evaluated as an object or type request.
		/// </summary>
		SecurityPermissionStateResult IsGrantedCoreResult(string operation, Type objectType, object targetObject, string memberName, ISecurityExpressionEvaluator expressionEvaluator, IPermissionDictionary permissionDictionary, bool needToCheckBackReference) {
			Guard.ArgumentNotNull(permissionDictionary, "permissions");
			Guard.ArgumentNotNull(objectType, "permissionRequest.ObjectType");
			Guard.ArgumentNotNullOrEmpty(operation, "permissionRequest.Operation");
			if(!IsSupportedOperation(operation)) {
				Tracing.Tracer.LogVerboseText(string.Format(@"The operation is not supported. Operation: {0}.{5} Supported operations: {1}, {2}, {3}, {4}, {6}",
					operation, SecurityOperations.Read, SecurityOperations.Write, SecurityOperations.Create, SecurityOperations.Delete, Environment.NewLine, SecurityOperations.Navigate));
				return SecurityPermissionStateResult.Allow;
			}
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(operation == SecurityOperations.Navigate && !string.IsNullOrEmpty(memberName)) {
				throw new InvalidOperationException(ServerSecurityLogLocalizer.Active.GetLocalizedString(ServerSecurityLogMessagesId.MemberNavigate));
			}
			IList<IMemberInfo> memberPathList;
			Type targetType = GetTypeToProcess(objectType, targetObject);
			if(targetType == null) {
				throw new InvalidOperationException(ServerSecurityLogLocalizer.Active.GetLocalizedString(ServerSecurityLogMessagesId.CannotObtainType));
			}
			else if(!IsSecuredType(targetType)) {
				result = SecurityPermissionStateResult.Allow;
			}
			else if(!TryExtractMemberPath(targetType, memberName, out memberPathList)) {
				result = SecurityPermissionStateResult.Deny;
			}
            else if (memberPathList != null && memberPathList.Count == 1 && MemberIsUpCasted(memberPathList[0], targetType)) {
                result = IsGrantedCoreUpCasted(operation, targetObject, expressionEvaluator, permissionDictionary, memberPathList);
            }
			else if(memberPathList != null) {
				result = IsMemberGrantedCore(operation, targetType, targetObject, expressionEvaluator, permissionDictionary, needToCheckBackReference, memberPathList);
			}
			else if(targetObject != null) {
				result = IsObjectGrantedCore(targetType, operation, targetObject, permissionDictionary, expressionEvaluator, needToCheckBackReference);
			}
			else {
				result = IsTypeGrantedCore(operation, targetType, expressionEvaluator, permissionDictionary, needToCheckBackReference);
			}
			return result;
		}
		bool IsSupportedOperation(string operation) {
			return (operation == SecurityOperations.Read || operation == SecurityOperations.Write ||
				operation == SecurityOperations.Create || operation == SecurityOperations.Delete || operation == SecurityOperations.Navigate);
		}
		/// <summary>
		/// Create and Delete are checked as Write here. Only the first persistent association
		/// member whose opposite member is aggregated is considered; its state for this type is
		/// folded through the association check, and the loop stops there. Types with no such
		/// member give NotContainPermissions.
		/// </summary>
		SecurityPermissionStateResult IsTypeGrantedByAggregated(ITypeInfo typeInfo, string operation, object targetObject, ISecurityExpressionEvaluator expressionEvaluator, IPermissionDictionary permissionDictionary, bool needToCheckBackReference) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(operation == SecurityOperations.Create || operation == SecurityOperations.Delete) {
				operation = SecurityOperations.Write;
			}
			if(typeInfo != null) {
				foreach(IMemberInfo member in GetPersistentMembers(typeInfo)) {
					SecurityPermissionStateResult aggregatedMemberGrantedState = SecurityPermissionStateResult.NotContainPermissions;
					if(member.IsAssociation && member.AssociatedMemberInfo.IsAggregated) {
						aggregatedMemberGrantedState = IsGrantedCoreResult(operation, typeInfo.Type, targetObject, member.Name, expressionEvaluator, permissionDictionary, false);
						result = IsMemberGrantedByMemberGrantedState(operation, typeInfo, targetObject, member, permissionDictionary, expressionEvaluator, needToCheckBackReference, aggregatedMemberGrantedState);
						break;
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Answers whether the type is accessible at all. For Read or Write, any granted member or
		/// member-criteria permission gives Allow. Failing that, any granted object permission
		/// gives Allow, except for Create and Navigate. Type permissions decide the rest. With
		/// back-reference checking and association mode on, aggregation can then override the
		/// result, and any granting association can turn a non-denied Read or Write into Allow.
		/// </summary>
		SecurityPermissionStateResult IsTypeGrantedCore(string operation, Type targetType, ISecurityExpressionEvaluator expressionEvaluator, IPermissionDictionary permissionDictionary, bool needToCheckBackReference) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(operation == SecurityOperations.Read || operation == SecurityOperations.Write) {
				if(IsAnyMemberPermissionGranted(targetType, operation, permissionDictionary)) {
					result = SecurityPermissionStateResult.Allow;
				}
				else if(IsAnyMemberCriteriaPermissionGranted(targetType, operation, permissionDictionary)) {
					result = SecurityPermissionStateResult.Allow;
				}
			}
			if(result == SecurityPermissionStateResult.NotContainPermissions && operation != SecurityOperations.Create && operation != SecurityOperations.Navigate && IsAnyObjectPermissionGranted(targetType, operation, permissionDictionary)) {
				result = SecurityPermissionStateResult.Allow;
			}
			if(result == SecurityPermissionStateResult.NotContainPermissions) {
				result = IsOperationGrantedByTypePermissions(targetType, operation, permissionDictionary);
			}
			if(result != SecurityPermissionStateResult.Deny && operation != SecurityOperations.Navigate && AssociationPermissionsMode != AssociationPermissionsMode.None) {
				ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(targetType);
				if(needToCheckBackReference) {
					SecurityPermissionStateResult aggregatedResult = IsTypeGrantedByAggregated(typeInfo, operation, null, expressionEvaluator, permissionDictionary, needToCheckBackReference);
					if(aggregatedResult != SecurityPermissionStateResult.NotContainPermissions) {
						result = aggregatedResult;
					}
					if(result != SecurityPermissionStateResult.Deny) {
						if(operation == SecurityOperations.Read || operation == SecurityOperations.Write) {
							if(IsAnyAssociationMemberGrantedByAssociation(operation, typeInfo, null, permissionDictionary, expressionEvaluator, needToCheckBackReference, true) == SecurityPermissionStateResult.Allow) {
								result = SecurityPermissionStateResult.Allow;
							}
						}
					}
				}
			}
			return result;
		}
		/// <summary>
		/// For Read or Write, any granted member permission gives Allow; otherwise member criteria
		/// are evaluated at object level. A Deny from member criteria is not final, because the
		/// object-criteria and type steps below then replace it. Object criteria are skipped for
		/// Create. A Delete that comes out as Allow is re-checked against the object's references
		/// by GetIsDeleteGranted.
		/// </summary>
		SecurityPermissionStateResult IsObjectGrantedCore(Type targetType, string operation, object targetObject, IPermissionDictionary permissionDictionary, ISecurityExpressionEvaluator expressionEvaluator, bool needToCheckBackReference) {
			SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
			if(operation == SecurityOperations.Read || operation == SecurityOperations.Write) {
				if(IsAnyMemberPermissionGranted(targetType, operation, permissionDictionary)) {
					result = SecurityPermissionStateResult.Allow;
				}
				else {
					result = IsOperationGrantedByMemberCriteriaPermissions(targetObject, null, expressionEvaluator, operation, permissionDictionary);
				}
			}
			if(result == SecurityPermissionStateResult.NotContainPermissions || result == SecurityPermissionStateResult.Deny) {
				if(operation != SecurityOperations.Create) {
					result = IsOperationGrantedByObjectPermissions(targetObject, expressionEvaluator, operation, permissionDictionary);
				}
				if(result == SecurityPermissionStateResult.NotContainPermissions) {
					result = IsOperationGrantedByTypePermissions(targetType, operation, permissionDictionary);
				}
				if(result == SecurityPermissionStateResult.Allow && operation == SecurityOperations.Delete) {
					result = GetIsDeleteGranted(targetObject, targetType, expressionEvaluator, permissionDictionary);
				}
			}
			// Aggregation can override the result in both directions. When it is silent, a
			// still-undecided Read or Write under DenyAllByDefault takes the first association
			// result instead.
			if(AssociationPermissionsMode != AssociationPermissionsMode.None) {
				if(needToCheckBackReference && result != SecurityPermissionStateResult.Deny && operation != SecurityOperations.Navigate) {
					ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(targetType);
					switch(IsTypeGrantedByAggregated(typeInfo, operation, targetObject, expressionEvaluator, permissionDictionary, needToCheckBackReference)) {
						case SecurityPermissionStateResult.Allow:
							result = SecurityPermissionStateResult.Allow;
							break;
						case SecurityPermissionStateResult.Deny:
							result = SecurityPermissionStateResult.Deny;
							break;
						case SecurityPermissionStateResult.NotContainPermissions:
							if(result == SecurityPermissionStateResult.NotContainPermissions && GetPermissionPolicy(permissionDictionary) == SecurityPermissionPolicy.DenyAllByDefault) {
								if(operation == SecurityOperations.Read || operation == SecurityOperations.Write) {
									result = IsAnyAssociationMemberGrantedByAssociation(operation, typeInfo, targetObject, permissionDictionary, expressionEvaluator, needToCheckBackReference, true);
								}
							}
							break;
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Member requests accept only Read and Write; any other operation throws with the
		/// operation and the first member name. Paths with one member take the simple route, and
		/// longer paths take the step-by-step route.
		/// </summary>
		SecurityPermissionStateResult IsMemberGrantedCore(string operation, Type targetType, object targetObject, ISecurityExpressionEvaluator expressionEvaluator, IPermissionDictionary permissionDictionary, bool needToCheckBackReference, IList<IMemberInfo> memberPathList) {
			if(operation != SecurityOperations.Read && operation != SecurityOperations.Write) {
				throw new ArgumentException(operation + ", " + memberPathList[0].Name);
			}
			if(memberPathList.Count == 1) {
				return IsMemberGrantedSimplePath(operation, targetType, targetObject, memberPathList[0], expressionEvaluator, permissionDictionary, needToCheckBackReference);
			}
			else {
				return IsMemberGrantedComplexPath(operation, targetType, targetObject, expressionEvaluator, memberPathList, permissionDictionary);
			}
		}
        /// <summary>
        /// An object whose runtime type differs from the member's declaring type is allowed
        /// outright. Otherwise the member is checked against the declaring type with back-reference
        /// checking off.
        /// </summary>
        SecurityPermissionStateResult IsGrantedCoreUpCasted(string operation, object targetObject, ISecurityExpressionEvaluator expressionEvaluator, IPermissionDictionary permissionDictionary, IList<IMemberInfo> memberPathList) {
            if(targetObject != null && targetObject.GetType() != memberPathList[0].Owner.Type) {
                return SecurityPermissionStateResult.Allow;
            }
            else {
                return IsGrantedCoreResult(operation, memberPathList[0].Owner.Type, targetObject, memberPathList[0].Name, expressionEvaluator, permissionDictionary, false);
            }
        }
		/// <summary>
		/// Exact, case-sensitive match against the trimmed entries. Example: "Name; Age" contains
		/// "Age" but not "age" and not "Ag".
		/// </summary>
		bool ContainsMemberName(string members, string memberName) {
			IEnumerable<string> objectMemberList = members.Split(
				ServerPermissionPolicyRequestProcessor.Delimiters, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Trim());
			return objectMemberList.Contains(memberName);
		}
		/// <summary>
		/// A plain reference to a secured type produces a request on the referenced object (or on
		/// the type when there is no target) without a member, but not for Write. An association
		/// produces a request on its opposite member only for Read or Write with back-reference
		/// checking on. That request uses the referenced object for references and a null object
		/// for collections.
		/// </summary>
		protected virtual bool TryCreateReferenceMemberSubRequest(ServerPermissionRequest permissionRequest, IMemberInfo memberInfo, bool needToCheckBackReference, out ServerPermissionRequest request) {
			if(memberInfo != null) {
				request = null;
				if(!memberInfo.IsAssociation) {
					if(!IsSecuredType(memberInfo.MemberType)) {
						return false;
					}
					if(permissionRequest.Operation == SecurityOperations.Write) {
						request = null;
						return false;
					}
					object targetObject = permissionRequest.TargetObject;
					object targetMemberObject = targetObject != null ? memberInfo.GetValue(targetObject) : null;
					request = new ServerPermissionRequest(memberInfo.MemberType, targetMemberObject, null,
						permissionRequest.Operation, permissionRequest.ExpressionEvaluatorProvider);
					return true;
				}
				if(memberInfo.IsAssociation) {
					if(needToCheckBackReference) {
						if(permissionRequest.Operation == SecurityOperations.Write || permissionRequest.Operation == SecurityOperations.Read) {
							object targetObject = memberInfo.IsList ? null : memberInfo.GetValue(permissionRequest.TargetObject);
							request = new ServerPermissionRequest(memberInfo.AssociatedMemberInfo.Owner.Type, targetObject, memberInfo.AssociatedMemberInfo.Name, permissionRequest.Operation,
								permissionRequest.ExpressionEvaluatorProvider);
							return true;
						}
					}
				}
			}
			request = null;
			return false;
		}
		/// <summary>
		/// An empty name resolves to a null path, which means an object or type request. A known
		/// member resolves through GetPath, which may return several steps for a dotted name. An
		/// unknown member fails, except on interfaces, where it succeeds with a null path.
		/// </summary>
		protected virtual bool TryExtractMemberPath(Type targetType, string memberName, out IList<IMemberInfo> memberPath) {
			if(string.IsNullOrEmpty(memberName)) {
				memberPath = null;
				return true;
			}
			ITypeInfo typeInfo = FindTypeInfo(targetType);
			IMemberInfo currentMemberInfo = typeInfo.FindMember(memberName);
			if(currentMemberInfo != null) {
				memberPath = currentMemberInfo.GetPath();
				return true;
			}
			else {
				memberPath = null;
                return typeInfo.IsInterface;
			}
		}
		/// <summary>
		/// These protected overloads bind the private helpers to the instance dictionary so that
		/// subclasses can override single evaluation steps.
		/// </summary>
		protected virtual SecurityPermissionStateResult IsOperationGrantedByTypePermissions(Type targetObjectType, string operation) {
			return IsOperationGrantedByTypePermissions(targetObjectType, operation, permissionDictionary);
		}
		protected virtual SecurityPermissionStateResult IsOperationGrantedByObjectPermissions(object targetObject, ISecurityExpressionEvaluator expressionEvaluatorProvider, string operation) {
			return IsOperationGrantedByObjectPermissions(targetObject, expressionEvaluatorProvider, operation, permissionDictionary);
		}
		protected virtual SecurityPermissionStateResult IsOperationGrantedByMemberPermissions(Type targetObjectType, string memberName, string operation) {
			return IsOperationGrantedByMemberPermissions(targetObjectType, memberName, operation, permissionDictionary);
		}
		protected virtual SecurityPermissionStateResult IsOperationGrantedByMemberCriteriaPermissions(object targetObject, string memberName, ISecurityExpressionEvaluator expressionEvaluatorProvider, string operation) {
			return IsOperationGrantedByMemberCriteriaPermissions(targetObject, memberName, expressionEvaluatorProvider, operation, permissionDictionary);
		}
		protected virtual bool IsAnyObjectPermissionGranted(Type targetObjectType, string operation) {
			return IsAnyObjectPermissionGranted(targetObjectType, operation, permissionDictionary);
		}
		protected virtual bool IsAnyMemberPermissionGranted(Type targetObjectType, string operation) {
			return IsAnyMemberPermissionGranted(targetObjectType, operation, permissionDictionary);
		}
		protected virtual SecurityPermissionStateResult GetIsDeleteGranted(object targetObject, Type targetType, ISecurityExpressionEvaluator expressionEvaluatorProvider) {
			return GetIsDeleteGranted(targetObject, targetType, expressionEvaluatorProvider, permissionDictionary);
		}
		protected virtual SecurityPermissionStateResult IsMemberGrantedSimplePath(ServerPermissionRequest permissionRequest, IMemberInfo memberInfo, Type targetType, bool needToCheckBackReference) {
			return IsMemberGrantedSimplePath(permissionRequest.Operation, targetType, permissionRequest.TargetObject, memberInfo, permissionRequest.ExpressionEvaluatorProvider, permissionDictionary, needToCheckBackReference);
		}
        protected virtual SecurityPermissionStateResult IsMemberGrantedComplexPath(ServerPermissionRequest permissionRequest, IList<IMemberInfo> memberPathList, Type targetType) {
            return IsMemberGrantedComplexPath(permissionRequest.Operation, targetType, permissionRequest.TargetObject, permissionRequest.ExpressionEvaluatorProvider, memberPathList, permissionDictionary);
        }
        protected virtual SecurityPermissionStateResult IsMemberGrantedComplexPath(ServerPermissionRequest permissionRequest, IList<IMemberInfo> memberPathList, Type targetType, IPermissionDictionary permissionDictionary) {
            return IsMemberGrantedComplexPath(permissionRequest.Operation, targetType, permissionRequest.TargetObject, permissionRequest.ExpressionEvaluatorProvider, memberPathList, permissionDictionary);
		}
		/// <summary>
		/// Throws when the type is not registered in XafTypesInfo rather than treating it as
		/// non-persistent.
		/// </summary>
		protected virtual bool IsPersistentType(Type type) {
			Guard.ArgumentNotNull(type, "type");
			ITypeInfo typeInfo = FindTypeInfo(type);
			if(typeInfo == null) {
				throw new InvalidOperationException(string.Format(ServerSecurityLogLocalizer.Active.GetLocalizedString(ServerSecurityLogMessagesId.CannotFindTypeInfo, type.FullName)));
			}
			return typeInfo.IsPersistent;
		}
		protected virtual bool IsSecuredType(Type type) {
			return SecurityStrategy.IsSecuredType(type);
		}
		/// <summary>
		/// Prefers the runtime type of a real object, which must be assignable to the declared
		/// type. Example: declared Person with an Employee object gives Employee; declared Employee
		/// with a Person object throws InvalidCastException. Records and null objects keep the
		/// declared type.
		/// </summary>
		protected virtual Type GetTypeToProcess(Type targetType, object targetObject) {
			Type objectType;
			if(targetObject != null && !(targetObject is XafDataViewRecord) && !(targetObject is XafInstantFeedbackRecord)) {
				objectType = targetObject.GetType();
				if(!targetType.IsAssignableFrom(objectType)) {
					throw new InvalidCastException(ServerSecurityLogLocalizer.Active.GetLocalizedString(ServerSecurityLogMessagesId.IncompatibleTypes));
				}
			}
			else {
				objectType = targetType;
			}
			return GetTypeToProcess(objectType);
		}
		/// <summary>
		/// The three-state result followed by the policy step, so NotContainPermissions becomes the
		/// default-policy answer.
		/// </summary>
		protected virtual bool IsGrantedCore(ServerPermissionRequest permissionRequest, IPermissionDictionary permissionDictionary, bool needToCheckBackReference) {
			SecurityPermissionStateResult result = IsGrantedCoreResult(permissionRequest.Operation, permissionRequest.ObjectType, permissionRequest.TargetObject, permissionRequest.MemberName, permissionRequest.ExpressionEvaluatorProvider, permissionDictionary, needToCheckBackReference);
			return IsGrantedByPolicy(result, permissionRequest.Operation, permissionDictionary);
		}
		#endregion
		#endregion
		/// <summary>
		/// Returns the raw three-state result with no back-reference checks and no policy step, so
		/// callers can tell an explicit Deny from no permissions at all.
		/// </summary>
		public virtual SecurityPermissionStateResult IsGrantedResult(ServerPermissionRequest permissionRequest) {
			IPermissionDictionary permissionDictionary = permissionRequest.PermissionDictionary ?? this.permissionDictionary;
			return IsGrantedCoreResult(permissionRequest.Operation, permissionRequest.ObjectType, permissionRequest.TargetObject, permissionRequest.MemberName, permissionRequest.ExpressionEvaluatorProvider, permissionDictionary, false);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsGranted(Type type, string operation, object targetObject, string member, ISecurityExpressionEvaluator securityExpressionEvaluator, IPermissionDictionary permissionDictionary) {
			ServerPermissionRequest request = new ServerPermissionRequest(type, targetObject, member, operation, securityExpressionEvaluator, permissionDictionary);
			return IsGranted(request);
		}
		/// <summary>
		/// The full check: back-reference checks are on and the default policy resolves undecided
		/// cases.
		/// </summary>
		public bool IsGranted(ServerPermissionRequest permissionRequest) {
			IPermissionDictionary permissionDictionary = permissionRequest.PermissionDictionary ?? this.permissionDictionary;
			return IsGrantedCore(permissionRequest, permissionDictionary, true);
		}
		#region IPermissionRequestProcessor Members
		/// <summary>
		/// The request is cast directly, so any other IPermissionRequest implementation throws
		/// InvalidCastException.
		/// </summary>
		bool IPermissionRequestProcessor.IsGranted(IPermissionRequest permissionRequest) {
			return IsGranted((ServerPermissionRequest)permissionRequest);
		}
		#endregion
		bool IsGrantedByPolicy(SecurityPermissionStateResult securityPermissionStateResult, string operation, IPermissionDictionary permissionDictionary) {
			IEnumerable<SecurityPermissionPolicy> permissionPolicies = permissionDictionary.GetPermissions<PermissionPolicy>().Select(p => p.SecurityPermissionPolicy);  
			return IsGrantedByPolicy(securityPermissionStateResult, operation, permissionPolicies);
		}
		/// <summary>
		/// Allow maps to true and Deny to false; only NotContainPermissions consults the default
		/// policy.
		/// </summary>
		bool IsGrantedByPolicy(SecurityPermissionStateResult securityPermissionStateResult, string operation, IEnumerable<SecurityPermissionPolicy> permissionPolicies) {
			bool result = false;
			switch(securityPermissionStateResult) {
				case SecurityPermissionStateResult.Allow:
					result = true;
					break;
				case SecurityPermissionStateResult.Deny:
					result = false;
					break;
				case SecurityPermissionStateResult.NotContainPermissions:
					result = IsGrantedOperationByPolicy(operation, permissionPolicies);
					break;
			}
			return result;
		}
		/// <summary>
		/// ReadOnlyAllByDefault grants only Read and Navigate. Example: a Write under ReadOnly
		/// gives false, and a dictionary without policies resolves to DenyAllByDefault, so it gives
		/// false for everything.
		/// </summary>
		bool IsGrantedOperationByPolicy(string operation, IEnumerable<SecurityPermissionPolicy> permissionPolicies) {
			bool isGranted = false;
			switch(GetPermissionPolicy(permissionPolicies)) {
				case SecurityPermissionPolicy.AllowAllByDefault:
					isGranted = true;
					break;
				case SecurityPermissionPolicy.DenyAllByDefault:
					isGranted = false;
					break;
				case SecurityPermissionPolicy.ReadOnlyAllByDefault:
					if(operation == SecurityOperations.Read || operation == SecurityOperations.Navigate) {
						isGranted = true;
					}
					else {
						isGranted = false;
					}
					break;
			}
			return isGranted;
		}
		/// <summary>
		/// Permissions declared for exactly this type shadow inherited ones completely: the
		/// assignable lookup runs only when the exact lookup returns nothing.
		/// </summary>
		IEnumerable<T> GetPermissionsIsAssignable<T>(Type targetType, string operation, IPermissionDictionary permissionDictionary) where T : ITypeOperationPermission {
			IEnumerable<T> result = permissionDictionary.GetPermissions<T>(targetType, operation);
            if(result.Count() == 0) {
                result = permissionDictionary.GetPermissions<T>(targetType, operation, CompareTypeMode.IsAssignable);
			}
			return result;
		}
        #region ISecurityCriteriaProvider2 Members
        bool IsDefaultMember(IMemberInfo memberInfo, Type targetType) {
            Guard.ArgumentNotNull(targetType, "targetType");
            ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(targetType);
            return IsDefaultMember(typeInfo, memberInfo);
        }
        /// <summary>
        /// Flattens object and member-criteria permissions into one list tagged with criteria
        /// level, role and flag. GetMergedLocalCriteriaFromRole later splits this list by level.
        /// </summary>
        List<SelectCriteriaPermission> GetSelectCriteriaPermissions(IEnumerable<MemberCriteriaOperationStatePermission> targetMemberCriteriaPermissions, IEnumerable<ObjectOperationStatePermission> targetObjectPermissions) {
            List<SelectCriteriaPermission> result = new List<SelectCriteriaPermission>();
            foreach(ObjectOperationStatePermission permission in targetObjectPermissions) {
                result.Add(new SelectCriteriaPermission(permission.Criteria, CriteriaLevel.Object, permission.RoleName, permission.IsGranted));
            }
            foreach(MemberCriteriaOperationStatePermission permission in targetMemberCriteriaPermissions) {
                result.Add(new SelectCriteriaPermission(permission.Criteria, CriteriaLevel.Member, permission.RoleName, permission.IsGranted));
            }
            return result;
        }
        /// <summary>
        /// Object permissions join the criteria only when at least one of them disagrees with the
        /// type-level default. When member criteria refuse the whole object, only the
        /// member-criteria permissions that cover every granted member are merged. Otherwise
        /// granted member criteria are merged always for a denied type, but for a granted type only
        /// together with object permissions.
        /// </summary>
        string GetTypeCriteriaWithoutMemberPermissions(Type type, IEnumerable<MemberCriteriaOperationStatePermission> memberCriteriaPermissions, IEnumerable<ObjectOperationStatePermission> objectPermissions, IEnumerable<MemberOperationStatePermission> memberPermissions, bool grantedByType) {
            IEnumerable<ObjectOperationStatePermission> mergeObjectPermissions = null;
            IEnumerable<MemberCriteriaOperationStatePermission> mergeMemberPermissions = null;
            if(objectPermissions.Any(p => p.IsGranted != grantedByType)) {
                mergeObjectPermissions = objectPermissions;
            }
            if(!IsGrantedObjectByMemberCriteriaPermissions(type, SecurityOperations.Read, permissionDictionary)){
                mergeMemberPermissions = GetMemberCriteriaPermissionsWhichDenyObject(memberCriteriaPermissions, memberPermissions.Where(p => p.IsGranted));
            }
            else if(memberCriteriaPermissions.Any(p => p.IsGranted)) {
                if(grantedByType) {
                    if(mergeObjectPermissions != null) {
                        mergeMemberPermissions = memberCriteriaPermissions;
                    }
                }
                else {
                    mergeMemberPermissions = memberCriteriaPermissions;
                }
            }
            return GetCriteriaWithoutMemberPermissionsCore(grantedByType, mergeObjectPermissions, mergeMemberPermissions);
        }
        /// <summary>
        /// With nothing to merge, a denied type gives FalseCriteria and a granted type gives null,
        /// meaning no restriction.
        /// </summary>
        string GetCriteriaWithoutMemberPermissionsCore(bool grantedByType, IEnumerable<ObjectOperationStatePermission> mergeObjectPermissions, IEnumerable<MemberCriteriaOperationStatePermission> mergeMemberPermissions){
            if(mergeObjectPermissions != null && mergeMemberPermissions != null) {
                return MergeObjectAndMemberCriteriaPermissions(grantedByType, mergeObjectPermissions, mergeMemberPermissions);
            }
            else if(mergeObjectPermissions != null) {
                return GetCriteriaByPermissions(grantedByType, mergeObjectPermissions);
            }
            else if(mergeMemberPermissions != null) {
                return GetCriteriaByPermissions(grantedByType, mergeMemberPermissions);
            }
            else if(!grantedByType) {
                return FalseCriteria;
            }
            else {
                return null;
            }
        }
        /// <summary>
        /// Null arguments and unknown types throw. A non-secured type or an unresolvable member
        /// returns false, which the caller reports as no criteria. Dotted member paths throw
        /// because only direct members are supported.
        /// </summary>
        bool CheckParametersGetSelectMemberCriteriaCore(Type type, IPermissionDictionary permissionDictionary, string memberName, out IMemberInfo memberInfo, out Type targetType) {
            Guard.ArgumentNotNull(permissionDictionary, "permissionDictionary");
            Guard.ArgumentNotNullOrEmpty(memberName, "memberName");
            Guard.ArgumentNotNull(type, "type");
            memberInfo = null;
            targetType = GetTypeToProcess(type);
            if(targetType == null) {
                throw new ArgumentException(type.FullName, "type");
            }
            if(!IsSecuredType(type)) {
                return false;
            }
            IList<IMemberInfo> memberPath;
            // For an interface with an unknown member, TryExtractMemberPath returns true with a
            // null path; that member is unresolvable as well.
            if(!TryExtractMemberPath(type, memberName, out memberPath) || memberPath == null) {
                return false;
            }
            if(memberPath.Count != 1) {
                throw new ArgumentException(memberName, "memberName");
            }
            memberInfo = memberPath[0];
            return true;
        }
        /// <summary>
        /// Keeps each permission of the first list whose member list contains every member named by
        /// the granted member permissions. Example: granted members Name and Age keep a permission
        /// on "Name;Age;Email" but drop one on "Name". With no granted member permissions, every
        /// permission is kept.
        /// </summary>
        IEnumerable<MemberCriteriaOperationStatePermission> GetMemberCriteriaPermissionsWhichDenyObject(IEnumerable<MemberCriteriaOperationStatePermission> denyMemberCriteriaPermissions, IEnumerable<MemberOperationStatePermission> allowMemberPermissions) {
            IList<MemberCriteriaOperationStatePermission> result = new List<MemberCriteriaOperationStatePermission>();
            foreach(MemberCriteriaOperationStatePermission deniedMemberCriteriaPermission in denyMemberCriteriaPermissions) {
                bool containsAllAllowedMembers = true;
                foreach(MemberOperationStatePermission allowMemberPermission in allowMemberPermissions) {
                    IEnumerable<string> allowMembers = allowMemberPermission.MemberName.Split(Delimiters, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Trim());
                    foreach(string allowMember in allowMembers) {
                        IEnumerable<string> deniedMembers = deniedMemberCriteriaPermission.MemberName.Split(Delimiters, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Trim());
                        if(!deniedMembers.Contains(allowMember)) {
                            containsAllAllowedMembers = false;
                        }
                    }
                }
                if(containsAllAllowedMembers) {
                    result.Add(deniedMemberCriteriaPermission);
                }
            }
            return result;
        }
        /// <summary>
        /// Builds one criterion per role and ORs the roles together, so an object visible to any
        /// role passes.
        /// </summary>
        string GetCriteriaByPermissions<T>(bool grantedTypeByPolicy, IEnumerable<T> criteriaPermission) where T : IOperationStatePermission, ICriteriaContainer {
            Dictionary<string, List<T>> roleDictionary = GetDictionaryByRole<T>(criteriaPermission);
            return GetCriteriaFromDictionaryByRole<T>(grantedTypeByPolicy, roleDictionary);
        }
        Dictionary<string, List<T>> GetDictionaryByRole<T>(IEnumerable<T> criteriaPermissions) where T : IOperationStatePermission {
            Dictionary<string, List<T>> result = new Dictionary<string, List<T>>();
            List<T> list;
            foreach(T permission in criteriaPermissions) {
                if(!result.TryGetValue(permission.RoleName, out list)) {
                    list = new List<T>();
                    result.Add(permission.RoleName, list);
                }
                list.Add(permission);
            }
            return result;
        }
        string GetCriteriaFromDictionaryByRole<T>(bool grantedTypeByPolicy, Dictionary<string, List<T>> dictionaryByRole) where T : IOperationStatePermission, ICriteriaContainer {
            string globalCriteriaOperator = null;
            foreach(KeyValuePair<string, List<T>> pair in dictionaryByRole) {
                globalCriteriaOperator = CriteriaHelper.Or(globalCriteriaOperator, GetLocalCriteriaFromRole(grantedTypeByPolicy, pair.Value));
            }
            return globalCriteriaOperator;
        }
        /// <summary>
        /// For a granted type, a role's deny criteria alone restrict it, and its allow criteria are
        /// used only when it has no denies. For a denied type, allow and deny are ANDed. Example:
        /// allow "[Owner] = 'me'" and deny "[Secret] = True" give Not([Secret] = True) for a
        /// granted type, and their AND for a denied one.
        /// </summary>
        string GetLocalCriteriaFromRole<T>(bool grantedByType, IEnumerable<T> criteriaPermissions) where T : IOperationStatePermission, ICriteriaContainer {
            string allowCriteriaOperator = GetLocalAllowCriteriaOperator(criteriaPermissions);
            string denyCriteriaOperator = GetLocalDenyCriteriaOperator(criteriaPermissions);
            string localAllowDenyCriteriaOperator = null;
            if(grantedByType) {
                if(ReferenceEquals(denyCriteriaOperator, null)) {
                    localAllowDenyCriteriaOperator = allowCriteriaOperator;
                }
                else {
                    localAllowDenyCriteriaOperator = denyCriteriaOperator;
                }
            }
            else {
                localAllowDenyCriteriaOperator = CriteriaHelper.And(allowCriteriaOperator, denyCriteriaOperator);
            }
            return localAllowDenyCriteriaOperator;
        }
        /// <summary>
        /// Once member permissions decide (Allow or Deny), that decision becomes the role's default
        /// and object-level criteria are left out. Member-level criteria always take part.
        /// </summary>
        string GetMergedLocalCriteriaFromRole(bool isGrantedByType, SecurityPermissionStateResult isGrantedByMemberResult, IEnumerable<SelectCriteriaPermission> criteriaPermissions) {
            bool isGrantedByDefault = IsMemberGrantedByType(isGrantedByType, isGrantedByMemberResult);
            string objectAllowCriteriaOperator = null;
            string objectDenyCriteriaOperator = null;
            if(isGrantedByMemberResult == SecurityPermissionStateResult.NotContainPermissions) {
                objectAllowCriteriaOperator = GetLocalAllowCriteriaOperator(criteriaPermissions.Where(p => p.CriteriaLevel == CriteriaLevel.Object));
                objectDenyCriteriaOperator = GetLocalDenyCriteriaOperator(criteriaPermissions.Where(p => p.CriteriaLevel == CriteriaLevel.Object));
            }
            string memberAllowCriteriaOperator = GetLocalAllowCriteriaOperator(criteriaPermissions.Where(p => p.CriteriaLevel == CriteriaLevel.Member));
            string memberDenyCriteriaOperator = GetLocalDenyCriteriaOperator(criteriaPermissions.Where(p => p.CriteriaLevel == CriteriaLevel.Member));
            string localAllowDenyCriteriaOperator = GetMergedLocalCriteriaFromRoleCore(isGrantedByDefault, objectAllowCriteriaOperator, objectDenyCriteriaOperator, memberAllowCriteriaOperator, memberDenyCriteriaOperator);
            return localAllowDenyCriteriaOperator;
        }
        /// <summary>
        /// Example: a granted type with a denied member gives false; with NotContainPermissions,
        /// the type's grant is kept.
        /// </summary>
        bool IsMemberGrantedByType(bool isGrantedByType, SecurityPermissionStateResult isGrantedByMemberResult) {
            bool isGrantedByDefault = isGrantedByType;
            if(isGrantedByMemberResult != SecurityPermissionStateResult.NotContainPermissions) {
                isGrantedByDefault = isGrantedByMemberResult == SecurityPermissionStateResult.Allow ? true : false;
            }
            return isGrantedByDefault;
        }
        /// <summary>
        /// Granted by default: without object denies only the member denies remain; otherwise
        /// (object deny OR member allow) AND member deny. Denied by default: with no allow at all
        /// the result is null, which the caller may turn into FalseCriteria; otherwise the allows
        /// are ORed and then ANDed with the member denies.
        /// </summary>
        string GetMergedLocalCriteriaFromRoleCore(bool isGrantedByDefault, string objectAllowCriteriaOperator, string objectDenyCriteriaOperator, string memberAllowCriteriaOperator, string memberDenyCriteriaOperator) {
            string localAllowDenyCriteriaOperator = null;
            if(isGrantedByDefault) {
                if(ReferenceEquals(objectDenyCriteriaOperator, null)) {
                    localAllowDenyCriteriaOperator = memberDenyCriteriaOperator;
                }
                else {
                    localAllowDenyCriteriaOperator = CriteriaHelper.And(CriteriaHelper.Or(objectDenyCriteriaOperator, memberAllowCriteriaOperator), memberDenyCriteriaOperator);
                }
            }
            else {
                if(ReferenceEquals(objectAllowCriteriaOperator, null)) {
                    if(!ReferenceEquals(memberAllowCriteriaOperator, null)) {
                        localAllowDenyCriteriaOperator = CriteriaHelper.And(memberAllowCriteriaOperator, memberDenyCriteriaOperator);
                    }
                }
                else {
                    localAllowDenyCriteriaOperator = CriteriaHelper.And(CriteriaHelper.Or(objectAllowCriteriaOperator, memberAllowCriteriaOperator), memberDenyCriteriaOperator);
                }
            }
            return localAllowDenyCriteriaOperator;
        }
        string GetLocalAllowCriteriaOperator<T>(IEnumerable<T> criteriaPermissions) where T : IOperationStatePermission, ICriteriaContainer {
            IEnumerable<T> localAllowPermissions = criteriaPermissions.Where(p => p.IsGranted == true);
            string localAllowCriteriaOperator = null;
            foreach(T localAllowPermission in localAllowPermissions) {
                localAllowCriteriaOperator = CriteriaHelper.Or(localAllowCriteriaOperator, localAllowPermission.Criteria);
            }
            return localAllowCriteriaOperator;
        }
        /// <summary>
        /// Every deny must hold at once: denies on "A" and "B" give Not(A) And Not(B).
        /// </summary>
        string GetLocalDenyCriteriaOperator<T>(IEnumerable<T> criteriaPermissions) where T : IOperationStatePermission, ICriteriaContainer {
            IEnumerable<T> localDenyPermissions = criteriaPermissions.Where(p => p.IsGranted == false);
            string localDenyCriteriaOperator = null;
            foreach(T localDenyPermission in localDenyPermissions) {
                localDenyCriteriaOperator = CriteriaHelper.And(localDenyCriteriaOperator, CriteriaHelper.Not(localDenyPermission.Criteria));
            }
            return localDenyCriteriaOperator;
        }
        /// <summary>
        /// Pairs each object permission with the member-criteria permissions of the same role and
        /// combines those pairs separately. Permissions without a same-role partner are turned into
        /// per-role criteria on their own; the leftovers are ORed for a granted type and ANDed for
        /// a denied one.
        /// </summary>
        string MergeObjectAndMemberCriteriaPermissions(bool grantedByType, IEnumerable<ObjectOperationStatePermission> objectPermissions, IEnumerable<MemberCriteriaOperationStatePermission> memberPermissions) {
            Guard.ArgumentNotNull(objectPermissions, "objectPermissions");
            Guard.ArgumentNotNull(memberPermissions, "memberPermissions");
            string mergedCriteriaOperator = null;
            Dictionary<ObjectOperationStatePermission, List<MemberCriteriaOperationStatePermission>> sameRolePermissionDictionary = new Dictionary<ObjectOperationStatePermission, List<MemberCriteriaOperationStatePermission>>();
            List<ObjectOperationStatePermission> restObjectPermissions = new List<ObjectOperationStatePermission>();
            List<MemberCriteriaOperationStatePermission> restMemberPermissions = new List<MemberCriteriaOperationStatePermission>();
            foreach(ObjectOperationStatePermission objectPermission in objectPermissions) {
                bool addToRest = true;
                foreach(MemberCriteriaOperationStatePermission memberPermission in memberPermissions) {
                    if(objectPermission.RoleName == memberPermission.RoleName) {
                        List<MemberCriteriaOperationStatePermission> memberToMergePermissions;
                        if(!sameRolePermissionDictionary.TryGetValue(objectPermission, out memberToMergePermissions)) {
                            memberToMergePermissions = new List<MemberCriteriaOperationStatePermission>();
                            sameRolePermissionDictionary.Add(objectPermission, memberToMergePermissions);
                            addToRest = false;
                        }
                        memberToMergePermissions.Add(memberPermission);
                    }
                    else {
                        restMemberPermissions.Add(memberPermission);
                    }
                }
                if(addToRest) {
                    restObjectPermissions.Add(objectPermission);
                }
            }
            mergedCriteriaOperator = CriteriaHelper.Or(mergedCriteriaOperator, GetCriteriaOperatorFromSameRolePermissionDictionary(grantedByType, sameRolePermissionDictionary));
            string restObjectCriteria = GetCriteriaByPermissions<ObjectOperationStatePermission>(grantedByType, restObjectPermissions);
            string restMemberCriteria = GetCriteriaByPermissions<MemberCriteriaOperationStatePermission>(grantedByType, restMemberPermissions);
            if(grantedByType) {
                mergedCriteriaOperator = CriteriaHelper.Or(mergedCriteriaOperator, CriteriaHelper.Or(restObjectCriteria, restMemberCriteria));
            }
            else {
                mergedCriteriaOperator = CriteriaHelper.Or(mergedCriteriaOperator, CriteriaHelper.And(restObjectCriteria, restMemberCriteria));
            }
            return mergedCriteriaOperator;
        }
        /// <summary>
        /// For each object permission, allow is the OR of its granted member criteria and deny is
        /// the AND of Not over its denied ones. If no member criterion has exactly the same text,
        /// the object criterion joins on its own side. If one does, it is added inverted or kept
        /// only where it changes the type default. Text comparison is exact, so "[A] = 1" and
        /// "[A]=1" are not analogs.
        /// </summary>
        string GetCriteriaOperatorFromSameRolePermissionDictionary(bool grantedByType, Dictionary<ObjectOperationStatePermission, List<MemberCriteriaOperationStatePermission>> sameRolePermissionDictionary) {
            string mergedCriteriaOperator = null;
            string allowCriteriaOperator;
            string denyCriteriaOperator;
            bool containsMemberAnalog;
            IEnumerable<MemberCriteriaOperationStatePermission> allowMemberCriteriaPermission;
            IEnumerable<MemberCriteriaOperationStatePermission> denyMemberCriteriaPermission;
            foreach(KeyValuePair<ObjectOperationStatePermission, List<MemberCriteriaOperationStatePermission>> pair in sameRolePermissionDictionary) {
                allowCriteriaOperator = null;
                denyCriteriaOperator = null;
                containsMemberAnalog = false;
                allowMemberCriteriaPermission = pair.Value.Where<MemberCriteriaOperationStatePermission>(p => p.IsGranted);
                foreach(MemberCriteriaOperationStatePermission combinePermission in allowMemberCriteriaPermission) {
                    allowCriteriaOperator = CriteriaHelper.Or(allowCriteriaOperator, combinePermission.Criteria);
                    if(combinePermission.Criteria == pair.Key.Criteria) {
                        containsMemberAnalog = true;
                    }
                }
                denyMemberCriteriaPermission = pair.Value.Where<MemberCriteriaOperationStatePermission>(p => !p.IsGranted);
                foreach(MemberCriteriaOperationStatePermission combinePermission in denyMemberCriteriaPermission) {
                    denyCriteriaOperator = CriteriaHelper.And(denyCriteriaOperator, CriteriaHelper.Not(combinePermission.Criteria));
                    if(combinePermission.Criteria == pair.Key.Criteria) {
                        containsMemberAnalog = true;
                    }
                }
                if(!containsMemberAnalog) {
                    if(pair.Key.IsGranted) {
                        allowCriteriaOperator = CriteriaHelper.Or(allowCriteriaOperator, pair.Key.Criteria);
                    }
                    else {
                        denyCriteriaOperator = CriteriaHelper.And(denyCriteriaOperator, CriteriaHelper.Not(pair.Key.Criteria));
                    }
                }
                else {
                    if(grantedByType) {
                        if(!pair.Key.IsGranted) {
                            allowCriteriaOperator = CriteriaHelper.Or(allowCriteriaOperator, CriteriaHelper.Not(pair.Key.Criteria));
                        }
                    }
                    else {
                        if(pair.Key.IsGranted) {
                            denyCriteriaOperator = CriteriaHelper.And(denyCriteriaOperator, pair.Key.Criteria);
                        }
                    }
                }
                if(grantedByType) {
                    mergedCriteriaOperator = CriteriaHelper.Or(mergedCriteriaOperator, CriteriaHelper.Or(allowCriteriaOperator, denyCriteriaOperator));
                }
                else {
                    mergedCriteriaOperator = CriteriaHelper.Or(mergedCriteriaOperator, CriteriaHelper.And(allowCriteriaOperator, denyCriteriaOperator));
                }
            }
            return mergedCriteriaOperator;
        }
        /// <summary>
        /// Every member granted by a member permission must also appear among the denied
        /// member-criteria permissions; otherwise the result is empty. The result is the denied
        /// criteria permissions that mention any of those members, without duplicates. Example:
        /// granted Name and Age with denied criteria only on Name gives an empty list.
        /// </summary>
        IEnumerable<MemberCriteriaOperationStatePermission> GetMemberCriteriaPermissionsWhichDenyMemberPermissions(IEnumerable<MemberOperationStatePermission> allowedMemberPermissions, IEnumerable<MemberCriteriaOperationStatePermission> deniedMemberCriteriaPermissions) {
            List<MemberCriteriaOperationStatePermission> result = new List<MemberCriteriaOperationStatePermission>();
            Dictionary<string, bool> allowedMemberDictionary = CreateMemberDictionary(allowedMemberPermissions);
            Dictionary<string, bool> deniedMemberCriteriaDictionary = CreateMemberCriteriaDictionary(deniedMemberCriteriaPermissions);
            bool deniedMemberCriteriaDictionaryValue;
            foreach(string memberName in allowedMemberDictionary.Keys) {
                if(!deniedMemberCriteriaDictionary.TryGetValue(memberName, out deniedMemberCriteriaDictionaryValue)) {
                    return new List<MemberCriteriaOperationStatePermission>();
                }
                foreach(MemberCriteriaOperationStatePermission deniedMemberCriteriaPermission in deniedMemberCriteriaPermissions.Where(p => ContainsMemberName(p.MemberName, memberName))) {
                    if(!result.Contains(deniedMemberCriteriaPermission)) {
                        result.Add(deniedMemberCriteriaPermission);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// The permission list includes the requested type itself and its descendants. For a
        /// readable type, each denied entry adds Not(IsExactType(This, type)); for an unreadable
        /// type, each granted entry adds IsExactType(This, type).
        /// </summary>
        List<string> GetDescendantTypeCriteria(Type type, IPermissionDictionary permissionDictionary) {
            List<string> result = new List<string>();
            IEnumerable<TypeOperationStatePermission> descendantTypePermissions = permissionDictionary.GetPermissions<TypeOperationStatePermission>(type, SecurityOperations.Read, CompareTypeMode.IsAssignableOrInstance);
            IEnumerable<TypeOperationStatePermission> typePermissions = permissionDictionary.GetPermissions<TypeOperationStatePermission>(type, SecurityOperations.Read);
            bool grantedTypeByPolicy = IsGrantedByPolicy(ProcessConflictTypesRole(typePermissions), SecurityOperations.Read, permissionDictionary);
            foreach(TypeOperationStatePermission descendantTypePermission in descendantTypePermissions) {
                if(type.IsAssignableFrom(descendantTypePermission.ObjectType)) {
                    if(grantedTypeByPolicy) {
                        if(!descendantTypePermission.IsGranted) {
                            result.Add(new NotOperator(CriteriaOperator.Parse("IsExactType(This, ?)", descendantTypePermission.ObjectType.FullName)).ToString());
                        }
                    }
                    else if(descendantTypePermission.IsGranted) {
                        result.Add(CriteriaOperator.Parse("IsExactType(This, ?)", descendantTypePermission.ObjectType.FullName).ToString());
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Checks Read at type level with no object and no evaluator, skipping the direct member
        /// check so that only association grants count.
        /// </summary>
        bool IsObjectGrantedByAssociation(Type type, IPermissionDictionary permissionDictionary) {
            ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(type);
            return IsAnyAssociationMemberGrantedByAssociation(SecurityOperations.Read, typeInfo, null, permissionDictionary, null, true, false) == SecurityPermissionStateResult.Allow;
        }
        bool IsObjectDeniedByAssociation(Type type, IPermissionDictionary permissionDictionary) {
            ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(type);
            if(IsTypeGrantedByAggregated(typeInfo, SecurityOperations.Read, null, null, permissionDictionary, true) == SecurityPermissionStateResult.Deny) {
                return true;
            }
            return false;
        }
        /// <summary>
        /// With association checks on, an aggregating owner's decision comes first. When that is
        /// undecided and the member is not denied, a denied type under DenyAllByDefault can be
        /// opened by a granting association (for an association member) or by any association
        /// member permission (for the default member). A granted type under AllowAllByDefault can
        /// be closed by a denying association.
        /// </summary>
        SecurityPermissionStateResult IsGrantedByAssociationForSelectMemberCriteria(Type type, IPermissionDictionary permissionDictionary, IMemberInfo memberInfo, 
            bool isGrantedByType, SecurityPermissionStateResult isGrantedByMemberResult) {
            SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
            if(AssociationPermissionsMode != AssociationPermissionsMode.None) {
                ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(type);
                result = IsTypeGrantedByAggregated(typeInfo, SecurityOperations.Read, null, null, permissionDictionary, true);
                if(result == SecurityPermissionStateResult.NotContainPermissions && isGrantedByMemberResult != SecurityPermissionStateResult.Deny) {
                    SecurityPermissionPolicy policy = GetPermissionPolicy(permissionDictionary);
                    if(!isGrantedByType && policy == SecurityPermissionPolicy.DenyAllByDefault) {
                        if(memberInfo.IsAssociation) {
                            if(IsAssociationMemberGrantedByAssociation(SecurityOperations.Read, null, memberInfo, permissionDictionary, null, true) == SecurityPermissionStateResult.Allow) {
                                result = SecurityPermissionStateResult.Allow;
                            }
                        }
                        else if(IsDefaultMember(memberInfo, type) && isGrantedByMemberResult == SecurityPermissionStateResult.NotContainPermissions
                            && (isGrantedByType || IsAnyAssociationMemberGrantedByMemberPermissions(SecurityOperations.Read, typeInfo, null, permissionDictionary, null, true, true) == SecurityPermissionStateResult.Allow)) {
                            result = SecurityPermissionStateResult.Allow;
                        }
                    }
                    else if(isGrantedByType && policy == SecurityPermissionPolicy.AllowAllByDefault) {
                        if(memberInfo.IsAssociation && IsAssociationMemberGrantedByAssociation(SecurityOperations.Read, null, memberInfo, permissionDictionary, null, true) == SecurityPermissionStateResult.Deny) {
                            result = SecurityPermissionStateResult.Deny;
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Unions the member criteria of other association members of the type: all of them for the
        /// default member, otherwise only the aggregated ones. The nested
        /// GetSelectMemberCriteriaCore calls ask about association members, which fail the first
        /// test here, so this recursion goes only one level deep.
        /// </summary>
        string GetAssociationMemberCriteria(Type type, IPermissionDictionary permissionDictionary, IMemberInfo memberInfo, 
            bool isGrantedByType, SecurityPermissionStateResult isGrantedByMemberResult, SecurityPermissionStateResult isGrantedByAssociation) {
            string result = null;
            if(AssociationPermissionsMode != AssociationPermissionsMode.None) {
                ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(type);
                if(isGrantedByAssociation == SecurityPermissionStateResult.NotContainPermissions && isGrantedByMemberResult != SecurityPermissionStateResult.Deny) {
                    SecurityPermissionPolicy policy = GetPermissionPolicy(permissionDictionary);
                    if(!isGrantedByType && policy == SecurityPermissionPolicy.DenyAllByDefault && !memberInfo.IsAssociation && !memberInfo.IsAggregated) {
                        if(IsDefaultMember(memberInfo, type) && isGrantedByMemberResult == SecurityPermissionStateResult.NotContainPermissions) {
                            foreach(IMemberInfo anyAssociationMemberInfo in GetPersistentMembers(typeInfo)) {
                                if(anyAssociationMemberInfo.IsAssociation) {
                                    foreach(string anyAssociationCriteriaOperator in GetSelectMemberCriteriaCore(type, permissionDictionary, anyAssociationMemberInfo.Name)) {
                                        result = CriteriaHelper.Or(result, anyAssociationCriteriaOperator);
                                    }
                                }
                            }
                        }
                        else {
                            foreach(IMemberInfo anyAssociationMemberInfo in GetPersistentMembers(typeInfo)) {
                                if(anyAssociationMemberInfo.IsAssociation && anyAssociationMemberInfo.IsAggregated) {
                                    foreach(string anyAssociationCriteriaOperator in GetSelectMemberCriteriaCore(type, permissionDictionary, anyAssociationMemberInfo.Name)) {
                                        result = CriteriaHelper.Or(result, anyAssociationCriteriaOperator);
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Distinct role names in order of first appearance across all five lists.
        /// </summary>
        List<string> FillRoleList(IEnumerable<PermissionPolicy> permissionPolicies, IEnumerable<TypeOperationStatePermission> typePermissions, IEnumerable<ObjectOperationStatePermission> objectPermissions, IEnumerable<MemberOperationStatePermission> memberPermissions, IEnumerable<MemberCriteriaOperationStatePermission> memberCriteriaPermissions) {
            List<string> roleList = new List<string>();
            FillRoleListCore<PermissionPolicy>(permissionPolicies, roleList);
            FillRoleListCore<TypeOperationStatePermission>(typePermissions, roleList);
            FillRoleListCore<ObjectOperationStatePermission>(objectPermissions, roleList);
            FillRoleListCore<MemberOperationStatePermission>(memberPermissions, roleList);
            FillRoleListCore<MemberCriteriaOperationStatePermission>(memberCriteriaPermissions, roleList);
            return roleList;
        }
        void FillRoleListCore<T>(IEnumerable<T> permissions, List<string> roleList) where T : IOperationStatePermission {
            foreach(T permission in permissions) {
                if(!roleList.Contains(permission.RoleName)) {
                    roleList.Add(permission.RoleName);
                }
            }
        }
        /// <summary>
        /// An empty list means no restriction and FalseCriteria means nothing readable. Type and
        /// member decisions are made per role from that role's permissions, while the association
        /// outcome is computed once for all roles. A role whose criterion stays null imposes no
        /// restriction, so the whole call returns an empty list immediately. The role criteria are
        /// ORed.
        /// </summary>
        protected virtual IList<string> GetSelectMemberCriteriaCore(Type type, IPermissionDictionary permissionDictionary, string memberName) {
            IMemberInfo memberInfo;
            Type targetType;
            if(!CheckParametersGetSelectMemberCriteriaCore(type, permissionDictionary, memberName, out memberInfo, out targetType)) {
                return new string[] { };
            }
            IEnumerable<PermissionPolicy> permissionPolicies = permissionDictionary.GetPermissions<PermissionPolicy>();
            IEnumerable<TypeOperationStatePermission> typePermissions = GetPermissionsIsAssignable<TypeOperationStatePermission>(targetType, SecurityOperations.Read, permissionDictionary);
            IEnumerable<ObjectOperationStatePermission> objectPermissions = GetPermissionsIsAssignable<ObjectOperationStatePermission>(targetType, SecurityOperations.Read, permissionDictionary);
            IEnumerable<MemberOperationStatePermission> memberPermissions = GetPermissionsIsAssignable<MemberOperationStatePermission>(targetType, SecurityOperations.Read, permissionDictionary).Where(p => ContainsMemberName(p.MemberName, memberInfo.Name));
            IEnumerable<MemberCriteriaOperationStatePermission> memberCriteriaPermissions = GetPermissionsIsAssignable<MemberCriteriaOperationStatePermission>(targetType, SecurityOperations.Read, permissionDictionary).Where(p => ContainsMemberName(p.MemberName, memberInfo.Name));
            bool grantedTypeByPolicy = IsGrantedByPolicy(IsOperationGrantedByTypePermissions(typePermissions), SecurityOperations.Read, permissionPolicies.Select(p => p.SecurityPermissionPolicy));
            SecurityPermissionStateResult isGrantedByMemberResult = IsOperationGrantedByMemberPermissions(type, memberName, SecurityOperations.Read, memberPermissions);
            List<SelectCriteriaPermission> allSelectCriteriaPermissions = GetSelectCriteriaPermissions(memberCriteriaPermissions, objectPermissions);
            SecurityPermissionStateResult isGrantedByAssociation = IsGrantedByAssociationForSelectMemberCriteria(type, permissionDictionary, memberInfo, grantedTypeByPolicy, isGrantedByMemberResult);
            string anyAssociationCriteriaOperator = GetAssociationMemberCriteria(type, permissionDictionary, memberInfo, grantedTypeByPolicy, isGrantedByMemberResult, isGrantedByAssociation);
            List<string> roleList = FillRoleList(permissionPolicies, typePermissions, objectPermissions, memberPermissions, memberCriteriaPermissions);
            string uniteCriteriaOperator = null;
            foreach(string roleName in roleList) {
                IEnumerable<SecurityPermissionPolicy> tryGetPermissionPolicies = permissionPolicies.Where(p => p.RoleName == roleName).Select(p => p.SecurityPermissionPolicy);
                IEnumerable<TypeOperationStatePermission> tryGetTypePermissions = typePermissions.Where(p => p.RoleName == roleName);
                IEnumerable<MemberOperationStatePermission> tryGetMemberPermissions = memberPermissions.Where(p => p.RoleName == roleName);
                bool grantedTypeByPolicyTryGet = IsGrantedByPolicy(IsOperationGrantedByTypePermissions(tryGetTypePermissions), SecurityOperations.Read, tryGetPermissionPolicies);
                SecurityPermissionStateResult isGrantedByMemberResultTryGet = IsOperationGrantedByMemberPermissions(type, memberName, SecurityOperations.Read, tryGetMemberPermissions);
                string roleCriteriaOperator = null;
                // An association Allow keeps only deny criteria as restrictions; an association
                // Deny keeps only allow criteria and falls back to FalseCriteria when there are
                // none.
                switch(isGrantedByAssociation) {
                    case SecurityPermissionStateResult.NotContainPermissions:
                        roleCriteriaOperator = GetMergedLocalCriteriaFromRole(grantedTypeByPolicyTryGet, isGrantedByMemberResultTryGet, 
                            allSelectCriteriaPermissions.Where(p => p.RoleName == roleName));
                        if(!IsMemberGrantedByType(grantedTypeByPolicyTryGet, isGrantedByMemberResultTryGet) && ReferenceEquals(roleCriteriaOperator, null)) {
                            roleCriteriaOperator = FalseCriteria;
                        }
                        break;
                    case SecurityPermissionStateResult.Allow:
                        roleCriteriaOperator = GetMergedLocalCriteriaFromRole(grantedTypeByPolicyTryGet, isGrantedByMemberResultTryGet, 
                            allSelectCriteriaPermissions.Where(p => p.RoleName == roleName && !p.IsGranted));
                        break;
                    case SecurityPermissionStateResult.Deny:
                        roleCriteriaOperator = GetMergedLocalCriteriaFromRole(grantedTypeByPolicyTryGet, isGrantedByMemberResultTryGet, 
                            allSelectCriteriaPermissions.Where(p => p.RoleName == roleName && p.IsGranted));
                        if(ReferenceEquals(roleCriteriaOperator, null)) {
                            roleCriteriaOperator = FalseCriteria;
                        }
                        break;
                }
                if(ReferenceEquals(roleCriteriaOperator, null)) {
                    return new List<string>();
                }
                uniteCriteriaOperator = CriteriaHelper.Or(uniteCriteriaOperator, roleCriteriaOperator);
            }
            List<string> results = new List<string>();
            // A non-empty result that is not FalseCriteria is returned as is. Otherwise the
            // association criteria are ORed in, and FalseCriteria is reported only when the
            // combination still equals it.
            if(!ReferenceEquals(uniteCriteriaOperator, null) && !Equals(uniteCriteriaOperator, FalseCriteria)) {
                results.Add(uniteCriteriaOperator.ToString());
            }
            else {
                if(!ReferenceEquals(anyAssociationCriteriaOperator, null) && !Equals(anyAssociationCriteriaOperator, FalseCriteria)) {
                    uniteCriteriaOperator = CriteriaHelper.Or(uniteCriteriaOperator, anyAssociationCriteriaOperator);
                }
                if(Equals(uniteCriteriaOperator, FalseCriteria)) {
                    results.Add(FalseCriteria);
                }
            }
            return results;
        }
        /// <summary>
        /// Returns criteria strings for readable objects, and an empty array for non-secured types.
        /// A type counts as granted only when policy allows it and some member stays readable. With
        /// granted member permissions, restrictions come from denying member criteria; otherwise
        /// from GetTypeCriteriaWithoutMemberPermissions. Association rules can then clear or forbid
        /// the result, and descendant criteria may be appended.
        /// </summary>
        protected virtual IList<string> GetSelectObjectCriteriaCore(Type type, IPermissionDictionary permissionDictionary) {
            List<string> results = new List<string>();
            type = GetTypeToProcess(type);
            if(!IsSecuredType(type)) {
                return new string[] { };
            }
            IEnumerable<ObjectOperationStatePermission> objectPermissions = GetPermissionsIsAssignable<ObjectOperationStatePermission>(type, SecurityOperations.Read, permissionDictionary);
            IEnumerable<MemberCriteriaOperationStatePermission> memberCriteriaPermissions = GetPermissionsIsAssignable<MemberCriteriaOperationStatePermission>(type, SecurityOperations.Read, permissionDictionary);
            IEnumerable<MemberOperationStatePermission> memberPermissions = GetPermissionsIsAssignable<MemberOperationStatePermission>(type, SecurityOperations.Read, permissionDictionary);
            SecurityPermissionStateResult operationGrantedByType = IsOperationGrantedByTypePermissions(type, SecurityOperations.Read, permissionDictionary);
            bool grantedTypeByPolicy = IsGrantedByPolicy(operationGrantedByType, SecurityOperations.Read, permissionDictionary);
            if(grantedTypeByPolicy) {
                grantedTypeByPolicy = IsGrantedObjectByMemberPermissions(type, SecurityOperations.Read, permissionDictionary);
            }
            if(memberPermissions.Any(p => p.IsGranted) && IsGrantedObjectByMemberPermissions(type, SecurityOperations.Read, permissionDictionary)) {
                IEnumerable<MemberCriteriaOperationStatePermission> mergeMemberCriteriaPermissions = GetMemberCriteriaPermissionsWhichDenyMemberPermissions(memberPermissions.Where(p => p.IsGranted), memberCriteriaPermissions.Where(p => !p.IsGranted));
                if(!grantedTypeByPolicy) {
                    if(memberCriteriaPermissions.Any(p => !p.IsGranted)) {
                        string criteria = GetCriteriaByPermissions(grantedTypeByPolicy, mergeMemberCriteriaPermissions);
                        if(!ReferenceEquals(criteria, null)) {
                            results.Add(criteria.ToString());
                        }
                    }
                }
                else if(objectPermissions.Any(p => !p.IsGranted)) {
                    if(mergeMemberCriteriaPermissions.Any(p => !p.IsGranted)) {
                        string criteria = GetCriteriaByPermissions(grantedTypeByPolicy, objectPermissions.Where(p => !p.IsGranted));
                        if(!ReferenceEquals(criteria, null)) {
                            results.Add(criteria.ToString());
                        }
                        criteria = GetCriteriaByPermissions(grantedTypeByPolicy, mergeMemberCriteriaPermissions.Where(p => !p.IsGranted));
                        if(!ReferenceEquals(criteria, null)) {
                            results.Add(criteria.ToString());
                        }
                    }
                }
            }
            else {
                string criteria = GetTypeCriteriaWithoutMemberPermissions(type, memberCriteriaPermissions, objectPermissions, memberPermissions, grantedTypeByPolicy);
                if(!ReferenceEquals(criteria, null)) {
                    results.Add(criteria.ToString());
                }
            }
            // Under DenyAllByDefault, a granting association removes all restrictions. Under
            // AllowAllByDefault, an unrestricted result becomes FalseCriteria when an aggregating
            // owner denies Read.
            if(AssociationPermissionsMode != AssociationPermissionsMode.None) {
                SecurityPermissionPolicy policy = GetPermissionPolicy(permissionDictionary);
                if(policy == SecurityPermissionPolicy.DenyAllByDefault && results.Count > 0) {
                    if(IsObjectGrantedByAssociation(type, permissionDictionary)) {
                        return new string[] { };
                    }
                }
                else if(policy == SecurityPermissionPolicy.AllowAllByDefault && results.Count == 0) {
                    if(IsObjectDeniedByAssociation(type, permissionDictionary)) {
                        results.Add(FalseCriteria);
                    }
                }
            }
            if(CheckRightsOnDescendants && !results.Contains(FalseCriteria)) {
                List<string> descendantTypeCriteria = GetDescendantTypeCriteria(type, permissionDictionary);
                results.AddRange(descendantTypeCriteria);
            }
            return results.ToArray();
        }
        /// <summary>
        /// Both public criteria entry points use the instance dictionary. GetMemberCriteria accepts
        /// only direct members; a dotted path throws ArgumentException.
        /// </summary>
        public IList<string> GetObjectCriteria(Type type) {
            return GetSelectObjectCriteriaCore(type, permissionDictionary);
        }
        public IList<string> GetMemberCriteria(Type type, string memberName) {
            return GetSelectMemberCriteriaCore(type, permissionDictionary, memberName);
        }
        #endregion
	}
}
