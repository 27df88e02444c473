/*
 * Decides whether permission requests are granted and builds criteria strings from a fixed set of
 * permissions grouped by role. IsGranted checks the request with CheckRequest and passes it to
 * IsGrantedCore. IsGrantedCore settles the type to check, walks any member path, and asks each
 * role through IsGrantedInSameRole. For each role and operation,
 * CreateFilteredPermissionsContainer collects the type, object, member and member-criteria
 * permissions that apply to the type, and uses the role's policy only when no type permission
 * matches. Roles are alternatives: any role that grants is enough. Within one role, conflicting
 * type or member permissions resolve to the denying one, and criteria are built by OR-ing granted
 * criteria and AND-ing negated deny criteria.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Utils;
using DevExpress.Persistent.Base;
using DevExpress.ExpressApp;

namespace DevExpress.ExpressApp.Security {
    public class PermissionRequestProcessor : IPermissionRequestProcessor, ISecurityCriteriaProvider2 {
        /// <summary>
        /// Parsed into a criterion that never matches. It is the deny-everything default whenever
        /// no permission adds a criterion.
        /// </summary>
        private const String falseCriteria = "1 = 0";
        /// <summary>
        /// Parsed into a criterion that always matches. It is the allow-everything default whenever
        /// no permission adds a criterion.
        /// </summary>
        private const String trueCriteria = "1 = 1";
        /// <summary>
        /// One inner sequence per role. It is assigned only in the constructor and read by every
        /// request and criteria call.
        /// </summary>
        private IEnumerable<IEnumerable<IOperationPermission>> permissionsGroupedByRole;
        /// <summary>
        /// Hidden from editors. Grouping by role is left to PermissionsExtractor before chaining to
        /// the grouped constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
        public PermissionRequestProcessor(IEnumerable<IOperationPermission> permissionsProvider)
            : this(PermissionsExtractor.GetPermissionsGroupedByRole(permissionsProvider)) {
        }
        public PermissionRequestProcessor(IPermissionPolicyUser permissionsProvider)
            : this(PermissionsExtractor.GetPermissionsGroupedByRole(permissionsProvider)) {
        }
        /// <summary>
        /// The sequence reference is stored as given and enumerated again on every call, so a
        /// lazily built sequence is re-evaluated each time.
        /// </summary>
        public PermissionRequestProcessor(IEnumerable<IEnumerable<IOperationPermission>> permissionsProvider) {
            this.permissionsGroupedByRole =  permissionsProvider;
        }
        /// <summary>
        /// Rejects a request before evaluation: only the five listed operations are accepted.
        /// Create may not carry a target object. A member name is allowed only with Read or Write,
        /// so Delete with member "Name" throws NotSupportedException.
        /// </summary>
        private static void CheckRequest(ServerPermissionRequest request) {
            Guard.ArgumentNotNull(request.ObjectType, "permissionRequest.ObjectType");
            String operation = request.Operation;
            Guard.ArgumentNotNullOrEmpty(operation, "permissionRequest.Operation");
            if ((operation != SecurityOperations.Read) &&
                (operation != SecurityOperations.Write) &&
                (operation != SecurityOperations.Create) &&
                (operation != SecurityOperations.Delete) &&
                (operation != SecurityOperations.Navigate)) {
                throw new NotSupportedException(string.Format("The operation is not supported. Operation: {0}.{1} Supported operations: {2}, {3}, {4}, {5}, {6}.",
                    operation, Environment.NewLine, SecurityOperations.Read, SecurityOperations.Write, SecurityOperations.Create, SecurityOperations.Delete, SecurityOperations.Navigate));
            }
            // Create is judged for the type alone, so a request that names an existing instance is
            // refused.
            if (operation == SecurityOperations.Create && request.TargetObject != null) {
                throw new NotSupportedException(string.Format(
                    "The '{0}' operation cannot be used with this kind of requests. If 'Target Object' parameter in the request is not equal null then you can use only {1}, {2}, {3} or {4} operation.",
                    request.Operation,
                    SecurityOperations.Read,
                    SecurityOperations.Write,
                    SecurityOperations.Delete,
                    SecurityOperations.Navigate));
            }
            // Member-level checks exist only for Read and Write. Every other operation must leave
            // MemberName null or empty.
            if (operation != SecurityOperations.Read && operation != SecurityOperations.Write) {
                if (!String.IsNullOrEmpty(request.MemberName)) {
                    throw new NotSupportedException(string.Format("The '{0}' operation cannot be used with this kind of requests. If 'Member Name' parameter in the request is not equal null then you can use only {1} or {2} operation.",
                        request.Operation,
                        SecurityOperations.Read,
                        SecurityOperations.Write
                        ));
                }
            }
        }
        /// <summary>
        /// Returns a deferred sequence of the permissions whose target type is the given type or
        /// one it derives from or implements. Callers that enumerate it more than once run the
        /// filter again each time.
        /// </summary>
        private static IEnumerable<T> GetPermissionsIsAssignableFrom<T>(Type targetType, string operation, IEnumerable<T> permissions) where T : ITypeOperationPermission {
            IEnumerable<T> result;
            Guard.ArgumentNotNull(targetType, "targetType");
            // Permissions of another operation, or without a target type, never match.
            result = permissions.Where(p => p.TargetType != null && p.Operation == operation && p.TargetType.IsAssignableFrom(targetType));
            // Count() enumerates the filter once. The search moves to the base type only when
            // nothing matched and that base type is secured.
            if (result.Count() == 0 && targetType.BaseType != null) {
                if (SecurityStrategy.IsSecuredType(targetType.BaseType)) {
                    result = GetPermissionsIsAssignableFrom(targetType.BaseType, operation, permissions);
                }
            }
            return result;
        }
        /// <summary>
        /// ORs the criteria of granted object permissions and returns null when none is granted.
        /// The foreach casts each element to ObjectOperationStatePermission, so other
        /// implementations throw InvalidCastException.
        /// </summary>
        private static CriteriaOperator GetAllowObjectCriteriaOperator(IEnumerable<IObjectStatePermission> objectPermissions) {
            CriteriaOperator result = null;
            foreach (ObjectOperationStatePermission permission in objectPermissions.Where(p => p.IsGranted)) {
                result |= CriteriaOperator.Parse(permission.Criteria);
            }
            return result;
        }
        /// <summary>
        /// Picks the type a request is evaluated against. Data-view and instant-feedback records
        /// report the type they wrap. Any other object gives its runtime type, which must be
        /// assignable to objectType. For example, objectType Employee with a Manager instance
        /// yields Manager, while an unrelated instance throws InvalidCastException.
        /// </summary>
        private static Type GetTypeToProcess(Type objectType, object targetObject) {
            Type result = objectType;
            if (targetObject != null) {
                if (targetObject is XafDataViewRecord) {
                    result = ((XafDataViewRecord) targetObject).ObjectType;
                } else if (targetObject is XafInstantFeedbackRecord) {
                    result = ((XafInstantFeedbackRecord) targetObject).ObjectType;
                } else {
                    result = targetObject.GetType();
                    if (!objectType.IsAssignableFrom(result)) {
                        throw new InvalidCastException(ServerSecurityLogLocalizer.Active.GetLocalizedString(ServerSecurityLogMessagesId.IncompatibleTypes));
                    }
                }
            }
            // A null result is returned unchanged. Otherwise the Type of the registered type info
            // replaces it when one is found.
            if (result != null) {
                ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(result);
                if (typeInfo != null) {
                    result = typeInfo.Type;
                }
            }
            return result;
        }
        /// <summary>
        /// Builds one member criterion string per role for Read access. An unsecured type gets an
        /// empty array, and a role whose criterion text is empty adds nothing.
        /// </summary>
        private IList<String> GetMemberCriteria(Type type, string memberName,
                 IEnumerable<IEnumerable<IOperationPermission>> permissionsGroupedByRole) {
            type = GetTypeToProcess(type, null);
            if (!SecurityStrategy.IsSecuredType(type)) {
                return new String[0];
            }
            List<String> result = new List<string>();
            foreach (IEnumerable<IOperationPermission> permissions in permissionsGroupedByRole) {
                String criteria = GetMemberCriteria(permissions, type, memberName).ToString();
                if (!String.IsNullOrEmpty(criteria)) {
                    result.Add(criteria);
                }
            }
            return result;
        }
        /// <summary>
        /// Builds one object criterion string per role for Read access. An unsecured type or a null
        /// permission set gives an empty result, and null or empty criteria are skipped.
        /// </summary>
        private IList<String> GetObjectCriteria(Type type, IEnumerable<IEnumerable<IOperationPermission>> permissions) {
            type = GetTypeToProcess(type, null);
            if (!SecurityStrategy.IsSecuredType(type)) {
                return new String[0];
            }
            List<String> result = new List<String>();
            if (permissions != null) {
                foreach (var permission in permissions) {
                    CriteriaOperator criteriaOperator = GetObjectCriteriaCore(permission, type);
                    string s = Equals(criteriaOperator, null) ? "" : criteriaOperator.ToString();
                    if (!String.IsNullOrEmpty(s)) {
                        result.Add(s);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Returns null when no type permission matched. The caller then takes the decision from
        /// the role's policy instead.
        /// </summary>
        private Boolean? IsTypeGrantedCore(IEnumerable<ITypeStatePermission> typePermissions) {
            Boolean? result = null;
            ITypeStatePermission mergedTypePermission = MergePermissionsInSameRole(typePermissions);
            if (mergedTypePermission != null) {
                result = mergedTypePermission.IsGranted;
            }
            return result;
        }
        /// <summary>
        /// Policy defaults: a missing policy denies. DenyAllByDefault denies, AllowAllByDefault
        /// allows, and ReadOnlyAllByDefault allows only Read and Navigate, so Write under it
        /// returns false.
        /// </summary>
        private bool IsOperationAllowByPolicy(PermissionPolicy permissionPolicy, string operation) {
            Boolean result = false;
            if (permissionPolicy != null) {
                switch (permissionPolicy.SecurityPermissionPolicy) {
                    case SecurityPermissionPolicy.DenyAllByDefault:
                        result = false;
                        break;
                    case SecurityPermissionPolicy.ReadOnlyAllByDefault:
                        result = operation == SecurityOperations.Read || operation == SecurityOperations.Navigate ? true : false;
                        break;
                    case SecurityPermissionPolicy.AllowAllByDefault:
                        result = true;
                        break;
                }
            }
            return result;
        }
        /// <summary>
        /// Expands semicolon-separated member lists into one permission per single member, with
        /// empty criteria, grouped by member name. Each group is then merged so a deny wins. For
        /// example, granted "Name;Salary" plus denied "Salary" gives Name granted and Salary
        /// denied. Null input gives an empty list.
        /// </summary>
        private IEnumerable<MemberOperationStatePermission> MergeMemberPermission(IEnumerable<IMemberStatePermission> memberPermissions) {
            List<MemberOperationStatePermission> resultList = new List<MemberOperationStatePermission>();
            if (memberPermissions != null) {
                Dictionary<String, List<MemberOperationStatePermission>> permissionsByMemberName = new Dictionary<String, List<MemberOperationStatePermission>>();
                foreach (MemberOperationStatePermission permission in  memberPermissions) {
                    foreach (var memberName in permission.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries)) {
                     List<MemberOperationStatePermission> list;
                        if (!permissionsByMemberName.TryGetValue(memberName, out list)) {
                            list = new List<MemberOperationStatePermission>();
                            permissionsByMemberName.Add(memberName, list);
                        }  
                        list.Add(new MemberOperationStatePermission(permission.ObjectType, memberName, permission.Operation, "", permission.IsGranted));
                    }
                }
                foreach (var keyValue in permissionsByMemberName) {
                    resultList.Add(MergePermissionsInSameRole(keyValue.Value));
                }

            }
            return resultList;
        }
        /// <summary>
        /// Takes the first permission. If there is more than one and any disagrees with it, both
        /// states are present, so the first denied one is returned: [granted, denied, granted]
        /// gives the denied entry. An empty sequence returns default(T).
        /// </summary>
        private T MergePermissionsInSameRole<T>(IEnumerable<T> permissions) where T : IStatePermission {
            T result =  permissions.FirstOrDefault();
            if (permissions.Count() > 1) {
                if (permissions.Any(p => p.IsGranted != result.IsGranted)) {
                    result = permissions.First(p => p.IsGranted == false);
                }
            }
            return result;
        }
        /// <summary>
        /// A null or empty member name succeeds with a null path, meaning a type- or object-level
        /// request. A name the type info cannot find returns false, which IsGrantedCore turns into
        /// a denial. A type with no type info throws.
        /// </summary>
        private bool TryExtractMemberPath(Type targetType, string memberName, out IList<IMemberInfo> memberPath) {
            if (string.IsNullOrEmpty(memberName)) {
                memberPath = null;
                return true;
            }
            ITypeInfo typeInfo = FindTypeInfo(targetType);
            if (typeInfo == null) {
                throw new InvalidOperationException("typeInfo == null");
            }
            IMemberInfo memberInfo = typeInfo.FindMember(memberName);
            if (memberInfo != null) {
                memberPath = memberInfo.GetPath();
                return true;
            } else {
                memberPath = null;
                return false;
            }
        }
        private ITypeInfo FindTypeInfo(Type type) {
            return XafTypesInfo.Instance.FindTypeInfo(type);
        }
        /// <summary>
        /// When the object's runtime type is not exactly the member's owner type, this returns true
        /// without further checks. Otherwise it re-enters IsGrantedCore with a new request against
        /// the owner type, the member name and the given operation.
        /// </summary>
        private bool IsGrantedCoreUpCasted(ISecurityExpressionEvaluator expressionEvaluatorProvider, string operation, object targetObject, IMemberInfo memberInfo) {
            if (targetObject != null) {
                if (targetObject.GetType() != memberInfo.Owner.Type) {
                    return true;
                }
            }
            ServerPermissionRequest request = new ServerPermissionRequest(memberInfo.Owner.Type, targetObject, memberInfo.Name, operation, expressionEvaluatorProvider);
            return IsGrantedCore(request);
        }
        /// <summary>
        /// True when the member is declared on a registered type that derives from currentType but
        /// not the other way round. For example, with currentType Employee and a member owned by
        /// Manager : Employee it is true. With a member owned by Employee and currentType Manager
        /// it is false.
        /// </summary>
        private Boolean MemberIsUpCasted(IMemberInfo memberInfo, Type currentType) {
            return memberInfo != null &&
                memberInfo.Owner != null &&
                XafTypesInfo.Instance.FindTypeInfo(memberInfo.Owner.Type) != null &&
                !memberInfo.Owner.Type.IsAssignableFrom(currentType) &&
                currentType.IsAssignableFrom(memberInfo.Owner.Type);
        }
        /// <summary>
        /// True only when some member permission is granted and none of the granted members carries
        /// a deny criterion. Null member permissions give false.
        /// </summary>
        private bool IsObjectGrantedByMemberPermissions(IEnumerable<IMemberStatePermission> memberPermissions, IEnumerable<IMemberCriteriaStatePermission> memberCriteriaPermissions) {
            bool result = false;
            if (memberPermissions != null) {
                if (memberPermissions.Any(p => p.IsGranted)) {
                    if (Equals(null, GetTargetMemberDenyCriteriaOperator(memberPermissions, memberCriteriaPermissions))) {
                        result = true;
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Starts from "1 = 0" and ORs each granted member criterion while recording the members it
        /// covers. Each denied criterion that names any recorded member is then ANDed in negated,
        /// once per denied permission because of the break. For example, granted Name [Age &gt; 18]
        /// and denied "Name;Salary" [IsArchived] give (1 = 0 OR Age &gt; 18) AND NOT IsArchived.
        /// </summary>
        private CriteriaOperator GetAllowedMemberCriteria(IEnumerable<IMemberCriteriaStatePermission> memberCriteriaPermissions) {
            CriteriaOperator result = CriteriaOperator.Parse(PermissionRequestProcessor.falseCriteria);
            if (memberCriteriaPermissions != null) {
                List<string> memberNames = new List<string>();
                foreach (MemberCriteriaOperationStatePermission permission in memberCriteriaPermissions.Where(p => p.IsGranted)) {
                    foreach (string memberName in permission.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries)) {
                        if (!memberNames.Contains(memberName)) {
                            memberNames.Add(memberName);
                        }
                    }
                    result |= CriteriaOperator.Parse(permission.Criteria);
                }
                foreach (MemberCriteriaOperationStatePermission deniedPermission in memberCriteriaPermissions.Where(p => p.IsGranted == false)) {
                    foreach (string name in memberNames) {
                        if (deniedPermission.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Contains(name)) {
                            result &= !CriteriaOperator.Parse(deniedPermission.Criteria);
                            break;
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// For every member left granted after merging, ANDs the negation of each deny criterion
        /// listed for that member. Null means no deny criterion applies.
        /// </summary>
        private CriteriaOperator GetTargetMemberDenyCriteriaOperator(IEnumerable<IMemberStatePermission> memberPermissions, IEnumerable<IMemberCriteriaStatePermission> memberCriteriaPermissions) {
            CriteriaOperator result = null;
            IEnumerable<MemberOperationStatePermission> targetMemberPermissions = MergeMemberPermission(memberPermissions);
            foreach (MemberOperationStatePermission permission in targetMemberPermissions.Where(p => p.IsGranted)) {
                foreach (string denyCriteria in GetDenyCriteriaForMember(memberCriteriaPermissions, permission.MemberName)) {
                    result &= !CriteriaOperator.Parse(denyCriteria);
                }
            }
            return result;
        }
        /// <summary>
        /// Matching compares whole names after splitting on ';', so a permission for "FullName" is
        /// not picked up for "Name".
        /// </summary>
        private IList<string> GetDenyCriteriaForMember(IEnumerable<IMemberCriteriaStatePermission> memberCriteriaPermissions, String memberName) {
            List<string> result = new List<string>();
            foreach (MemberCriteriaOperationStatePermission permission in memberCriteriaPermissions) {
                if (!permission.IsGranted) {
                    if (permission.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Contains(memberName)) {
                        result.Add(permission.Criteria);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Order of checks: resolve the type, failing if none. An unsecured type is granted. An
        /// unknown member is denied. A non-empty member path is walked step by step. Otherwise the
        /// request is granted when any single role grants it.
        /// </summary>
        private Boolean IsGrantedCore(ServerPermissionRequest request) {
            Guard.ArgumentNotNull(request, "request");
            Type targetType = GetTypeToProcess(request.ObjectType, request.TargetObject);
            if (targetType == null) {
                throw new InvalidOperationException(ServerSecurityLogLocalizer.Active.GetLocalizedString(ServerSecurityLogMessagesId.CannotObtainType));
            }
            if (!SecurityStrategy.IsSecuredType(targetType)) {
                return true;
            }
            IList<IMemberInfo> memberPathList;
            if (!TryExtractMemberPath(targetType, request.MemberName, out memberPathList)) {
                return false;
            }
            if (memberPathList != null && memberPathList.Count > 0) {
                return IsMemberGrantedComplexPath(request, memberPathList);
            } else {
                return permissionsGroupedByRole.Any(p => IsGrantedInSameRole(request.Operation, targetType, request.ExpressionEvaluatorProvider,
                    request.TargetObject, request.MemberName, p));
            }
        }
        /// <summary>
        /// Walks the member path. Every step before the last needs Read, and the last needs the
        /// requested operation, so a two-step Write checks Read on the first member and Write on
        /// the second. Each step is checked against the type, and where known the object, reached
        /// by the previous step.
        /// </summary>
        private Boolean IsMemberGrantedComplexPath(ServerPermissionRequest request, IList<IMemberInfo> memberPathList) {
            Guard.ArgumentNotNull(request, "request");
            Boolean result = true;
            Type currentType = GetTypeToProcess(request.ObjectType, request.TargetObject);
            object currentTargetObject = request.TargetObject;
            // When no type can be derived from the request, the owner of the first path member is
            // used. An empty path or a missing owner throws.
            if (currentType == null) {
                if (memberPathList.Count == 0) {
                    throw new InvalidOperationException("memberPathList.Count == 0");
                }
                if (memberPathList[0].Owner == null) {
                    throw new InvalidOperationException("memberPathList[0].Owner");
                }
                currentType = memberPathList[0].Owner.Type;
            }
            for (int i = 0; i < memberPathList.Count; i++) {
                IMemberInfo memberInfo = memberPathList[i];
                Type targetType = currentType;
                String currentOperation = i == memberPathList.Count - 1 ? request.Operation : SecurityOperations.Read;
                // Record wrappers have no meaningful runtime type, so the declared type is kept
                // for them.
                if (currentTargetObject != null && !(currentTargetObject is XafDataViewRecord) &&!(currentTargetObject is XafInstantFeedbackRecord)) {
                    targetType = currentTargetObject.GetType();
                }
                if (MemberIsUpCasted(memberInfo, targetType)) {
                    result = IsGrantedCoreUpCasted(request.ExpressionEvaluatorProvider, currentOperation, currentTargetObject, memberInfo);
                } else {
                    // Non-upcast steps are checked with the current step's operation, type, object
                    // and member.
                    result = permissionsGroupedByRole.Any(p => IsGrantedInSameRole(currentOperation, targetType, request.ExpressionEvaluatorProvider,
                    currentTargetObject, memberInfo.Name, p));
                }
                // The first denied step ends the walk with false.
                if (!result) {
                    break;
                }
                // Once a step leads to an unsecured type, nothing beyond it is checked and the
                // path counts as granted.
                if (!SecurityStrategy.IsSecuredType(memberInfo.MemberType)) {
                    result = true;
                    break;
                }
                // The object is followed only for persistent member types. Otherwise the later
                // steps run without an object and are decided at member or type level.
                if (currentTargetObject != null && memberInfo.MemberTypeInfo != null && memberInfo.MemberTypeInfo.IsPersistent) {
                    currentTargetObject = memberInfo.GetValue(currentTargetObject);
                } else {
                    currentTargetObject = null;
                }
                currentType = memberInfo.MemberType;
            }
            return result;
        }
        /// <summary>
        /// Builds this role's member criterion for the member and evaluates it against the object
        /// through the evaluator's Fit. A null evaluator throws, but only after the criterion is
        /// built.
        /// </summary>
        private Boolean IsMemberGrantedByCriteria(ISecurityExpressionEvaluator securityExpressionEvaluator, object targetObject, string memberName, PermissionsContainer permissionsContainer) {
            bool result = false;
            String criteria = GetMemberCriteria(permissionsContainer, memberName).ToString();
            if (securityExpressionEvaluator == null) {
                throw new InvalidOperationException("securityExpressionEvaluator == null");
            }           
            result = securityExpressionEvaluator.Fit(criteria, targetObject);
            return result;
        }
        /// <summary>
        /// A member check with no object: an explicit Allow or Deny decides, otherwise the role's
        /// type grant does.
        /// </summary>
        private Boolean IsMemberGranted(string memberName, PermissionsContainer permissionsContainer) {
            SecurityPermissionStateResult result = IsMemberGrantedCore(memberName, permissionsContainer);
            return GrantedByPolicy(permissionsContainer, result);
        }
        /// <summary>
        /// The role's object criterion is evaluated against the object. An empty criterion text
        /// counts as granted.
        /// </summary>
        private Boolean IsObjectGranted(ISecurityExpressionEvaluator securityExpressionEvaluator, Object obj, PermissionsContainer permissionsContainer) {
            Guard.ArgumentNotNull(securityExpressionEvaluator, "securityExpressionEvaluator");
            Boolean result;
            CriteriaOperator criteriaOperator = GetObjectCriteriaCore(permissionsContainer);
            String s = Equals(criteriaOperator, null) ? "" : criteriaOperator.ToString();
            if (String.IsNullOrEmpty(s)) {
                result = true;
            } else {
                result = securityExpressionEvaluator.Fit(s, obj);
            }
            return result;
        }
        /// <summary>
        /// A type-only check: an explicit Allow or Deny decides, otherwise the type grant, which
        /// may itself come from policy.
        /// </summary>
        private Boolean IsTypeGranted(PermissionsContainer permissionsContainer) {
            SecurityPermissionStateResult result = IsTypeGrantedCore(permissionsContainer);
            return GrantedByPolicy(permissionsContainer, result);
        }
        /// <summary>
        /// Starts from the member's own criterion. When no member permission names the member,
        /// object criteria are mixed in. Example with the type granted and no member or
        /// member-criteria permissions: 1 = 1 AND (1 = 0 OR objectCriteria), so the member follows
        /// the object. With the type denied and a granted object criterion [Owner = me]: 1 = 0 OR
        /// (1 = 1 AND [Owner = me]).
        /// </summary>
        protected CriteriaOperator GetMemberCriteria(PermissionsContainer permissionContainer, string memberName) {
            Guard.ArgumentNotNull(permissionContainer, "permissionContainer");
            bool isMemberGranted = IsGrantedByMember(permissionContainer.MemberPermissions, memberName, permissionContainer.IsTypeGranted);
            CriteriaOperator result = GetMemberCriteriaCore(memberName, permissionContainer.MemberCriteriaPermissions, isMemberGranted);
            if (!permissionContainer.MemberPermissions.Any(p => p.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Contains(memberName))) {
                CriteriaOperator memberDenyCriteria = GetMemberCriteriaCore(memberName, permissionContainer.MemberCriteriaPermissions, !isMemberGranted);
                CriteriaOperator objectCriteria = GetObjectCriteriaOperator(permissionContainer.ObjectPermissions, isMemberGranted);
                if (isMemberGranted) {
                    result &= memberDenyCriteria | objectCriteria;
                } else {
                    result |= memberDenyCriteria & objectCriteria;
                }
            }
            return result;
        }
        /// <summary>
        /// A merged member permission whose single name equals memberName overrides the default
        /// passed in isGranted. Without one, the default is returned.
        /// </summary>
        protected bool IsGrantedByMember(IEnumerable<IMemberStatePermission> memberPermissions, string memberName, bool isGranted) {
            bool result = isGranted;
            var mergedMemberPermissions = MergeMemberPermission(memberPermissions);
            if (mergedMemberPermissions != null) {
                MemberOperationStatePermission memberPermission = mergedMemberPermissions.FirstOrDefault(p => p.MemberName == memberName);
                if (memberPermission != null) {
                    result = memberPermission.IsGranted;
                }
            }
            return result;
        }
        /// <summary>
        /// Only permissions naming the member count. When the member is not yet granted, its
        /// granted criteria are ORed in. Deny criteria are always ANDed in negated. If nothing
        /// contributes, the result is 1 = 1 or 1 = 0 following isMemberGranted. For example, an
        /// already granted member with only granted criteria returns 1 = 1.
        /// </summary>
        protected CriteriaOperator GetMemberCriteriaCore(string memberName, IEnumerable<IMemberCriteriaStatePermission> memberCriteriaPermissions, bool isMemberGranted) {
            CriteriaOperator result = null;
            if (memberCriteriaPermissions != null) {
                IEnumerable<IMemberCriteriaStatePermission> members = memberCriteriaPermissions.Where(p => p.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Contains(memberName));
                if (!isMemberGranted) {
                    foreach (var grantedMemberPermission in members.Where(p => p.IsGranted)) {
                        result |= CriteriaOperator.Parse(grantedMemberPermission.Criteria);
                    }
                }
                result &= GetDenyMemberCriteria(members);
            }
            if (Equals(null, result)) {
                result = isMemberGranted ? CriteriaOperator.Parse(trueCriteria) : CriteriaOperator.Parse(falseCriteria);
            }
            return result;
        }
        /// <summary>
        /// ANDs the negation of each denied criterion. Null means there is no denied entry.
        /// </summary>
        protected CriteriaOperator GetDenyMemberCriteria(IEnumerable<IMemberCriteriaStatePermission> targetMemberPermissions) {
            CriteriaOperator result = null;
            foreach (var deniedMemberPermission in targetMemberPermissions.Where(p => p.IsGranted == false)) {
                result &=  !CriteriaOperator.Parse(deniedMemberPermission.Criteria);
            }
            return result;
        }
        /// <summary>
        /// With the type granted, only the object criteria apply, deny parts included. With it
        /// denied, access can also come from granted member permissions free of deny criteria,
        /// which add 1 = 1, or from granted member criteria, which are ORed in.
        /// </summary>
        protected CriteriaOperator GetObjectCriteriaCore(PermissionsContainer permissions) {
            Guard.ArgumentNotNull(permissions, "permissions");
            Boolean isTypeGranted = permissions.IsTypeGranted;
            CriteriaOperator resultCriteria = GetObjectCriteriaOperator(permissions.ObjectPermissions, isTypeGranted);
            if (!isTypeGranted) {
                resultCriteria |= IsObjectGrantedByMemberPermissions(permissions.MemberPermissions, permissions.MemberCriteriaPermissions) ? CriteriaOperator.Parse(trueCriteria) : CriteriaOperator.Parse(falseCriteria);
                resultCriteria |= GetAllowedMemberCriteria(permissions.MemberCriteriaPermissions);
            }
            return resultCriteria;
        }
        /// <summary>
        /// When the type is not granted, granted object criteria are ORed in first. Deny criteria
        /// are then ANDed in negated. For example, a denied type with allow [Owner = me] and deny
        /// [IsLocked] gives Owner = me AND NOT IsLocked. With nothing contributing, the type grant
        /// picks 1 = 1 or 1 = 0.
        /// </summary>
        protected CriteriaOperator GetObjectCriteriaOperator(IEnumerable<IObjectStatePermission> objectPermissions, bool typeIsGranted) {
            CriteriaOperator result = null;
            if (objectPermissions != null) {
                if (!typeIsGranted) {
                    result |= GetAllowObjectCriteriaOperator(objectPermissions);
                }
                result &= GetDenyObjectCriteriaOperator(objectPermissions);
            }
            if (Equals(null, result)) {
                result = typeIsGranted ? CriteriaOperator.Parse(trueCriteria) : CriteriaOperator.Parse(falseCriteria);
            }
            return result;
        }
        /// <summary>
        /// ANDs the negation of each denied object criterion. The result is null when none is
        /// denied.
        /// </summary>
        protected CriteriaOperator GetDenyObjectCriteriaOperator(IEnumerable<IObjectStatePermission> objectPermissions) {
            CriteriaOperator result = null;
            foreach (ObjectOperationStatePermission permission in objectPermissions.Where(p => p.IsGranted == false)) {
                result &= !CriteriaOperator.Parse(permission.Criteria);
            }
            return result;
        }
        /// <summary>
        /// Precedence: any granted member-criteria permission naming the member allows, whatever
        /// its criterion. Next, a merged explicit member permission allows or denies. Last, any
        /// granted object permission allows. Otherwise NotContainPermissions is returned.
        /// </summary>
        protected SecurityPermissionStateResult IsMemberGrantedCore(string memberName, PermissionsContainer permissions) {
            Guard.ArgumentNotNull(permissions, "permissions");
            SecurityPermissionStateResult result = SecurityPermissionStateResult.NotContainPermissions;
            if (result == SecurityPermissionStateResult.NotContainPermissions) {
                if (permissions.MemberCriteriaPermissions != null) {
                    if (permissions.MemberCriteriaPermissions.Any(p => p.MemberName.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Contains(memberName) && p.IsGranted)) {
                        result = SecurityPermissionStateResult.Allow;
                    }
                }
            }
            if (result == SecurityPermissionStateResult.NotContainPermissions) {
                var mergedMemberPermissions = MergeMemberPermission(permissions.MemberPermissions);
                if (mergedMemberPermissions != null) {
                    MemberOperationStatePermission memberPermission = mergedMemberPermissions.FirstOrDefault(p => p.MemberName == memberName);
                    if (memberPermission != null) {
                        result = memberPermission.IsGranted ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny;
                    }
                }
            }
            if (result == SecurityPermissionStateResult.NotContainPermissions) {
                if (permissions.ObjectPermissions != null) {
                    result = permissions.ObjectPermissions.Any(p => p.IsGranted) ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.NotContainPermissions;
                }
            }
            return result;
        }
        /// <summary>
        /// Only NotContainPermissions falls back to the type grant. Allow and Deny are final.
        /// </summary>
        protected Boolean GrantedByPolicy(PermissionsContainer permissions, SecurityPermissionStateResult result) {
            if (result != SecurityPermissionStateResult.NotContainPermissions) {
                return result == SecurityPermissionStateResult.Allow;
            }
            return permissions.IsTypeGranted;
        }
        /// <summary>
        /// A type grant taken from policy starts as NotContainPermissions, while an explicit type
        /// permission gives Allow or Deny directly. An explicit Deny is never changed. A
        /// policy-based denial becomes Allow when any object, member or member-criteria permission
        /// is granted, as with DenyAllByDefault plus one granted object permission.
        /// </summary>
        protected SecurityPermissionStateResult IsTypeGrantedCore(PermissionsContainer permissionsContainer) {
            Guard.ArgumentNotNull(permissionsContainer, "permissions");
            SecurityPermissionStateResult result = permissionsContainer.IsTypeGrantedByPolicy ? SecurityPermissionStateResult.NotContainPermissions :
                (permissionsContainer.IsTypeGranted ? SecurityPermissionStateResult.Allow : SecurityPermissionStateResult.Deny);
            if (!permissionsContainer.IsTypeGranted) {
                if (result == SecurityPermissionStateResult.NotContainPermissions) {
                    if (permissionsContainer.ObjectPermissions != null) {
                        if (permissionsContainer.ObjectPermissions.Any(p => p.IsGranted)) {
                            result = SecurityPermissionStateResult.Allow;
                        }
                    }
                }
                if (result == SecurityPermissionStateResult.NotContainPermissions) {
                    if (permissionsContainer.MemberPermissions != null) {
                        if (permissionsContainer.MemberPermissions.Any(p => p.IsGranted)) {
                            result = SecurityPermissionStateResult.Allow;
                        }
                    }
                }
                if (result == SecurityPermissionStateResult.NotContainPermissions) {
                    if (permissionsContainer.MemberCriteriaPermissions != null) {
                        if (permissionsContainer.MemberCriteriaPermissions.Any(p => p.IsGranted)) {
                            result = SecurityPermissionStateResult.Allow;
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Criteria lists are always built for the Read operation.
        /// </summary>
        protected virtual CriteriaOperator GetMemberCriteria(IEnumerable<IOperationPermission> permission, Type type, String memberName) {
            PermissionsContainer filteredPermissions = CreateFilteredPermissionsContainer(type, SecurityOperations.Read, memberName, permission);
            return GetMemberCriteria(filteredPermissions, memberName);
        }
        /// <summary>
        /// Object criteria are built for Read with no member name.
        /// </summary>
        protected virtual CriteriaOperator GetObjectCriteriaCore(IEnumerable<IOperationPermission> permissions, Type type) {
            PermissionsContainer filteredPermissions = CreateFilteredPermissionsContainer(type, SecurityOperations.Read, null, permissions);
            return GetObjectCriteriaCore(filteredPermissions);
        }
        /// <summary>
        /// Filters each permission kind of one role to the type and operation. A matching type
        /// permission decides IsTypeGranted. Otherwise the role's first PermissionPolicy decides it
        /// and IsTypeGrantedByPolicy is set, which IsTypeGrantedCore relies on.
        /// </summary>
        protected virtual PermissionsContainer CreateFilteredPermissionsContainer(Type targetType, String operation, String memberName, IEnumerable<IOperationPermission> permissions) {
            Guard.ArgumentNotNull(permissions, "permissionsContainer");
            PermissionsContainer result = new PermissionsContainer();
            IEnumerable<ITypeStatePermission> permissionsByTargetType = GetPermissionsIsAssignableFrom(targetType, operation, permissions.OfType<ITypeStatePermission>());
            Boolean? isTypeGranted = IsTypeGrantedCore(permissionsByTargetType);
            if (!isTypeGranted.HasValue) {
                isTypeGranted = IsOperationAllowByPolicy(permissions.OfType<PermissionPolicy>().FirstOrDefault(), operation);
                result.IsTypeGrantedByPolicy = true;
            }
            result.IsTypeGranted = isTypeGranted.Value;           
            result.ObjectPermissions = GetPermissionsIsAssignableFrom(targetType, operation, permissions.OfType<IObjectStatePermission>());
            result.MemberPermissions = GetPermissionsIsAssignableFrom(targetType, operation, permissions.OfType<IMemberStatePermission>());
            result.MemberCriteriaPermissions = GetPermissionsIsAssignableFrom(targetType, operation, permissions.OfType<IMemberCriteriaStatePermission>());
            return result;
        }
        /// <summary>
        /// Four cases for one role. A member plus an object evaluates member criteria on the
        /// object. An object alone evaluates object criteria. A member alone uses member
        /// permissions. Neither uses the type grant.
        /// </summary>
        protected virtual Boolean IsGrantedInSameRole(String operation, Type objectType, ISecurityExpressionEvaluator securityExpressionEvaluator, object targetObject, String memberName,
            IEnumerable<IOperationPermission> permissions) {
            PermissionsContainer permissionsContainer = CreateFilteredPermissionsContainer(objectType, operation, memberName, permissions);
            Boolean result;
            if (!String.IsNullOrEmpty(memberName) && targetObject != null) {
                result = IsMemberGrantedByCriteria(securityExpressionEvaluator, targetObject, memberName, permissionsContainer);
            } else if (targetObject != null) {
                result = IsObjectGranted(securityExpressionEvaluator, targetObject, permissionsContainer);
            } else if (!String.IsNullOrEmpty(memberName)) {
                result = IsMemberGranted(memberName, permissionsContainer);
            } else {
                result = IsTypeGranted(permissionsContainer);
            }
            return result;
        }
        /// <summary>
        /// Returns one Read criterion string per role. An unsecured type gives an empty list.
        /// </summary>
        public IList<String> GetObjectCriteria(Type type) {
            return GetObjectCriteria(type, permissionsGroupedByRole);
        }
        /// <summary>
        /// Returns one Read member-criterion string per role. An unsecured type gives an empty
        /// list.
        /// </summary>
        public IList<String> GetMemberCriteria(Type type, string memberName) {
            return GetMemberCriteria(type, memberName, permissionsGroupedByRole);
        }
        /// <summary>
        /// The request must be a ServerPermissionRequest, or the cast throws InvalidCastException.
        /// It is validated before evaluation.
        /// </summary>
        public bool IsGranted(IPermissionRequest permissionRequest) {
            ServerPermissionRequest request = (ServerPermissionRequest) permissionRequest;
            CheckRequest(request);
            return IsGrantedCore(request);
        }
    }
}
