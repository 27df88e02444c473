// Stand-in for the permission objects of the older security system (DevExpress.ExpressApp.Security.Strategy)
// that the part's permission matrix edits, and the matrix item that shows one of them per secured type.
using System;
using System.Collections.Generic;
using DevExpress.Persistent.BaseImpl;
using DevExpress.Xpo;

namespace DevExpress.ExpressApp.Security.Strategy {
	public class SecuritySystemTypePermissionObject : BaseObject {
		public SecuritySystemTypePermissionObject(Session session) : base(session) { }
		public Type TargetType { get { return GetPropertyValue<Type>("TargetType"); } set { SetPropertyValue("TargetType", value); } }
		public bool AllowRead { get { return GetPropertyValue<bool>("AllowRead"); } set { SetPropertyValue("AllowRead", value); } }
		public bool AllowWrite { get { return GetPropertyValue<bool>("AllowWrite"); } set { SetPropertyValue("AllowWrite", value); } }
	}
	public class SecuritySystemObjectPermissionsObject : BaseObject {
		public SecuritySystemObjectPermissionsObject(Session session) : base(session) { }
		public string Criteria { get { return GetPropertyValue<string>("Criteria"); } set { SetPropertyValue("Criteria", value); } }
	}
	public class SecuritySystemMemberPermissionsObject : BaseObject {
		public SecuritySystemMemberPermissionsObject(Session session) : base(session) { }
		public string Members { get { return GetPropertyValue<string>("Members"); } set { SetPropertyValue("Members", value); } }
	}
}

namespace DevExpress.ExpressApp.Security.Strategy.PermissionMatrix {
	/// <summary>The role whose type permissions a matrix shows.</summary>
	public interface IPermissionMatrixTypePermissionsOwner {
		IList<SecuritySystemTypePermissionObject> TypePermissions { get; }
	}
	/// <summary>One row of the matrix: a secured type and its permission object, made when first edited.</summary>
	public class TypePermissionMatrixItem {
		public TypePermissionMatrixItem(SecuritySystemTypePermissionObject source) { Source = source; TargetType = source.TargetType; }
		public TypePermissionMatrixItem(Type targetType, IPermissionMatrixTypePermissionsOwner owner) { TargetType = targetType; Owner = owner; }
		public Type TargetType { get; }
		public IPermissionMatrixTypePermissionsOwner Owner { get; }
		public SecuritySystemTypePermissionObject Source { get; set; }
		/// <summary>The permission object in the given object space: the source's copy there, or a new one for the type.</summary>
		public SecuritySystemTypePermissionObject CreateSourceInSpecificObjectSpace(IObjectSpace objectSpace) {
			if(Source != null) return objectSpace.GetObject(Source);
			var created = objectSpace.CreateObject<SecuritySystemTypePermissionObject>();
			created.TargetType = TargetType;
			return created;
		}
	}
}
