// Stand-in for the parts of DevExpress.Xpo (class and member metadata, the data-layer security rule contracts,
// the secured session layer), of DevExpress.ExpressApp.Xpo (nested object spaces, the entity store) and of
// DevExpress.ExpressApp.MiddleTier (loggers) that the security part uses.
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;

namespace DevExpress.Xpo.Metadata {
	public class XPDictionary {
		public XPClassInfo GetClassInfo(Type classType) { return new XPClassInfo(this, classType); }
	}
	public class XPClassInfo {
		public XPClassInfo(XPDictionary dictionary, Type classType) { Dictionary = dictionary; ClassType = classType; }
		public XPDictionary Dictionary { get; }
		public Type ClassType { get; }
		public string FullName { get { return ClassType.FullName; } }
		public XPMemberInfo GetMember(string name) { return new XPMemberInfo(this, name); }
		public override string ToString() { return FullName; }
	}
	public class XPMemberInfo {
		public XPMemberInfo(XPClassInfo owner, string name) { Owner = owner; Name = name; }
		public XPClassInfo Owner { get; }
		public string Name { get; }
		public override string ToString() { return Owner + "." + Name; }
	}
}

namespace DevExpress.Xpo {
	using DevExpress.Xpo.Metadata;
	/// <summary>The session a data-layer security rule works for.</summary>
	public class SecurityContext {
		public SecurityContext(Session session) { Session = session; }
		public Session Session { get; }
	}
	/// <summary>Decides, in the data layer, which objects and members a session may select, save and delete.</summary>
	public interface ISecurityRule {
		bool GetSelectFilterCriteria(SecurityContext context, XPClassInfo classInfo, out CriteriaOperator criteria);
		bool GetSelectMemberExpression(SecurityContext context, XPClassInfo classInfo, XPMemberInfo memberInfo, out CriteriaOperator expression);
		bool GetMemberExpression(SecurityContext context, XPClassInfo classInfo, XPMemberInfo memberInfo, out CriteriaOperator expression);
		bool ValidateObjectOnSelect(SecurityContext context, XPClassInfo classInfo, object realObjectOnLoad);
		bool ValidateObjectOnSave(SecurityContext context, object targetObject);
		bool ValidateObjectOnDelete(SecurityContext context, XPClassInfo classInfo, object realObjectOnLoad);
		bool ValidateMemberOnSave(SecurityContext context, XPMemberInfo memberInfo, object targetObject);
		bool IsDoNotSaveMember(SecurityContext context, object theObject, XPMemberInfo memberInfo, object value, object valueOnLoad);
	}
	public interface ISecurityRule2 : ISecurityRule { }
	public interface ISecurityRuleProvider {
		ISecurityRule GetRule(XPClassInfo classInfo);
	}
	public interface ISecurityRuleProvider2 {
		ISecurityRule2 GetRule(XPClassInfo classInfo);
		bool Enabled { get; }
	}
	public interface IGenericSecurityRule { }
	/// <summary>A layer between a secured session and its parent session; it keeps the rules it was given.</summary>
	public class SessionObjectLayer {
		public SessionObjectLayer(Session parentSession, bool throughCommitMode, IGenericSecurityRule genericSecurityRule, ISecurityRuleProvider securityRuleProvider, object securityCustomContext) {
			ParentSession = parentSession; ThroughCommitMode = throughCommitMode; GenericSecurityRule = genericSecurityRule; RuleProvider = securityRuleProvider; SecurityCustomContext = securityCustomContext;
		}
		public Session ParentSession { get; }
		public bool ThroughCommitMode { get; }
		public IGenericSecurityRule GenericSecurityRule { get; }
		public object SecurityCustomContext { get; }
		protected ISecurityRuleProvider RuleProvider { get; }
		protected virtual bool AllowICommandChannelDoWithSecurityContext { get { return false; } }
		/// <summary>Whether commands may be sent to the parent with the security context.</summary>
		public bool CanDoWithSecurityContext { get { return AllowICommandChannelDoWithSecurityContext; } }
	}
}
namespace DevExpress.Xpo.DB.Helpers { class NamespaceMarker { } }
namespace DevExpress.Xpo.Metadata.Helpers { class NamespaceMarker { } }

