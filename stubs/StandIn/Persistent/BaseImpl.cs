// Stand-in for DevExpress.Persistent.BaseImpl: the persistent base classes, file data, audit and model-difference
// classes, and the permission-policy users, roles and permission objects.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using DevExpress.Persistent.Base;
using DevExpress.Xpo;

namespace DevExpress.Persistent.BaseImpl {
	public enum OidInitializationMode { AfterConstruction = 0, OnSaving = 1 }

	/// <summary>A persistent object keyed by a Guid Oid, given after construction or on saving as the mode says.</summary>
	public class BaseObject : XPCustomObject {
		public static OidInitializationMode OidInitializationMode = OidInitializationMode.AfterConstruction;
		public BaseObject(Session session) : base(session) { }
		[Key, System.ComponentModel.Browsable(false)]
		public Guid Oid {
			get { return GetPropertyValue<Guid>("Oid"); }
			set { SetPropertyValue("Oid", value); }
		}
		public override void AfterConstruction() {
			base.AfterConstruction();
			if(OidInitializationMode == OidInitializationMode.AfterConstruction) Values["Oid"] = Guid.NewGuid();
		}
		protected internal override void OnSaving() {
			base.OnSaving();
			if(Oid == Guid.Empty) Values["Oid"] = Guid.NewGuid();
		}
	}

	public class FileData : BaseObject, IFileData, IEmptyCheckable {
		public FileData(Session session) : base(session) { }
		public string FileName { get { return GetPropertyValue<string>("FileName"); } set { SetPropertyValue("FileName", value); } }
		public int Size { get { return GetPropertyValue<int>("Size"); } set { SetPropertyValue("Size", value); } }
		[Delayed]
		public byte[] Content { get { return GetPropertyValue<byte[]>("Content"); } set { SetPropertyValue("Content", value); } }
		public bool IsEmpty { get { return Content == null || Content.Length == 0; } }
		public void LoadFromStream(string fileName, Stream stream) {
			using(var buffer = new MemoryStream()) { stream.CopyTo(buffer); Content = buffer.ToArray(); }
			FileName = fileName; Size = Content.Length;
		}
		public void SaveToStream(Stream stream) { if(Content != null) stream.Write(Content, 0, Content.Length); }
		public void Clear() { Content = null; FileName = string.Empty; Size = 0; }
	}
	public abstract class FileAttachmentBase : BaseObject {
		protected FileAttachmentBase(Session session) : base(session) { }
		[Aggregated]
		public FileData File { get { return GetPropertyValue<FileData>("File"); } set { SetPropertyValue("File", value); } }
	}
	public class AuditedObjectWeakReference : BaseObject {
		public AuditedObjectWeakReference(Session session) : base(session) { }
		public string TargetType { get { return GetPropertyValue<string>("TargetType"); } set { SetPropertyValue("TargetType", value); } }
		public string TargetKey { get { return GetPropertyValue<string>("TargetKey"); } set { SetPropertyValue("TargetKey", value); } }
	}
	public class AuditDataItemPersistent : BaseObject {
		public AuditDataItemPersistent(Session session) : base(session) { }
		public DateTime ModifiedOn { get { return GetPropertyValue<DateTime>("ModifiedOn"); } set { SetPropertyValue("ModifiedOn", value); } }
		public string OperationType { get { return GetPropertyValue<string>("OperationType"); } set { SetPropertyValue("OperationType", value); } }
		public string UserName { get { return GetPropertyValue<string>("UserName"); } set { SetPropertyValue("UserName", value); } }
		public string PropertyName { get { return GetPropertyValue<string>("PropertyName"); } set { SetPropertyValue("PropertyName", value); } }
		public string OldValue { get { return GetPropertyValue<string>("OldValue"); } set { SetPropertyValue("OldValue", value); } }
		public string NewValue { get { return GetPropertyValue<string>("NewValue"); } set { SetPropertyValue("NewValue", value); } }
		public AuditedObjectWeakReference AuditedObject { get { return GetPropertyValue<AuditedObjectWeakReference>("AuditedObject"); } set { SetPropertyValue("AuditedObject", value); } }
	}

