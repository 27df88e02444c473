// Stand-in for the data-layer part of the security library (DevExpress.ExpressApp.Security and .ClientServer):
// the security rule base SecurityRule2 (whose internal members the part's SecurityRule2Logger overrides), the
// plain rule and its logging variant, log helpers and message ids, the adapters' contracts and the secured
// object space provider.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.MiddleTier;
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;

namespace DevExpress.ExpressApp.Security {
	/// <summary>What the data-layer rules ask: the read criteria and the grant decision of the logged-on user.</summary>
	public interface ISelectDataSecurity : ISecurityCriteriaProvider2 {
		bool IsGranted(IPermissionRequest permissionRequest);
	}
	public enum ServerSecurityLogMessagesId {
		[Description("The type of the target object is not compatible with the type of the request.")] IncompatibleTypes,
		[Description("Cannot obtain the type of the request.")] CannotObtainType,
		[Description("The Navigate operation cannot be used with a member.")] MemberNavigate,
		[Description("Cannot find the type info of {0}.")] CannotFindTypeInfo,
	}
	public enum ServerLogMessagesId {
		[Description("Operation {0} started.")] OperationBegin,
		[Description("Operation {0} returned {1}.")] OperationEnd,
	}
	public class Arg {
		public Arg(string name, object value) { Name = name; Value = value; }
		public string Name { get; }
		public object Value { get; }
		public override string ToString() { return Name + " = " + (Value ?? "null"); }
	}
	public static class SecurityLogHelper {
		public static void ReportOperationBegin(string operation, ILogger logger, params Arg[] args) {
			logger.Log(ServerDataLogLocalizer.Active.GetLocalizedString(ServerLogMessagesId.OperationBegin, operation) + " " + string.Join(", ", args.Select(a => a.ToString())), LogLevel.Verbose);
		}
		public static void ReportOperationEnd(string operation, object result, ILogger logger) {
			logger.Log(ServerDataLogLocalizer.Active.GetLocalizedString(ServerLogMessagesId.OperationEnd, operation, result), LogLevel.Verbose);
		}
	}
	public static class LoggerHelper {
		/// <summary>Makes sure a shared logger is there before a rule logs to it.</summary>
		public static void CheckModeAndRegistryLogger() { if(Logger.Instance == null) Logger.Instance = new FilterLogger(LogLevel.Verbose, null); }
	}
	public enum ObjectAccess { NoAccess = 0, Read = 1, Write = 2, Create = 4, Delete = 8, Navigate = 16, ReadWriteAccess = 3, ChangeAccess = 14, AllAccess = 31 }
	public static class PermissionTargetBusinessClassListConverter {
		public static string CommonBaseObjectTypeCaption = "All business classes";
		public static string PersistentBaseObjectTypeCaption = "All persistent business classes";
	}
}

