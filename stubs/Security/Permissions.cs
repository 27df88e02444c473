// Stand-in for the permission classes of the security library (DevExpress.ExpressApp.Security): the operation
// permissions that PermissionsExtractor builds from the roles, the dictionary that holds a user's permissions,
// and the processors' request and evaluator contracts.
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Persistent.Base;

namespace DevExpress.ExpressApp.Security {
	public enum SecurityPermissionStateResult { Allow, Deny, NotContainPermissions }
	public enum CompareTypeMode { Equals, IsAssignable, IsAssignableOrInstance }
	public enum CriteriaLevel { Object, Member }
	public enum AssociationPermissionsMode { None, Auto, ExtendedAuto }

	public interface IOperationPermission {
		string Operation { get; }
	}
	public interface IStatePermission {
		bool IsGranted { get; }
	}
	public interface IOperationStatePermission : IStatePermission {
		string RoleName { get; }
	}
	public interface ICriteriaContainer {
		string Criteria { get; }
	}
	/// <summary>A permission about one type (and the types that derive from it).</summary>
	public interface ITypeOperationPermission : IOperationPermission {
		Type TargetType { get; }
	}
	public interface ITypeStatePermission : ITypeOperationPermission, IOperationStatePermission { }
	public interface IObjectStatePermission : ITypeOperationPermission, IOperationStatePermission, ICriteriaContainer { }
	public interface IMemberStatePermission : ITypeOperationPermission, IOperationStatePermission {
		string MemberName { get; }
	}
	public interface IMemberCriteriaStatePermission : ITypeOperationPermission, IOperationStatePermission, ICriteriaContainer {
		string MemberName { get; }
	}

	public abstract class TypeOperationPermissionBase : ITypeOperationPermission, IOperationStatePermission {
		protected TypeOperationPermissionBase(Type objectType, string operation, string roleName, bool isGranted) {
			ObjectType = objectType; Operation = operation; RoleName = roleName; IsGranted = isGranted;
		}
		public Type ObjectType { get; }
		public Type TargetType { get { return ObjectType; } }
		public string Operation { get; }
		public string RoleName { get; }
		public bool IsGranted { get; }
	}
	public class TypeOperationStatePermission : TypeOperationPermissionBase, ITypeStatePermission {
		public TypeOperationStatePermission(Type objectType, string operation, string roleName, bool isGranted) : base(objectType, operation, roleName, isGranted) { }
	}
	public class ObjectOperationStatePermission : TypeOperationPermissionBase, IObjectStatePermission {
		public ObjectOperationStatePermission(Type objectType, string criteria, string operation, string roleName, bool isGranted) : base(objectType, operation, roleName, isGranted) { Criteria = criteria; }
		public string Criteria { get; }
	}
	/// <summary>MemberName may list several members separated by ';' or ','.</summary>
	public class MemberOperationStatePermission : TypeOperationPermissionBase, IMemberStatePermission {
		public MemberOperationStatePermission(Type objectType, string memberName, string operation, string roleName, bool isGranted) : base(objectType, operation, roleName, isGranted) { MemberName = memberName; }
		public string MemberName { get; }
	}
	public class MemberCriteriaOperationStatePermission : TypeOperationPermissionBase, IMemberCriteriaStatePermission {
		public MemberCriteriaOperationStatePermission(Type objectType, string memberName, string criteria, string operation, string roleName, bool isGranted) : base(objectType, operation, roleName, isGranted) {
			MemberName = memberName; Criteria = criteria;
		}
		public string MemberName { get; }
		public string Criteria { get; }
	}
	public class NavigationOperationStatePermission : IOperationPermission, IOperationStatePermission {
		public NavigationOperationStatePermission(string itemPath, bool isGranted, string roleName) { ItemPath = itemPath; IsGranted = isGranted; RoleName = roleName; }
		public string ItemPath { get; }
		public string Operation { get { return SecurityOperations.Navigate; } }
		public bool IsGranted { get; }
		public string RoleName { get; }
	}
	/// <summary>A role's default for whatever its permissions leave open.</summary>
	public class PermissionPolicy : IOperationPermission, IOperationStatePermission {
		public PermissionPolicy(SecurityPermissionPolicy policy, string roleName) { SecurityPermissionPolicy = policy; RoleName = roleName; }
		public SecurityPermissionPolicy SecurityPermissionPolicy { get; }
		public string RoleName { get; }
		public string Operation { get { return "PermissionPolicy"; } }
		public bool IsGranted { get { return SecurityPermissionPolicy != SecurityPermissionPolicy.DenyAllByDefault; } }
	}
	public class IsAdministratorPermission : IOperationPermission {
		public string Operation { get { return "IsAdministrator"; } }
	}
	public class ModelOperationPermission : IOperationPermission {
		public string Operation { get { return "EditModel"; } }
	}

	/// <summary>Gives permissions, and other providers whose permissions count too.</summary>
	public interface IOperationPermissionProvider {
		IEnumerable<IOperationPermission> GetPermissions();
		IEnumerable<IOperationPermissionProvider> GetChildren();
	}
	public static class OperationPermissionProviderHelper {
		public static IEnumerable<IOperationPermission> CollectPermissionsRecursive(IOperationPermissionProvider provider) {
			var result = new List<IOperationPermission>();
			var seen = new HashSet<IOperationPermissionProvider>();
			var pending = new Stack<IOperationPermissionProvider>(new[] { provider });
			while(pending.Count > 0) {
				var current = pending.Pop();
				if(current == null || !seen.Add(current)) continue;
				result.AddRange(current.GetPermissions());
				foreach(var child in current.GetChildren() ?? new IOperationPermissionProvider[0]) pending.Push(child);
			}
			return result;
		}
	}