	/// <summary>A user's (or the shared) stored changes to the application model.</summary>
	public class ModelDifference : BaseObject {
		public ModelDifference(Session session) : base(session) { }
		public string UserId { get { return GetPropertyValue<string>("UserId"); } set { SetPropertyValue("UserId", value); } }
		public string ContextId { get { return GetPropertyValue<string>("ContextId"); } set { SetPropertyValue("ContextId", value); } }
		public int Version { get { return GetPropertyValue<int>("Version"); } set { SetPropertyValue("Version", value); } }
		[Association("ModelDifference-Aspects"), Aggregated]
		public XPCollection<ModelDifferenceAspect> Aspects { get { return GetCollection<ModelDifferenceAspect>("Aspects"); } }
	}
	public class ModelDifferenceAspect : BaseObject {
		public ModelDifferenceAspect(Session session) : base(session) { }
		public string Name { get { return GetPropertyValue<string>("Name"); } set { SetPropertyValue("Name", value); } }
		public string Xml { get { return GetPropertyValue<string>("Xml"); } set { SetPropertyValue("Xml", value); } }
		[Association("ModelDifference-Aspects")]
		public ModelDifference Owner { get { return GetPropertyValue<ModelDifference>("Owner"); } set { SetPropertyValue("Owner", value); } }
	}
}