namespace DevExpress.ExpressApp.Security.ClientServer {
	/// <summary>The data-layer rule: which objects and members the logged-on user may select, save and delete,
	/// decided by the ISelectDataSecurity it was made with.</summary>
	public class SecurityRule2 : ISecurityRule2 {
		public SecurityRule2(XPDictionary dictionary, ISelectDataSecurity security) { Dictionary = dictionary; Security = security; }
		public XPDictionary Dictionary { get; }
		public ISelectDataSecurity Security { get; }
		static CriteriaOperator Join(IEnumerable<string> criteria) { return CriteriaOperator.And(criteria.Select(c => CriteriaOperator.Parse(c)).ToArray()); }
		public virtual bool GetSelectFilterCriteria(SecurityContext context, XPClassInfo classInfo, out CriteriaOperator criteria) {
			criteria = Join(Security.GetObjectCriteria(classInfo.ClassType));
			return !ReferenceEquals(criteria, null);
		}
		public virtual bool GetSelectMemberExpression(SecurityContext context, XPClassInfo classInfo, XPMemberInfo memberInfo, out CriteriaOperator expression) {
			expression = Join(Security.GetMemberCriteria(classInfo.ClassType, memberInfo.Name));
			return !ReferenceEquals(expression, null);
		}
		public virtual bool GetMemberExpression(SecurityContext context, XPClassInfo classInfo, XPMemberInfo memberInfo, out CriteriaOperator expression) {
			return GetSelectMemberExpression(context, classInfo, memberInfo, out expression);
		}
		public virtual bool ValidateObjectOnSelect(SecurityContext context, XPClassInfo classInfo, object realObjectOnLoad) {
			return IsGranted(context, realObjectOnLoad, null, SecurityOperations.Read, false);
		}
		public virtual bool ValidateObjectOnSave(SecurityContext context, object targetObject) {
			bool isNew = context?.Session != null && context.Session.IsNewObject(targetObject);
			return isNew ? Security.IsGranted(new ServerPermissionRequest(targetObject.GetType(), null, null, SecurityOperations.Create, Evaluator(targetObject)))
				: IsGranted(context, targetObject, null, SecurityOperations.Write, false);
		}
		public virtual bool ValidateObjectOnDelete(SecurityContext context, XPClassInfo classInfo, object realObjectOnLoad) {
			return IsGranted(context, realObjectOnLoad, null, SecurityOperations.Delete, false);
		}
		public virtual bool ValidateMemberOnSave(SecurityContext context, XPMemberInfo memberInfo, object targetObject) {
			return IsGranted(context, targetObject, memberInfo.Name, SecurityOperations.Write, false);
		}
		/// <summary>A member the user may not read was loaded without its value, so it is not saved back.</summary>
		public virtual bool IsDoNotSaveMember(SecurityContext context, object theObject, XPMemberInfo memberInfo, object value, object valueOnLoad) {
			return !IsGranted(context, theObject, memberInfo.Name, SecurityOperations.Read, false);
		}
		internal virtual bool IsGranted(SecurityContext context, object targetObject, string memberName, string operation, bool isParentSession) {
			return Security.IsGranted(new ServerPermissionRequest(targetObject.GetType(), targetObject, memberName, operation, Evaluator(targetObject)));
		}
		/// <summary>Link objects of many-to-many associations; this store keeps links in tables of their own, so there are none.</summary>
		internal virtual bool IsIntermediateObject(object theObject, out object leftObject, out object rightObject) {
			leftObject = rightObject = null;
			return theObject != null && IsIntermediateObjectType(theObject.GetType());
		}
		/// <summary>
		/// Always false in this stub, so IsIntermediateObject and
		/// TryGetIsGrantedForIntermediateObject always return false and never check the two linked
		/// objects; XPO itself does create intermediate objects for many-to-many associations that
		/// have no explicit link class.
		/// </summary>
		internal virtual bool IsIntermediateObjectType(Type type) { return false; }
		internal virtual bool IsSharedPartType(Type type) { return false; }
		internal virtual bool TryGetIsGrantedForIntermediateObject(SecurityContext context, object targetObject, string operation, bool isParentSession, out bool isGranted) {
			isGranted = false;
			if(!IsIntermediateObject(targetObject, out object left, out object right)) return false;
			isGranted = IsGranted(context, left, null, operation, isParentSession) && IsGranted(context, right, null, operation, isParentSession);
			return true;
		}
		internal virtual bool TryGetIsGrantedForSharedPart(SecurityContext context, object targetObject, string memberName, string operation, bool isParentSession, out bool isGranted) {
			isGranted = false;
			return targetObject != null && IsSharedPartType(targetObject.GetType());
		}
		static ISecurityExpressionEvaluator Evaluator(object obj) { return new SecurityExpressionEvaluator(Xpo.XPObjectSpace.FindObjectSpaceByObject(obj)); }
	}
	public class SecurityRule : SecurityRule2 {
		public SecurityRule(XPDictionary dictionary, ISelectDataSecurity security, object customContext) : base(dictionary, security) { }
	}
	public class SecurityRuleLogger : SecurityRule2Logger {
		public SecurityRuleLogger(XPDictionary dictionary, ISelectDataSecurity security, ILogger logger, object customContext) : base(dictionary, security, logger) { }
	}
	/// <summary>An object space provider whose object spaces go through the security.</summary>
	public class SecuredObjectSpaceProvider : Xpo.XPObjectSpaceProvider {
		public SecuredObjectSpaceProvider(ISelectDataSecurity security, string connectionString) : base(connectionString) { Security = security; }
		public ISelectDataSecurity Security { get; }
		public DC.ITypesInfo TypesInfo { get { return DC.XafTypesInfo.Instance; } }
		public Xpo.XpoTypeInfoSource XpoTypeInfoSource { get; } = new Xpo.XpoTypeInfoSource(DC.XafTypesInfo.Instance);
		/// <summary>The data layer: here the connection string of the SQLite file.</summary>
		public string DataLayer { get { return ConnectionString; } }
	}
}

namespace DevExpress.ExpressApp.Security.Adapters {
	public interface IRequestSecurity {
		bool IsGranted(IPermissionRequest permissionRequest);
	}
	public interface ISecurityAdapter {
		bool IsGranted(IRequestSecurity requestSecurity, IObjectSpace objectSpace, Type objectType, object targetObject, string memberName, string operation, out bool handled);
	}
	public interface ISupportPermissions {
		IPermissionDictionary PermissionDictionary { get; set; }
	}
	public interface IRealObjectProvider {
		IObjectSpace GetRealObjectSpace(IObjectSpace objectSpace);
		object GetRealObject(object targetObject, IObjectSpace realObjectSpace);
	}
	/// <summary>Finds the persistent object behind a data-view record, in an object space of its own.</summary>
	public static class IsGrantedAdapter {
		public static IObjectSpace GetRealObjectSpace(IObjectSpace objectSpace) { return new Xpo.XPObjectSpace(new UnitOfWork(((Xpo.XPObjectSpace)objectSpace).Session.ConnectionString)); }
		public static object GetRealObject(object targetObject, IObjectSpace realObjectSpace) {
			return targetObject is XafDataViewRecord record ? realObjectSpace.GetObjectByKey(record.ObjectType, record.ObjectKey) : realObjectSpace.GetObject(targetObject);
		}
	}
}