	public interface IPermissionDictionary {
		IEnumerable<T> GetPermissions<T>() where T : IOperationPermission;
		/// <summary>The permissions of the operation set on exactly this type.</summary>
		IEnumerable<T> GetPermissions<T>(Type type, string operation) where T : ITypeOperationPermission;
		/// <summary>IsAssignable: set on this type or a type it derives from; IsAssignableOrInstance: also on types deriving from it.</summary>
		IEnumerable<T> GetPermissions<T>(Type type, string operation, CompareTypeMode mode) where T : ITypeOperationPermission;
		T FindFirst<T>() where T : IOperationPermission;
	}
	public class PermissionDictionary : IPermissionDictionary {
		readonly List<IOperationPermission> permissions;
		public PermissionDictionary(IEnumerable<IOperationPermission> permissions) { this.permissions = permissions.ToList(); }
		public IEnumerable<T> GetPermissions<T>() where T : IOperationPermission { return permissions.OfType<T>().ToList(); }
		public IEnumerable<T> GetPermissions<T>(Type type, string operation) where T : ITypeOperationPermission { return GetPermissions<T>(type, operation, CompareTypeMode.Equals); }
		public IEnumerable<T> GetPermissions<T>(Type type, string operation, CompareTypeMode mode) where T : ITypeOperationPermission {
			return permissions.OfType<T>().Where(p => p.Operation == operation && p.TargetType != null && (p.TargetType == type
				|| mode != CompareTypeMode.Equals && p.TargetType.IsAssignableFrom(type)
				|| mode == CompareTypeMode.IsAssignableOrInstance && type.IsAssignableFrom(p.TargetType))).ToList();
		}
		public T FindFirst<T>() where T : IOperationPermission { return permissions.OfType<T>().FirstOrDefault(); }
	}

	public interface IPermissionRequestProcessor {
		bool IsGranted(IPermissionRequest permissionRequest);
	}
	public interface IPermissionPolicyRequestProcessor : IPermissionRequestProcessor {
		SecurityPermissionStateResult IsGrantedResult(ServerPermissionRequest permissionRequest);
	}
	public interface ISecurityCriteriaProvider2 {
		IList<string> GetObjectCriteria(Type type);
		IList<string> GetMemberCriteria(Type type, string memberName);
	}
	/// <summary>Tells whether an object fits a criteria text.</summary>
	public interface ISecurityExpressionEvaluator {
		bool Fit(string criteria, object targetObject);
	}
	/// <summary>Evaluates criteria with the criteria evaluator; [&lt;Type&gt;] joins read the object space's objects.</summary>
	public class SecurityExpressionEvaluator : ISecurityExpressionEvaluator {
		readonly IObjectSpace objectSpace;
		public SecurityExpressionEvaluator(IObjectSpace objectSpace) { this.objectSpace = objectSpace; }
		public bool Fit(string criteria, object targetObject) {
			var evaluator = new ExpressionEvaluator(CriteriaOperator.Parse(criteria));
			if(objectSpace != null) evaluator.JoinSource = name => objectSpace.GetObjects(objectSpace.TypesInfo.FindTypeInfo(name).Type);
			return evaluator.Fit(targetObject);
		}
	}
	/// <summary>A request as the processors take it: with the evaluator for criteria, and optionally the permissions to use.</summary>
	public class ServerPermissionRequest : IPermissionRequest {
		public ServerPermissionRequest(Type objectType, object targetObject, string memberName, string operation, ISecurityExpressionEvaluator expressionEvaluatorProvider, IPermissionDictionary permissionDictionary = null) {
			ObjectType = objectType; TargetObject = targetObject; MemberName = memberName; Operation = operation;
			ExpressionEvaluatorProvider = expressionEvaluatorProvider; PermissionDictionary = permissionDictionary;
		}
		public Type ObjectType { get; }
		public object TargetObject { get; }
		public string MemberName { get; }
		public string Operation { get; }
		public ISecurityExpressionEvaluator ExpressionEvaluatorProvider { get; }
		public IPermissionDictionary PermissionDictionary { get; }
		public object GetHashObject() { return ObjectType?.FullName + "|" + Operation + "|" + MemberName + "|" + (TargetObject == null ? "" : DevExpress.Xpo.Session.GetKeyValue(TargetObject)); }
	}
	public class ChangePasswordOnLogonParameters {
		public string NewPassword { get; set; }
		public string ConfirmPassword { get; set; }
	}
}
namespace DevExpress.Persistent.Base.Security { }

namespace DevExpress.ExpressApp.Security.ClientServer {
	/// <summary>A request a client sends: the object as a handle of its object space.</summary>
	public class SerializablePermissionRequest : IPermissionRequest {
		public SerializablePermissionRequest(Type objectType, string memberName, string targetObjectHandle, string operation) {
			ObjectType = objectType; MemberName = memberName; TargetObjectHandle = targetObjectHandle; Operation = operation;
		}
		public Type ObjectType { get; }
		public string MemberName { get; }
		public string TargetObjectHandle { get; }
		public string Operation { get; }
		public object GetHashObject() { return Adapters.IsGrantedAdapterHelper.GetRequestHashCode(ObjectType, TargetObjectHandle, MemberName, Operation); }
	}
	public class SerializableNavigationPermissionRequest : IPermissionRequest {
		public SerializableNavigationPermissionRequest(string itemPath, Type objectType, string targetObjectHandle) { ItemPath = itemPath; ObjectType = objectType; TargetObjectHandle = targetObjectHandle; }
		public string ItemPath { get; }
		public Type ObjectType { get; }
		public string TargetObjectHandle { get; }
		public object GetHashObject() { return "Navigate|" + ItemPath + "|" + TargetObjectHandle; }
	}
}