namespace DevExpress.Persistent.BaseImpl.PermissionPolicy {
	public class PermissionPolicyUser : BaseObject, IPermissionPolicyUser {
		public PermissionPolicyUser(Session session) : base(session) { }
		public override void AfterConstruction() { base.AfterConstruction(); IsActive = true; }
		public string UserName { get { return GetPropertyValue<string>("UserName"); } set { SetPropertyValue("UserName", value); } }
		public bool IsActive { get { return GetPropertyValue<bool>("IsActive"); } set { SetPropertyValue("IsActive", value); } }
		public bool ChangePasswordOnFirstLogon { get { return GetPropertyValue<bool>("ChangePasswordOnFirstLogon"); } set { SetPropertyValue("ChangePasswordOnFirstLogon", value); } }
		[System.ComponentModel.Browsable(false)]
		public string StoredPassword { get { return GetPropertyValue<string>("StoredPassword"); } set { SetPropertyValue("StoredPassword", value); } }
		[Association("PermissionPolicyUsers-PermissionPolicyRoles")]
		public XPCollection<PermissionPolicyRole> Roles { get { return GetCollection<PermissionPolicyRole>("Roles"); } }
		IEnumerable<IPermissionPolicyRole> IPermissionPolicyUser.Roles { get { return Roles.Cast<IPermissionPolicyRole>(); } }
		/// <summary>Stores a salted SHA-256 hash of the password.</summary>
		public void SetPassword(string password) { StoredPassword = Hash(Guid.NewGuid().ToString("N"), password ?? string.Empty); }
		/// <summary>
		/// This stub's own password format is the salt, a '$' and the Base64 SHA-256 of salt plus
		/// password, as SetPassword writes it and this method splits it back apart. The public
		/// PermissionPolicyUser instead hashes and verifies through PasswordCryptographer, so a
		/// StoredPassword written by one is not accepted by the other.
		/// </summary>
		public bool ComparePassword(string password) {
			var stored = StoredPassword;
			if(string.IsNullOrEmpty(stored)) return string.IsNullOrEmpty(password);
			return Hash(stored.Split('$')[0], password ?? string.Empty) == stored;
		}
		static string Hash(string salt, string password) {
			using(var sha = SHA256.Create()) return salt + "$" + Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(salt + password)));
		}
	}

	public class PermissionPolicyRole : BaseObject, IPermissionPolicyRole, INavigationPermissions, DevExpress.ExpressApp.Security.ISecurityRole {
		public PermissionPolicyRole(Session session) : base(session) { }
		public string Name { get { return GetPropertyValue<string>("Name"); } set { SetPropertyValue("Name", value); } }
		public bool IsAdministrative { get { return GetPropertyValue<bool>("IsAdministrative"); } set { SetPropertyValue("IsAdministrative", value); } }
		public bool CanEditModel { get { return GetPropertyValue<bool>("CanEditModel"); } set { SetPropertyValue("CanEditModel", value); } }
		public SecurityPermissionPolicy PermissionPolicy { get { return GetPropertyValue<SecurityPermissionPolicy>("PermissionPolicy"); } set { SetPropertyValue("PermissionPolicy", value); } }
		[Association("PermissionPolicyUsers-PermissionPolicyRoles")]
		public XPCollection<PermissionPolicyUser> Users { get { return GetCollection<PermissionPolicyUser>("Users"); } }
		[Association("PermissionPolicyRole-TypePermissions"), Aggregated]
		public XPCollection<PermissionPolicyTypePermissionObject> TypePermissions { get { return GetCollection<PermissionPolicyTypePermissionObject>("TypePermissions"); } }
		[Association("PermissionPolicyRole-NavigationPermissions"), Aggregated]
		public XPCollection<PermissionPolicyNavigationPermissionObject> NavigationPermissions { get { return GetCollection<PermissionPolicyNavigationPermissionObject>("NavigationPermissions"); } }
		IEnumerable<IPermissionPolicyTypePermissionObject> IPermissionPolicyRole.TypePermissions { get { return TypePermissions.Cast<IPermissionPolicyTypePermissionObject>(); } }
		IEnumerable<IPermissionPolicyNavigationPermissionObject> INavigationPermissions.NavigationPermissions { get { return NavigationPermissions.Cast<IPermissionPolicyNavigationPermissionObject>(); } }
		public IPermissionPolicyTypePermissionObject CreateTypePermissionObject(Type targetType) {
			var permission = new PermissionPolicyTypePermissionObject(Session) { TargetType = targetType };
			TypePermissions.Add(permission);
			return permission;
		}
		public IPermissionPolicyNavigationPermissionObject CreateNavigationPermissionObject(string itemPath) {
			var permission = new PermissionPolicyNavigationPermissionObject(Session) { ItemPath = itemPath };
			NavigationPermissions.Add(permission);
			return permission;
		}
	}

	public class PermissionPolicyTypePermissionObject : BaseObject, IPermissionPolicyTypePermissionObject {
		public PermissionPolicyTypePermissionObject(Session session) : base(session) { }
		[Association("PermissionPolicyRole-TypePermissions")]
		public PermissionPolicyRole Role { get { return GetPropertyValue<PermissionPolicyRole>("Role"); } set { SetPropertyValue("Role", value); } }
		IPermissionPolicyRole IPermissionPolicyTypePermissionObject.Role { get { return Role; } }
		public Type TargetType { get { return GetPropertyValue<Type>("TargetType"); } set { SetPropertyValue("TargetType", value); } }
		public SecurityPermissionState? ReadState { get { return GetPropertyValue<SecurityPermissionState?>("ReadState"); } set { SetPropertyValue("ReadState", value); } }
		public SecurityPermissionState? WriteState { get { return GetPropertyValue<SecurityPermissionState?>("WriteState"); } set { SetPropertyValue("WriteState", value); } }
		public SecurityPermissionState? CreateState { get { return GetPropertyValue<SecurityPermissionState?>("CreateState"); } set { SetPropertyValue("CreateState", value); } }
		public SecurityPermissionState? DeleteState { get { return GetPropertyValue<SecurityPermissionState?>("DeleteState"); } set { SetPropertyValue("DeleteState", value); } }
		public SecurityPermissionState? NavigateState { get { return GetPropertyValue<SecurityPermissionState?>("NavigateState"); } set { SetPropertyValue("NavigateState", value); } }
		[Association("TypePermission-ObjectPermissions"), Aggregated]
		public XPCollection<PermissionPolicyObjectPermissionsObject> ObjectPermissions { get { return GetCollection<PermissionPolicyObjectPermissionsObject>("ObjectPermissions"); } }
		[Association("TypePermission-MemberPermissions"), Aggregated]
		public XPCollection<PermissionPolicyMemberPermissionsObject> MemberPermissions { get { return GetCollection<PermissionPolicyMemberPermissionsObject>("MemberPermissions"); } }
		IEnumerable<IPermissionPolicyObjectPermissionsObject> IPermissionPolicyTypePermissionObject.ObjectPermissions { get { return ObjectPermissions.Cast<IPermissionPolicyObjectPermissionsObject>(); } }
		IEnumerable<IPermissionPolicyMemberPermissionsObject> IPermissionPolicyTypePermissionObject.MemberPermissions { get { return MemberPermissions.Cast<IPermissionPolicyMemberPermissionsObject>(); } }
		public IPermissionPolicyObjectPermissionsObject CreateObjectPermission() {
			var permission = new PermissionPolicyObjectPermissionsObject(Session);
			ObjectPermissions.Add(permission);
			return permission;
		}
		public IPermissionPolicyMemberPermissionsObject CreateMemberPermission() {
			var permission = new PermissionPolicyMemberPermissionsObject(Session);
			MemberPermissions.Add(permission);
			return permission;
		}
	}

	public class PermissionPolicyObjectPermissionsObject : BaseObject, IPermissionPolicyObjectPermissionsObject {
		public PermissionPolicyObjectPermissionsObject(Session session) : base(session) { }
		[Association("TypePermission-ObjectPermissions")]
		public PermissionPolicyTypePermissionObject TypePermissionObject { get { return GetPropertyValue<PermissionPolicyTypePermissionObject>("TypePermissionObject"); } set { SetPropertyValue("TypePermissionObject", value); } }
		IPermissionPolicyTypePermissionObject IPermissionPolicyObjectPermissionsObject.TypePermissionObject { get { return TypePermissionObject; } }
		public string Criteria { get { return GetPropertyValue<string>("Criteria"); } set { SetPropertyValue("Criteria", value); } }
		public SecurityPermissionState? ReadState { get { return GetPropertyValue<SecurityPermissionState?>("ReadState"); } set { SetPropertyValue("ReadState", value); } }
		public SecurityPermissionState? WriteState { get { return GetPropertyValue<SecurityPermissionState?>("WriteState"); } set { SetPropertyValue("WriteState", value); } }
		public SecurityPermissionState? DeleteState { get { return GetPropertyValue<SecurityPermissionState?>("DeleteState"); } set { SetPropertyValue("DeleteState", value); } }
		public SecurityPermissionState? NavigateState { get { return GetPropertyValue<SecurityPermissionState?>("NavigateState"); } set { SetPropertyValue("NavigateState", value); } }
	}

	public class PermissionPolicyMemberPermissionsObject : BaseObject, IPermissionPolicyMemberPermissionsObject {
		public PermissionPolicyMemberPermissionsObject(Session session) : base(session) { }
		[Association("TypePermission-MemberPermissions")]
		public PermissionPolicyTypePermissionObject TypePermissionObject { get { return GetPropertyValue<PermissionPolicyTypePermissionObject>("TypePermissionObject"); } set { SetPropertyValue("TypePermissionObject", value); } }
		IPermissionPolicyTypePermissionObject IPermissionPolicyMemberPermissionsObject.TypePermissionObject { get { return TypePermissionObject; } }
		public string Members { get { return GetPropertyValue<string>("Members"); } set { SetPropertyValue("Members", value); } }
		public string Criteria { get { return GetPropertyValue<string>("Criteria"); } set { SetPropertyValue("Criteria", value); } }
		public SecurityPermissionState? ReadState { get { return GetPropertyValue<SecurityPermissionState?>("ReadState"); } set { SetPropertyValue("ReadState", value); } }
		public SecurityPermissionState? WriteState { get { return GetPropertyValue<SecurityPermissionState?>("WriteState"); } set { SetPropertyValue("WriteState", value); } }
	}

	public class PermissionPolicyNavigationPermissionObject : BaseObject, IPermissionPolicyNavigationPermissionObject {
		public PermissionPolicyNavigationPermissionObject(Session session) : base(session) { }
		[Association("PermissionPolicyRole-NavigationPermissions")]
		public PermissionPolicyRole Role { get { return GetPropertyValue<PermissionPolicyRole>("Role"); } set { SetPropertyValue("Role", value); } }
		IPermissionPolicyRole IPermissionPolicyNavigationPermissionObject.Role { get { return Role; } }
		public string ItemPath { get { return GetPropertyValue<string>("ItemPath"); } set { SetPropertyValue("ItemPath", value); } }
		public SecurityPermissionState? NavigateState { get { return GetPropertyValue<SecurityPermissionState?>("NavigateState"); } set { SetPropertyValue("NavigateState", value); } }
	}
}
