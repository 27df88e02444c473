// Stand-in for the rest of the treemap library around the part's files: elements and owners, styles, item
// collection and storage, palette, border, layout, and the interfaces the engine and the control share.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.TreeMap;
using DevExpress.XtraTreeMap.Native;
[assembly: InternalsVisibleTo("TreeMap.Tests")]
namespace DevExpress.Utils.Win { }
namespace DevExpress.Utils.Serializing.Helpers { }
namespace DevExpress.TreeMap {
	public interface ITreeMapItem {
		string Label { get; }
		double Value { get; }
		IList<ITreeMapItem> Children { get; }
	}
}
namespace DevExpress.XtraTreeMap.Native {
	public enum UpdateType { Appearance, Layout, Data }
	public interface IOwnedElement { TreeMapElement Owner { get; set; } }
	public interface ITreeMapStyleOwner { void OnStyleChanged(); }
	public interface IStyleProvider { TreeMapItemLeafStyle LeafStyle { get; } TreeMapItemGroupStyle GroupStyle { get; } }
	public interface IDefaultStyleProvider { TreeMapItemLeafStyle DefaultLeafStyle { get; } TreeMapItemGroupStyle DefaultGroupStyle { get; } }
	public interface ITreeMapEventsListener { void OnSelectionChanged(SelectionChangedEventArgs e); }
	public interface ITreeMapContainer {
		void Changing();
		void Changed();
		void Invalidate();
		bool IsSkinActive { get; }
		ITreeMapEventsListener EventsListener { get; }
		Rectangle ClientRectangle { get; }
		bool DesignMode { get; }
	}
	public static class ElementHelper {
		public static void ChangeOwner(TreeMapElement owner, object element) { if(element is IOwnedElement e) e.Owner = owner; }
	}
	public class CollectionChangedEventArgs<T> : EventArgs {
		public CollectionChangedEventArgs(T element) { Element = element; }
		public T Element { get; }
	}
	public delegate void CollectionChangedEventHandler<T>(object sender, CollectionChangedEventArgs<T> e);
	public static class SkinPainterHelper {
		public static void UpdateLeafStyle(TreeMapItemLeafStyle style, ISkinProvider provider) { style.TextColor = SkinManager.GetSkin(provider).HighlightText; }
		public static void UpdateGroupStyle(TreeMapItemGroupStyle style, ISkinProvider provider) {
			Skin skin = SkinManager.GetSkin(provider);
			style.Fill = style.SubGroupFill = skin.Window;
			style.TextColor = style.SubGroupTextColor = skin.WindowText;
			style.BorderColor = style.SubGroupBorderColor = skin.Border;
		}
	}
}
namespace DevExpress.XtraTreeMap {
	public class DevExpressXtraTreeMapLocalizedDescriptionAttribute : DescriptionAttribute {
		public DevExpressXtraTreeMapLocalizedDescriptionAttribute(string name) : base(name) { }
	}
	public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);
	public enum ElementSelectionMode { None, Single, Multiple, Extended }
	public interface ITreeMapDataAdapter { IList<ITreeMapItem> Items { get; } }
	public interface ITreeMapColorizer { Color GetItemColor(ITreeMapItem item, int index); }
	public interface ITreeMapLayoutAlgorithm { RectangleF[] Calculate(IList<ITreeMapItem> items, RectangleF bounds); }
	/// <summary>Cuts the longer side of the bounds into strips in proportion to the items' values.</summary>
	public class SliceAndDiceLayoutAlgorithm : ITreeMapLayoutAlgorithm {
		public RectangleF[] Calculate(IList<ITreeMapItem> items, RectangleF b) {
			double total = 0;
			foreach(ITreeMapItem item in items) total += Math.Max(0, item.Value);
			bool across = b.Width >= b.Height;
			var result = new RectangleF[items.Count];
			float at = 0;
			for(int i = 0; i < items.Count; i++) {
				float size = total > 0 ? (float)(Math.Max(0, items[i].Value) / total) * (across ? b.Width : b.Height) : 0;
				result[i] = across ? new RectangleF(b.X + at, b.Y, size, b.Height) : new RectangleF(b.X, b.Y + at, b.Width, size);
				at += size;
			}
			return result;
		}
	}
	public class TreeMapHitInfo {
		public TreeMapHitInfo(ITreeMapItem item) { Item = item; }
		public ITreeMapItem Item { get; }
	}
	/// <summary>Hands its changes to its owner; values set through Set are kept by property name.</summary>
	public abstract class TreeMapElement : IOwnedElement {
		internal readonly Dictionary<string, object> values = new Dictionary<string, object>();
		TreeMapElement owner;
		protected internal TreeMapElement Owner => owner;
		TreeMapElement IOwnedElement.Owner {
			get => owner;
			set { if(owner != value) { var old = owner; owner = value; OnOwnerChanged(old, value); } }
		}
		protected virtual void OnOwnerChanged(TreeMapElement oldOwner, TreeMapElement newOwner) { }
		protected internal virtual void ProcessChanged(UpdateType updateType) => owner?.ProcessChanged(updateType);
		protected virtual TreeMapElement CreateObjectForClone() => (TreeMapElement)Activator.CreateInstance(GetType());
		protected T Get<T>(T byDefault = default(T), [CallerMemberName] string name = null) => values.TryGetValue(name, out object v) ? (T)v : byDefault;
		protected void Set(object value, [CallerMemberName] string name = null) {
			if(values.TryGetValue(name, out object old) && Equals(old, value)) return;
			values[name] = value;
			OnValueChanged();
		}
		protected virtual void OnValueChanged() => ProcessChanged(UpdateType.Appearance);
	}
	public class InsideRectangularBorder : TreeMapElement {
		public InsideRectangularBorder(Color color, TreeMapElement owner) { Color = color; ElementHelper.ChangeOwner(owner, this); }
		public Color Color { get => Get<Color>(); set => Set(value); }
		public bool Visible { get => Get<bool>(); set => Set(value); }
		public int Thickness { get => Get<int>(); set => Set(value); }
	}
	public class Palette {
		readonly Color[] colors;
		public Palette(params Color[] colors) { this.colors = colors; }
		public Color this[int index] => colors[index % colors.Length];
		public static Palette Office2016Palette => new Palette(Color.FromArgb(68, 114, 196), Color.FromArgb(237, 125, 49),
			Color.FromArgb(165, 165, 165), Color.FromArgb(255, 192, 0), Color.FromArgb(91, 155, 213), Color.FromArgb(112, 173, 71));
	}
	/// <summary>A style holds only the values set on it; merging copies those over the target's.</summary>
	public abstract class TreeMapElementStyleBase : TreeMapElement {
		public bool ShouldSerialize() => values.Count > 0;
		protected override void OnValueChanged() => (Owner as ITreeMapStyleOwner)?.OnStyleChanged();
		public static void MergeStyles(TreeMapElementStyleBase target, TreeMapElementStyleBase source) {
			foreach(var value in source.values) target.values[value.Key] = value.Value;
		}
	}
	public class TreeMapItemStyle : TreeMapElementStyleBase {
		public Color Fill { get => Get<Color>(); set => Set(value); }
		public Font Font { get => Get<Font>(); set => Set(value); }
		public Color TextColor { get => Get<Color>(); set => Set(value); }
		public Padding Padding { get => Get<Padding>(); set => Set(value); }
	}
	public class TreeMapItemLeafStyle : TreeMapItemStyle {
		public Color TextGlowColor { get => Get<Color>(); set => Set(value); }
	}
	public class TreeMapItemGroupStyle : TreeMapItemStyle {
		public Color SubGroupFill { get => Get<Color>(); set => Set(value); }
		public Font SubGroupFont { get => Get<Font>(); set => Set(value); }
		public Color SubGroupTextColor { get => Get<Color>(); set => Set(value); }
		public Padding HeaderPadding { get => Get<Padding>(); set => Set(value); }
		public Padding SubGroupHeaderPadding { get => Get<Padding>(); set => Set(value); }
		public Color BorderColor { get => Get<Color>(); set => Set(value); }
		public Color SubGroupBorderColor { get => Get<Color>(); set => Set(value); }
	}
	/// <summary>Hands its owner on to the items it holds and raises CollectionChanged on every change.</summary>
	public class TreeMapItemCollection : Collection<ITreeMapItem>, IOwnedElement {
		TreeMapElement owner;
		public event CollectionChangedEventHandler<TreeMapItem> CollectionChanged;
		TreeMapElement IOwnedElement.Owner {
			get => owner;
			set { owner = value; foreach(var item in this) ElementHelper.ChangeOwner(owner, item); }
		}
		void Changed(ITreeMapItem item, TreeMapElement itemOwner) {
			ElementHelper.ChangeOwner(itemOwner, item);
			CollectionChanged?.Invoke(this, new CollectionChangedEventArgs<TreeMapItem>(item as TreeMapItem));
		}
		protected override void InsertItem(int index, ITreeMapItem item) { base.InsertItem(index, item); Changed(item, owner); }
		protected override void SetItem(int index, ITreeMapItem item) { RemoveItem(index); InsertItem(index, item); }
		protected override void RemoveItem(int index) { var item = this[index]; base.RemoveItem(index); Changed(item, null); }
		protected override void ClearItems() {
			foreach(var item in this) ElementHelper.ChangeOwner(null, item);
			base.ClearItems();
			Changed(null, null);
		}
	}
	public class TreeMapItemStorage : TreeMapElement, ITreeMapDataAdapter {
		public TreeMapItemStorage() { Items.CollectionChanged += (s, e) => ProcessChanged(UpdateType.Data); }
		public TreeMapItemCollection Items { get; } = new TreeMapItemCollection();
		IList<ITreeMapItem> ITreeMapDataAdapter.Items => Items;
		protected override void OnOwnerChanged(TreeMapElement oldOwner, TreeMapElement newOwner) => ((IOwnedElement)Items).Owner = newOwner;
	}
}
