// Stand-in for the application model of DevExpress.ExpressApp.Model: plain nodes for the options, the views and
// their items, and the navigation, built from the types info.
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.ExpressApp.DC;
using DevExpress.Persistent.Base;

namespace DevExpress.ExpressApp {
	public enum CollectionSourceDataAccessMode { Client, Server, DataView, ServerView, InstantFeedback }
	public enum UIType { SingleWindowSDI, MultipleWindowSDI, StandardMDI, TabbedMDI }
}

namespace DevExpress.ExpressApp.Model {
	/// <summary>The default value of a model property, as the data class declares it.</summary>
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Class | AttributeTargets.Interface, AllowMultiple = true)]
	public sealed class ModelDefaultAttribute : Attribute {
		public ModelDefaultAttribute(string propertyName, string propertyValue) { PropertyName = propertyName; PropertyValue = propertyValue; }
		public string PropertyName { get; }
		public string PropertyValue { get; }
	}
	public interface IModelOptions { }
	public interface IModelView {
		string Id { get; }
		string Caption { get; set; }
	}
	public interface IModelObjectView : IModelView {
		Type ObjectType { get; }
	}
	public interface IModelListView : IModelObjectView {
		CollectionSourceDataAccessMode DataAccessMode { get; set; }
	}
	public interface IModelDetailView : IModelObjectView { }
	public interface IModelMemberViewItem {
		string Id { get; }
		string PropertyName { get; }
		string Caption { get; set; }
		/// <summary>The RowCount the member's ModelDefault gives; 1 without one.</summary>
		int RowCount { get; }
	}
	public interface IModelNavigationItem {
		string Id { get; }
		string Caption { get; set; }
		/// <summary>Application/NavigationItems/Items/Group/Items/Item.</summary>
		string Path { get; }
		Type ObjectType { get; }
		ModelNavigationItems Items { get; }
		/// <summary>The view the item opens, when it was given one (its Id and ObjectType then follow the view).</summary>
		IModelView View { get; set; }
		string ImageName { get; set; }
		int? Index { get; set; }
	}
	public class ModelNavigationItems : List<IModelNavigationItem> {
		public IModelNavigationItem this[string id] { get { return this.FirstOrDefault(i => i.Id == id); } }
	}
	public interface IModelApplication {
		string Title { get; set; }
		IModelOptions Options { get; }
		/// <summary>The navigation groups, each holding its items.</summary>
		IList<IModelNavigationItem> NavigationItems { get; }
		IModelListView GetListView(Type objectType);
		IModelDetailView GetDetailView(Type objectType);
	}

	public class ModelView : IModelListView, IModelDetailView {
		public ModelView(string id, Type objectType, string caption) { Id = id; ObjectType = objectType; Caption = caption; }
		public string Id { get; }
		public string Caption { get; set; }
		public Type ObjectType { get; }
		/// <summary>
		/// List views default to Server mode in this stub; XAF's default data access mode for a
		/// list view is Client.
		/// </summary>
		public CollectionSourceDataAccessMode DataAccessMode { get; set; } = CollectionSourceDataAccessMode.Server;
	}
	public class ModelMemberViewItem : IModelMemberViewItem {
		public ModelMemberViewItem(IMemberInfo member) {
			PropertyName = member.Name; Caption = member.DisplayName;
			var rows = member.FindAttributes<ModelDefaultAttribute>().FirstOrDefault(a => a.PropertyName == "RowCount");
			RowCount = rows != null ? int.Parse(rows.PropertyValue) : 1;
		}
		public string Id { get { return PropertyName; } }
		public string PropertyName { get; }
		public string Caption { get; set; }
		public int RowCount { get; }
	}
	public class ModelNavigationItem : IModelNavigationItem {
		readonly string id, path;
		readonly Type objectType;
		readonly IModelNavigationItem parent;
		public ModelNavigationItem(string id, string caption, string path, Type objectType) { this.id = id; Caption = caption; this.path = path; this.objectType = objectType; }
		/// <summary>An item added to the parent's Items.</summary>
		public ModelNavigationItem(IModelNavigationItem parent) { this.parent = parent; }
		public string Id { get { return id ?? View?.Id; } }
		public string Caption { get; set; }
		public string Path { get { return path ?? parent.Path + "/Items/" + Id; } }
		public Type ObjectType { get { return objectType ?? (View as IModelObjectView)?.ObjectType; } }
		public ModelNavigationItems Items { get; } = new ModelNavigationItems();
		public IModelView View { get; set; }
		public string ImageName { get; set; }
		public int? Index { get; set; }
	}

	/// <summary>The model of an application: its options, a list and a detail view per persistent type, and a
	/// navigation item per type that declares NavigationItem, in the group it names ("Default" without one).</summary>
	public class ModelApplication : IModelApplication {
		readonly Dictionary<string, ModelView> views = new Dictionary<string, ModelView>();
		public ModelApplication(IModelOptions options, IEnumerable<ITypeInfo> types) {
			Options = options;
			var groups = new List<IModelNavigationItem>();
			foreach(var type in types.OrderBy(Caption, StringComparer.Ordinal)) {
				var attribute = type.FindAttribute<NavigationItemAttribute>();
				if(attribute == null || !attribute.IsNavigationItem) continue;
				string groupName = attribute.GroupName ?? "Default";
				var group = groups.FirstOrDefault(g => g.Id == groupName);
				if(group == null) groups.Add(group = new ModelNavigationItem(groupName, groupName, "Application/NavigationItems/Items/" + groupName, null));
				string id = type.Name + "_ListView";
				group.Items.Add(new ModelNavigationItem(id, Caption(type), group.Path + "/Items/" + id, type.Type));
			}
			NavigationItems = groups;
		}
		/// <summary>
		/// Without XafDisplayName the caption is the bare type name, so a type named ContactPerson
		/// gets "ContactPerson"; XAF splits such a name into words and gives "Contact Person".
		/// </summary>
		public static string Caption(ITypeInfo type) { return type.FindAttribute<XafDisplayNameAttribute>()?.DisplayName ?? type.Name; }
		public string Title { get; set; }
		public IModelOptions Options { get; }
		public IList<IModelNavigationItem> NavigationItems { get; }
		public IModelListView GetListView(Type objectType) { return GetView(objectType, "_ListView"); }
		public IModelDetailView GetDetailView(Type objectType) { return GetView(objectType, "_DetailView"); }
		ModelView GetView(Type objectType, string suffix) {
			string id = objectType.Name + suffix;
			if(!views.TryGetValue(id, out var view))
				views[id] = view = new ModelView(id, objectType, Caption(XafTypesInfo.Instance.FindTypeInfo(objectType)));
			return view;
		}
	}
}
