// Stand-in for the security contracts of the application framework core (DevExpress.ExpressApp, .Security) that
// the host and the security part (002) share: the strategy a host logs on through, permission requests, the
// current-user access point, data-view records; and the instance side of DevExpress.Persistent.Base.Tracing.
using System;

namespace DevExpress.ExpressApp.Security {
	public interface ISecurityRole {
		string Name { get; }
	}
	public interface IPermissionRequest {
		object GetHashObject();
	}
	/// <summary>What a host sets as its security: logs a user on and answers permission requests.</summary>
	public interface ISecurityStrategyBase {
		/// <summary>The object the logon window edits (for standard authentication: UserName, Password).</summary>
		object LogonParameters { get; }
		object User { get; }
		object UserId { get; }
		string UserName { get; }
		bool IsAuthenticated { get; }
		/// <summary>Checks the logon parameters against the users in the object space; throws with a message on failure.</summary>
		void Logon(IObjectSpace objectSpace);
		void Logoff();
		bool IsGranted(IPermissionRequest permissionRequest);
		/// <summary>The type, object or member operation; "EditModel" asks for the model.</summary>
		bool IsGranted(Type type, object obj, string memberName, string operation);
	}
	/// <summary>May the user do the operation on the type, the object or its member?</summary>
	public class PermissionRequest : IPermissionRequest {
		public PermissionRequest(IObjectSpace objectSpace, Type objectType, string operation, object targetObject = null, string memberName = null) {
			ObjectSpace = objectSpace; ObjectType = objectType; Operation = operation; TargetObject = targetObject; MemberName = memberName;
		}
		public IObjectSpace ObjectSpace { get; }
		public Type ObjectType { get; }
		public string Operation { get; }
		public object TargetObject { get; }
		public string MemberName { get; }
		public virtual object GetHashObject() { return ObjectType?.FullName + "|" + Operation + "|" + MemberName + "|" + (TargetObject == null ? "" : DevExpress.Xpo.Session.GetKeyValue(TargetObject)); }
	}
	/// <summary>May the user open the navigation item with this model path (e.g. Application/NavigationItems/Items/Default/Items/MyDetails)?</summary>
	public class NavigationPermissionRequest : IPermissionRequest {
		public NavigationPermissionRequest(string itemPath, Type targetType, object targetObject, IObjectSpace objectSpace) {
			ItemPath = itemPath; TargetType = targetType; TargetObject = targetObject; ObjectSpace = objectSpace;
		}
		public NavigationPermissionRequest(string itemPath) : this(itemPath, null, null, null) { }
		public string ItemPath { get; }
		public Type TargetType { get; }
		public object TargetObject { get; }
		public IObjectSpace ObjectSpace { get; }
		public object GetHashObject() { return "Navigate|" + ItemPath; }
	}
	/// <summary>May the user edit the application model?</summary>
	public class ModelOperationPermissionRequest : IPermissionRequest {
		public object GetHashObject() { return GetType().FullName; }
	}
}

namespace DevExpress.ExpressApp {
	/// <summary>The security the current user was logged on through.</summary>
	public static class SecuritySystem {
		public static Security.ISecurityStrategyBase Instance { get; private set; }
		public static void SetInstance(Security.ISecurityStrategyBase instance) { Instance = instance; }
		public static object CurrentUser { get { return Instance?.User; } }
		public static object CurrentUserId { get { return Instance?.UserId; } }
		public static string CurrentUserName { get { return Instance?.UserName; } }
	}
	/// <summary>A row of a data view that stands in for an object of ObjectType with the key ObjectKey.</summary>
	public class XafDataViewRecord {
		public XafDataViewRecord(Type objectType, object objectKey) { ObjectType = objectType; ObjectKey = objectKey; }
		public Type ObjectType { get; }
		public object ObjectKey { get; }
	}
	public class XafInstantFeedbackRecord : XafDataViewRecord {
		public XafInstantFeedbackRecord(Type objectType, object objectKey) : base(objectType, objectKey) { }
	}
}

namespace DevExpress.Persistent.Base {
	/// <summary>The log's instance side that the security part writes warnings and verbose text through.</summary>
	public partial class Tracing {
		public static Tracing Tracer { get; } = new Tracing();
		public void LogVerboseText(string text) { LogText(text); }
		public void LogWarning(string format, params object[] args) { LogText(string.Format(format, args)); }
		public static string FormatExceptionReportDefault(Exception exception) { return exception.ToString(); }
	}
}
