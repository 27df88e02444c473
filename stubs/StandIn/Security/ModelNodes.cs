// Stand-in for the node tree of the application model (DevExpress.ExpressApp.Model.Core, .NodeGenerators) as the
// security part's node updaters use it: a node with child nodes found by id (model nodes or navigation items),
// localization groups and items, the views by id; adding a navigation item to a navigation item; and
// EnumDescriptor's default captions (DevExpress.ExpressApp.Utils).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using DevExpress.ExpressApp.Model.Core;

namespace DevExpress.ExpressApp.Model {
	public interface IModelLocalizationGroup {
		T AddNode<T>(string id) where T : class;
	}
	public interface IModelLocalizationItem {
		string Value { get; set; }
	}
	public class ModelViews : List<IModelView> {
		public IModelView this[string id] { get { return this.FirstOrDefault(v => v.Id == id); } }
	}
	public static class ModelNavigationItemExtensions {
		/// <summary>Adds a navigation item to the item's Items; give it a View (or it has no id).</summary>
		public static T AddNode<T>(this IModelNavigationItem item) where T : class, IModelNavigationItem {
			var node = new ModelNavigationItem(item);
			item.Items.Add(node);
			return node as T;
		}
	}
}

namespace DevExpress.ExpressApp.Model.Core {
	public interface IModelNavigationItemPath {
		string ItemPath { get; }
	}
	/// <summary>A node of the model tree: child nodes by id (model nodes, or navigation items added with Add), the
	/// root's views (Application.Views).</summary>
	public class ModelNode : IModelLocalizationGroup, IModelLocalizationItem, IModelNavigationItemPath {
		readonly List<object> nodes = new List<object>();
		public ModelNode(string id) { Id = id; }
		public string Id { get; }
		public ModelNode Parent { get; private set; }
		public ModelNode Application { get { return Parent == null ? this : Parent.Application; } }
		public ModelViews Views { get; } = new ModelViews();
		public IEnumerable<object> Nodes { get { return nodes; } }
		public object this[string id] { get { return nodes.FirstOrDefault(n => (n as ModelNode)?.Id == id || (n as IModelNavigationItem)?.Id == id); } }
		/// <summary>The ids from the root down.</summary>
		public string Path { get { return Parent == null ? Id : Parent.Path + "/" + Id; } }
		public string ItemPath { get { return Path; } }
		public string Value { get; set; }
		public T AddNode<T>(string id) where T : class {
			var node = new ModelNode(id) { Parent = this };
			nodes.Add(node);
			return node as T;
		}
		public void Add(object node) { nodes.Add(node); }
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