namespace DevExpress.ExpressApp.Xpo {
	/// <summary>Where the Xpo class metadata of an application comes from (here: the types info).</summary>
	public class XpoTypeInfoSource {
		public XpoTypeInfoSource(ITypesInfo typesInfo) { TypesInfo = typesInfo; }
		public ITypesInfo TypesInfo { get; }
	}
	/// <summary>The entity types an object space provider stores.</summary>
	public class EntityStore {
		public IEnumerable<Type> RegisteredEntities { get { return XafTypesInfo.Instance.PersistentTypes.Select(t => t.Type).ToList(); } }
		/// <summary>The registered type that objects of this type are stored as: the domain component of a generated class.</summary>
		public Type GetOriginalType(Type type) {
			var info = XafTypesInfo.Instance.FindTypeInfo(type);
			return XafTypesInfo.Instance.PersistentTypes.FirstOrDefault(t => t.Type == type || t.EntityType == type)?.Type ?? info?.Type;
		}
	}
}

namespace DevExpress.ExpressApp {
	public interface INestedObjectSpace : IObjectSpace {
		IObjectSpace ParentObjectSpace { get; }
	}
	public static class NestedObjectSpaceExtensions {
		/// <summary>An object space of its own over the same database, tied to the parent.</summary>
		public static IObjectSpace CreateNestedObjectSpace(this IObjectSpace parent) {
			return new Xpo.NestedObjectSpace(parent, new DevExpress.Xpo.UnitOfWork(((Xpo.XPObjectSpace)parent).Session.ConnectionString));
		}
	}
}
namespace DevExpress.ExpressApp.Xpo {
	public class NestedObjectSpace : XPObjectSpace, INestedObjectSpace {
		public NestedObjectSpace(IObjectSpace parent, DevExpress.Xpo.UnitOfWork session) : base(session) { ParentObjectSpace = parent; }
		public IObjectSpace ParentObjectSpace { get; }
	}
}

namespace DevExpress.ExpressApp.MiddleTier {
	public enum LogLevel { None, Error, Warning, Info, Verbose }
	public interface ILogger {
		void Log(string message, LogLevel level);
	}
	public static class Logger {
		/// <summary>The shared logger; writes through System.Diagnostics.Trace.</summary>
		public static ILogger Instance { get; set; } = new TraceLogger();
		public static LogLevel ConvertToLogLevel(System.Diagnostics.TraceLevel level) { return (LogLevel)(int)level; }
		class TraceLogger : ILogger {
			public void Log(string message, LogLevel level) { System.Diagnostics.Trace.WriteLine(message, level.ToString()); }
		}
	}
	/// <summary>Passes on the messages up to its level.</summary>
	public class FilterLogger : ILogger {
		readonly LogLevel level;
		readonly ILogger target;
		public FilterLogger(LogLevel level, ILogger target) { this.level = level; this.target = target; }
		public void Log(string message, LogLevel messageLevel) { if(messageLevel != LogLevel.None && messageLevel <= level) target.Log(message, messageLevel); }
	}
}

namespace DevExpress.ExpressApp.Localization {
	public interface IXafResourceManagerParameters {
		string Name { get; }
		string BaseName { get; }
	}
	public class XafResourceManagerParameters : IXafResourceManagerParameters {
		public XafResourceManagerParameters(string name, string baseName, string prefix, System.Reflection.Assembly assembly) { Name = name; BaseName = baseName; Prefix = prefix; Assembly = assembly; }
		public string Name { get; }
		public string BaseName { get; }
		public string Prefix { get; }
		public System.Reflection.Assembly Assembly { get; }
	}
	/// <summary>Texts of an enum of message ids: from the resource the parameters name when the assembly has it,
	/// else the id's Description attribute, else its name.</summary>
	public abstract class XafResourceLocalizer<T> where T : struct {
		protected abstract IXafResourceManagerParameters GetXafResourceManagerParameters();
		public string GetLocalizedString(T id) {
			var p = GetXafResourceManagerParameters() as XafResourceManagerParameters;
			string text = null;
			if(p?.Assembly != null && p.Assembly.GetManifestResourceNames().Contains(p.BaseName + ".resources"))
				text = new System.Resources.ResourceManager(p.BaseName, p.Assembly).GetString(id.ToString());
			var field = typeof(T).GetField(id.ToString());
			var description = field?.GetCustomAttributes(typeof(System.ComponentModel.DescriptionAttribute), false).Cast<System.ComponentModel.DescriptionAttribute>().FirstOrDefault();
			return text ?? description?.Description ?? id.ToString();
		}
		public string GetLocalizedString(T id, params object[] args) { return string.Format(GetLocalizedString(id), args); }
	}
}
