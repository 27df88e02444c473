// Stand-in for the rest of the security library (DevExpress.ExpressApp.Security) that the part's files and the
// application need: the security strategy with standard authentication (user name and password) over
// PermissionPolicyUser / PermissionPolicyRole, the CurrentUserId() criteria function, the secured types.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.Persistent.Base;

namespace DevExpress.ExpressApp.Security {
	public class AuthenticationStandardLogonParameters {
		public string UserName { get; set; }
		public string Password { get; set; }
	}
	public class AuthenticationException : Exception {
		public AuthenticationException(string userName, string message) : base(message) { UserName = userName; }
		public string UserName { get; }
	}
	/// <summary>Finds the active user of the user type with the logon parameters' UserName whose ComparePassword accepts the Password.</summary>
	public class AuthenticationStandard {
		public AuthenticationStandard(Type userType, Type logonParametersType) {
			UserType = userType;
			LogonParameters = Activator.CreateInstance(logonParametersType);
		}
		public Type UserType { get; }
		public object LogonParameters { get; }
		public object Authenticate(IObjectSpace objectSpace) {
			var parameters = (AuthenticationStandardLogonParameters)LogonParameters;
			var user = objectSpace.FindObject(UserType, new BinaryOperator("UserName", parameters.UserName ?? ""));
			bool active = user == null || !(UserType.GetProperty("IsActive")?.GetValue(user, null) is bool b) || b;
			if(user == null || !active || !(bool)UserType.GetMethod("ComparePassword").Invoke(user, new object[] { parameters.Password ?? "" }))
				throw new AuthenticationException(parameters.UserName, string.Format(HostTexts.Get("Login failed for '{0}'. Make sure your user name and password are correct."), parameters.UserName));
			return user;
		}
	}
	public interface ISecurityComplex {
		Type UserType { get; }
		Type RoleType { get; }
	}

	/// <summary>CurrentUserId(): the key of the user logged on through SecuritySystem.</summary>
	public class CurrentUserIdOperator : ICustomFunctionOperator {
		public const string OperatorName = "CurrentUserId";
		public string Name { get { return OperatorName; } }
		public object Evaluate(params object[] operands) { return SecuritySystem.CurrentUserId; }
		public Type ResultType(params Type[] operands) { return typeof(object); }
		public static void Register() { if(CriteriaOperator.GetCustomFunction(OperatorName) == null) CriteriaOperator.RegisterCustomFunction(new CurrentUserIdOperator()); }
	}

	/// <summary>Logs a user on and answers permission requests from the user's roles: through PermissionsExtractor
	/// and the part's processors (ServerPermissionPolicyRequestProcessor for type / object / member operations,
	/// NavigationPermissionRequestProcessor, ModelPermissionRequestProcessor). An administrative role is granted everything.</summary>
	public abstract partial class SecurityStrategy : ISecurityStrategyBase, ISelectDataSecurity, Adapters.IRequestSecurity {
		IPermissionDictionary permissions;
		ServerPermissionPolicyRequestProcessor processor;
		NavigationPermissionRequestProcessor navigation;
		ModelPermissionRequestProcessor model;
		IObjectSpace logonObjectSpace;
		protected SecurityStrategy(AuthenticationStandard authentication) { Authentication = authentication; }
		/// <summary>Level of the data-layer rules' log (SecurityRuleProvider); Off writes none.</summary>
		public static TraceLevel TraceLevel { get; set; } = TraceLevel.Off;
		public AuthenticationStandard Authentication { get; }
		public object LogonParameters { get { return Authentication.LogonParameters; } }
		public object User { get; private set; }
		public object UserId { get; private set; }
		public string UserName { get; private set; }
		public bool IsAuthenticated { get { return User != null; } }
		public IPermissionDictionary PermissionDictionary { get { return permissions; } }
		public bool IsAdministrator { get { return processor != null && processor.IsAdministrator; } }

		/// <summary>The types that permissions apply to: the registered persistent classes and entities.</summary>
		public static IEnumerable<Type> GetSecuredTypes() {
			return XafTypesInfo.Instance.PersistentTypes.Select(t => t.Type).ToList();
		}
		public static bool IsSecuredType(Type type) {
			return type != null && XafTypesInfo.Instance.FindTypeInfo(type)?.IsPersistent == true;
		}

		/// <summary>Authenticates the logon parameters; throws AuthenticationException (its Message for the user) when refused.</summary>
		public void Logon(IObjectSpace objectSpace) {
			var user = Authentication.Authenticate(objectSpace);
			permissions = PermissionsExtractor.GetPermissionDictionaryFromUser(user);
			processor = new ServerPermissionPolicyRequestProcessor(permissions);
			navigation = new NavigationPermissionRequestProcessor(processor, permissions, false);
			model = new ModelPermissionRequestProcessor(permissions);
			logonObjectSpace = objectSpace;
			User = user; UserId = objectSpace.GetKeyValue(user); UserName = ((IPermissionPolicyUser)user).UserName;
			CurrentUserIdOperator.Register();
			SecuritySystem.SetInstance(this);
		}
		public void Logoff() {
			User = null; UserId = null; UserName = null; permissions = null; processor = null; navigation = null; model = null;
			if(SecuritySystem.Instance == this) SecuritySystem.SetInstance(null);
		}

		/// <summary>PermissionRequest / ServerPermissionRequest (type, object, member), NavigationPermissionRequest or
		/// ModelOperationPermissionRequest; false while nobody is logged on.</summary>
		public bool IsGranted(IPermissionRequest permissionRequest) {
			if(!IsAuthenticated) return false;
			if(IsAdministrator) return true;
			switch(permissionRequest) {
				case PermissionRequest request: return new PermissionRequestProcessorWrapper(processor, request.ObjectSpace ?? logonObjectSpace).IsGranted(request);
				case NavigationPermissionRequest request: return navigation.IsGranted(request);
				case ModelOperationPermissionRequest request: return ((IPermissionRequestProcessor)model).IsGranted(request);
				default: return ((IPermissionRequestProcessor)processor).IsGranted(permissionRequest);
			}
		}
		/// <summary>For a host's XafApplication.IsGranted(type, obj, memberName, operation): the operation "EditModel" asks
		/// the model permission, the others the type, object or member permission.</summary>
		public bool IsGranted(Type type, object obj, string memberName, string operation) {
			return IsGranted(operation == "EditModel" ? (IPermissionRequest)new ModelOperationPermissionRequest() : new PermissionRequest(null, type, operation, obj, memberName));
		}
		/// <summary>Criteria texts that the objects of the type the user may read fit (all of them); none for an administrator.</summary>
		public IList<string> GetObjectCriteria(Type type) { return IsAdministrator || processor == null ? new string[0] : processor.GetObjectCriteria(type); }
		public IList<string> GetMemberCriteria(Type type, string memberName) { return IsAdministrator || processor == null ? new string[0] : processor.GetMemberCriteria(type, memberName); }
	}

	public class SecurityStrategyComplex : SecurityStrategy, ISecurityComplex {
		public SecurityStrategyComplex(Type userType, Type roleType, AuthenticationStandard authentication) : base(authentication) { UserType = userType; RoleType = roleType; }
		public Type UserType { get; }
		public Type RoleType { get; }
	}
}
