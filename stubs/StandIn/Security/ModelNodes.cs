// Stand-in for the node tree of the application model (DevExpress.ExpressApp.Model, .Model.Core,
// .Model.NodeGenerators) as the security part uses it: navigation items, localization groups, node updaters;
// and EnumDescriptor's default captions (DevExpress.ExpressApp.Utils).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using DevExpress.ExpressApp.Model.Core;

namespace DevExpress.ExpressApp.Model {
	public interface IModelNode {
		string Id { get; }
		IModelApplication Application { get; }
		T AddNode<T>(string id = null) where T : class, IModelNode;
	}
	/// <summary>The root: views by id and the navigation tree (Application/NavigationItems/Items/...).</summary>
	public interface IModelApplication : IModelNode {
		ModelViews Views { get; }
		IModelNavigationItem NavigationItems { get; }
	}
	/// <summary>A navigation item; its child items are under Items.</summary>
	public interface IModelNavigationItem : IModelNode {
		ModelNodes<IModelNavigationItem> Items { get; }
		IModelView View { get; set; }
		string Caption { get; set; }
		string ImageName { get; set; }
		int? Index { get; set; }
		string ItemPath { get; }
	}
	public interface IModelLocalizationGroup : IModelNode { }
	public interface IModelLocalizationItem : IModelNode {
		string Value { get; set; }
	}
	public class ModelViews : List<IModelView> {
		public IModelView this[string id] { get { return this.FirstOrDefault(v => v.Id == id); } }
	}
	public class ModelNodes<T> : IEnumerable<T> where T : class {
		readonly ModelNode owner;
		internal ModelNodes(ModelNode owner) { this.owner = owner; }
		public T this[string id] { get { return owner[id] as T; } }
		public IEnumerator<T> GetEnumerator() { return owner.Nodes.OfType<T>().GetEnumerator(); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
}

namespace DevExpress.ExpressApp.Model.Core {
	public interface IModelNavigationItemPath {
		string ItemPath { get; }
	}
	/// <summary>One node of the model tree; it plays whichever node interface it was added as.</summary>
	public class ModelNode : IModelApplication, IModelNavigationItem, IModelNavigationItemPath, IModelLocalizationGroup, IModelLocalizationItem {
		readonly List<ModelNode> nodes = new List<ModelNode>();
		string id;
		ModelNode items;
		public ModelNode(string id = "Application") { this.id = id; }
		public ModelNode Parent { get; private set; }
		public string Id { get { return id ?? View?.Id; } }
		public IEnumerable<ModelNode> Nodes { get { return nodes; } }
		public ModelNode this[string id] { get { return nodes.FirstOrDefault(n => n.Id == id); } }
		/// <summary>The ids from the root down, e.g. Application/NavigationItems/Items/Default/Items/MyDetails.</summary>
		public string Path { get { return Parent == null ? Id : Parent.Path + "/" + Id; } }
		public IModelApplication Application { get { return Parent == null ? this : Parent.Application; } }
		/// <summary>Adds a child node; a navigation item added to a navigation item goes into its Items.</summary>
		public T AddNode<T>(string id = null) where T : class, IModelNode {
			var target = typeof(T) == typeof(IModelNavigationItem) && Parent != null && Parent.Id == "Items" || typeof(T) == typeof(IModelNavigationItem) && Id == "NavigationItems" ? ItemsNode : this;
			var node = new ModelNode(id) { Parent = target };
			target.nodes.Add(node);
			return node as T;
		}
		ModelNode ItemsNode {
			get {
				if(items == null) { items = this["Items"] ?? new ModelNode("Items") { Parent = this }; if(!nodes.Contains(items)) nodes.Add(items); }
				return items;
			}
		}
		public ModelViews Views { get; } = new ModelViews();
		public IModelNavigationItem NavigationItems { get { return this["NavigationItems"] ?? AddNode<IModelLocalizationGroup>("NavigationItems") as ModelNode; } }
		public ModelNodes<IModelNavigationItem> Items { get { return new ModelNodes<IModelNavigationItem>(ItemsNode); } }
		public IModelView View { get; set; }
		public string Caption { get; set; }
		public string ImageName { get; set; }
		public int? Index { get; set; }
		public string Value { get; set; }
		public string ItemPath { get { return Path; } }
		public override string ToString() { return Path; }
	}
	/// <summary>Changes the nodes a generator of type T made.</summary>
	public abstract class ModelNodesGeneratorUpdater<T> {
		public abstract void UpdateNode(ModelNode node);
	}
}

namespace DevExpress.ExpressApp.Model.NodeGenerators {
	public class ModelLocalizationGroupGenerator { }
}
namespace DevExpress.ExpressApp.SystemModule {
	public class NavigationItemNodeGenerator { }
}

namespace DevExpress.ExpressApp.Utils {
	using DevExpress.ExpressApp.Model;
	public enum CompoundNameConvertStyle { SplitAll, OnlyFirstSubName }
	public static class EnumDescriptor {
		/// <summary>Adds an item per enum value with its name split into words as the caption.</summary>
		public static void GenerateDefaultCaptions(IModelLocalizationGroup group, Type enumType, CompoundNameConvertStyle style) {
			foreach(string name in Enum.GetNames(enumType)) {
				string caption = Regex.Replace(name, "(?<=[a-z0-9])([A-Z])", " $1");
				if(style == CompoundNameConvertStyle.OnlyFirstSubName && caption.Length > 1) caption = caption.Substring(0, 1) + caption.Substring(1).ToLowerInvariant();
				group.AddNode<IModelLocalizationItem>(name).Value = caption;
			}
		}
	}
}
