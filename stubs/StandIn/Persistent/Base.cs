// Stand-in for DevExpress.Persistent.Base: the attributes the data classes declare, the file-data and tree
// interfaces, the permission-policy data interfaces, and the validation rule attributes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.Persistent.Base {
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Interface, AllowMultiple = true)]
	public sealed class NavigationItemAttribute : Attribute {
		public NavigationItemAttribute() : this(true) { }
		public NavigationItemAttribute(bool isNavigationItem) { IsNavigationItem = isNavigationItem; }
		public NavigationItemAttribute(string group) { GroupName = group; IsNavigationItem = true; }
		public bool IsNavigationItem { get; }
		public string GroupName { get; }
	}
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Interface)]
	public sealed class VisibleInReportsAttribute : Attribute {
		public VisibleInReportsAttribute() : this(true) { }
		public VisibleInReportsAttribute(bool isVisible) { IsVisible = isVisible; }
		public bool IsVisible { get; }
	}
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class VisibleInListViewAttribute : Attribute {
		public VisibleInListViewAttribute(bool isVisible) { IsVisible = isVisible; }
		public bool IsVisible { get; }
	}
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class VisibleInDetailViewAttribute : Attribute {
		public VisibleInDetailViewAttribute(bool isVisible) { IsVisible = isVisible; }
		public bool IsVisible { get; }
	}
	/// <summary>The alias under which a property editor is registered for this member.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class EditorAliasAttribute : Attribute {
		public EditorAliasAttribute(string alias) { Alias = alias; }
		public string Alias { get; }
	}
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class ImmediatePostDataAttribute : Attribute {
		public ImmediatePostDataAttribute() : this(true) { }
		public ImmediatePostDataAttribute(bool value) { Value = value; }
		public bool Value { get; }
	}
	/// <summary>Filters the objects a look-up offers; '@This.Member' stands for the edited object's member value.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class DataSourceCriteriaAttribute : Attribute {
		public DataSourceCriteriaAttribute(string dataSourceCriteria) { DataSourceCriteria = dataSourceCriteria; }
		public string DataSourceCriteria { get; }
	}
	[AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
	public sealed class FileTypeFilterAttribute : Attribute {
		public FileTypeFilterAttribute(string filterId, int index, params string[] extensions) { FilterID = filterId; Index = index; Extensions = extensions; }
		public string FilterID { get; }
		public int Index { get; }
		public string[] Extensions { get; }
		/// <summary>The filter text of an open-file dialog.</summary>
		public string FileTypeFilter { get { return FilterID + "|" + string.Join(";", Extensions); } }
	}
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class NonCloneableAttribute : Attribute { }
	public enum ExpandObjectMembers { Always, InDetailView, InListView, Never }
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class ExpandObjectMembersAttribute : Attribute {
		public ExpandObjectMembersAttribute(ExpandObjectMembers expandingMode) { ExpandingMode = expandingMode; }
		public ExpandObjectMembers ExpandingMode { get; }
	}
	public enum ImageEditorMode { PictureEdit, DropDownPictureEdit, PopupPictureEdit }
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class ImageEditorAttribute : Attribute {
		public ImageEditorMode ListViewImageEditorMode { get; set; }
		public ImageEditorMode DetailViewImageEditorMode { get; set; }
	}

	/// <summary>A file kept in an object: FileName, Size and the content that LoadFromStream reads and SaveToStream writes.</summary>
	public interface IFileData {
		string FileName { get; set; }
		int Size { get; }
		void LoadFromStream(string fileName, Stream stream);
		void SaveToStream(Stream stream);
		void Clear();
	}
	public interface IEmptyCheckable {
		bool IsEmpty { get; }
	}

	public enum SecurityPermissionState { Allow, Deny }
	/// <summary>The permission data of a role, as the security part reads and the database updater writes it.</summary>
	public interface IPermissionPolicyRole {
		string Name { get; set; }
		bool IsAdministrative { get; set; }
		bool CanEditModel { get; set; }
		SecurityPermissionPolicy PermissionPolicy { get; set; }
		IEnumerable<IPermissionPolicyTypePermissionObject> TypePermissions { get; }
		IPermissionPolicyTypePermissionObject CreateTypePermissionObject(Type targetType);
	}
	public enum SecurityPermissionPolicy { DenyAllByDefault, ReadOnlyAllByDefault, AllowAllByDefault }
	public interface INavigationPermissions {
		IEnumerable<IPermissionPolicyNavigationPermissionObject> NavigationPermissions { get; }
		IPermissionPolicyNavigationPermissionObject CreateNavigationPermissionObject(string itemPath);
	}
	public interface IPermissionPolicyUser {
		string UserName { get; }
		IEnumerable<IPermissionPolicyRole> Roles { get; }
	}
	public interface IPermissionPolicyTypePermissionObject {
		IPermissionPolicyRole Role { get; }
		Type TargetType { get; set; }
		SecurityPermissionState? ReadState { get; set; }
		SecurityPermissionState? WriteState { get; set; }
		SecurityPermissionState? CreateState { get; set; }
		SecurityPermissionState? DeleteState { get; set; }
		SecurityPermissionState? NavigateState { get; set; }
		IEnumerable<IPermissionPolicyObjectPermissionsObject> ObjectPermissions { get; }
		IEnumerable<IPermissionPolicyMemberPermissionsObject> MemberPermissions { get; }
		IPermissionPolicyObjectPermissionsObject CreateObjectPermission();
		IPermissionPolicyMemberPermissionsObject CreateMemberPermission();
	}
	public interface IPermissionPolicyObjectPermissionsObject {
		IPermissionPolicyTypePermissionObject TypePermissionObject { get; }
		string Criteria { get; set; }
		SecurityPermissionState? ReadState { get; set; }
		SecurityPermissionState? WriteState { get; set; }
		SecurityPermissionState? DeleteState { get; set; }
		SecurityPermissionState? NavigateState { get; set; }
	}
	public interface IPermissionPolicyMemberPermissionsObject {
		IPermissionPolicyTypePermissionObject TypePermissionObject { get; }
		string Members { get; set; }
		string Criteria { get; set; }
		SecurityPermissionState? ReadState { get; set; }
		SecurityPermissionState? WriteState { get; set; }
	}
	public interface IPermissionPolicyNavigationPermissionObject {
		IPermissionPolicyRole Role { get; }
		string ItemPath { get; set; }
		SecurityPermissionState? NavigateState { get; set; }
	}
}

namespace DevExpress.Persistent.Base.General {
	public interface ITreeNode {
		string Name { get; }
		ITreeNode Parent { get; }
		IBindingList Children { get; }
	}
}

namespace DevExpress.Persistent.Validation {
	public static class DefaultContexts {
		public const string Save = "Save";
		public const string Delete = "Delete";
	}
	public abstract class RuleBaseAttribute : Attribute {
		protected RuleBaseAttribute(string id, string targetContextIDs) { Id = id; TargetContextIDs = targetContextIDs; }
		public string Id { get; }
		public string TargetContextIDs { get; }
		public string CustomMessageTemplate { get; set; }
		/// <summary>The message for a broken rule, with {0} the member's display name.</summary>
		public abstract string DefaultMessageTemplate { get; }
	}
	[AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
	public sealed class RuleRequiredFieldAttribute : RuleBaseAttribute {
		public RuleRequiredFieldAttribute() : this("", DefaultContexts.Save) { }
		public RuleRequiredFieldAttribute(string id, string targetContextIDs) : base(id, targetContextIDs) { }
		public override string DefaultMessageTemplate { get { return "\"{0}\" must not be empty."; } }
	}
	[AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
	public sealed class RuleUniqueValueAttribute : RuleBaseAttribute {
		public RuleUniqueValueAttribute() : this("", DefaultContexts.Save) { }
		public RuleUniqueValueAttribute(string id, string targetContextIDs) : base(id, targetContextIDs) { }
		public override string DefaultMessageTemplate { get { return "\"{0}\" must be unique: another object has the same value."; } }
	}
	public class ValidationException : Exception {
		public ValidationException(string message, IList<string> brokenRules) : base(message) { BrokenRules = brokenRules; }
		public IList<string> BrokenRules { get; }
	}
}
