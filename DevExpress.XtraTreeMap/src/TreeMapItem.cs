/*
 * Defines the nodes of a tree map. Each TreeMapItem holds a label, a numeric value, a tag and a
 * child collection. Changes to the label, the value or the children are reported through
 * ProcessChanged as Appearance, Layout or Data updates. A group that has no positive value of its
 * own reports the recursive sum of its children. TreeMapCustomItem adds per-item leaf and group
 * styles, which are created lazily and owned by the item, and picks one of them by whether the
 * item has children. SelectionChangedEventArgs carries the selected items.
 */
using System;
using System.ComponentModel;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.Serializing.Helpers;
using DevExpress.TreeMap;
using DevExpress.XtraTreeMap.Native;
using DevExpress.Utils.Serializing;
namespace DevExpress.XtraTreeMap {
	[
	TypeConverter(typeof(TreeMapItem.TreeMapItemTypeConverter)),
	DesignerSerializer("DevExpress.XtraTreeMap.Design.TreeMapItemSerializer,DevExpress.XtraTreeMap.v17.1.Design", "System.ComponentModel.Design.Serialization.CodeDomSerializer,System.Design")
	]
	public class TreeMapItem : TreeMapElement, ITreeMapItem, IXtraSupportDeserializeCollectionItem {
		/// <summary>
		/// Starts empty, to match the DefaultValue("") declared on Label.
		/// </summary>
		string label = String.Empty;
		TreeMapItemCollection children;
		TreeMapItemStyleMerger treeMapItemStyleMerger = new TreeMapItemStyleMerger();
		object tag;
		double value;
		public TreeMapItem() : base() {
			children = new TreeMapItemCollection();
			// Adding or removing any child raises a Data update on this item.
			children.CollectionChanged += new CollectionChangedEventHandler<TreeMapItem>(ChildrenCollectionChanged);
		}
		public TreeMapItem(double value, string label)
			: this() {
			// Assigns the fields directly, bypassing the setters, so construction raises no change
			// notification.
			this.value = value;
			this.label = label;
		}
		System.Collections.Generic.IList<ITreeMapItem> ITreeMapItem.Children { get { return Children; } }
		double ITreeMapItem.Value {
			get {
				// A leaf returns its own Value even when it is zero or negative. A group uses its
				// own Value only if it is positive. Otherwise it sums its children's effective
				// values. Example: a group with Value 0 whose children are a leaf of 2 and a group
				// of 0 holding leaves 1 and 1 reports 2 + 2 = 4.
				if(Value > 0 || !IsGroup)
					return Value;
				double res = 0;
				foreach(TreeMapItem item in Children)
					res += ((ITreeMapItem)item).Value;
				return res;
			}
		}
		/// <summary>
		/// Reports the runtime type name, so a TreeMapCustomItem is recorded under its own name and
		/// not the base one. It is hidden from designers and property browsing.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		EditorBrowsable(EditorBrowsableState.Never),
		NonTestableProperty,
		XtraSerializableProperty,
		Browsable(false)
		]
		public string TypeNameSerializable { get { return GetType().Name; } }
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapItemTag")]
		[
		DefaultValue(null),
		XtraSerializableProperty,
		TypeConverter(typeof(StringConverter)),
		]
		public object Tag {
			get {
				return tag;
			}
			set {
				if(value != tag)
					tag = value;
			}
		}
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapItemLabel")]
		[DefaultValue(""), XtraSerializableProperty]
		public string Label {
			get {
				return label;
			}
			set {
				if(label != value) {
					label = value;
					// A label change affects only drawing, so it requests an Appearance update. A
					// Value change requests a Layout update instead.
					ProcessChanged(UpdateType.Appearance);
				}
			}
		}
		[
		DefaultValue(0.0), XtraSerializableProperty,
		DevExpressXtraTreeMapLocalizedDescription("TreeMapItemValue"),
		]
		public double Value {
			get {
				return value;
			}
			set {
				if(this.value != value) {
					this.value = value;
					ProcessChanged(UpdateType.Layout);
				}
			}
		}
		[
		DevExpressXtraTreeMapLocalizedDescription("TreeMapItemChildren"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Editor("DevExpress.XtraTreeMap.Design.TreeMapItemCollectionEditor,DevExpress.XtraTreeMap.v17.1.Design", typeof(System.Drawing.Design.UITypeEditor)),
		XtraSerializableProperty(XtraSerializationVisibility.Collection, true), TypeConverter(typeof(CollectionTypeConverter))
		]
		public TreeMapItemCollection Children { get { return children; } }
		/// <summary>
		/// Depends only on child count: an item with children is a group whatever its Value is.
		/// </summary>
		public bool IsGroup { get { return children.Count > 0; } }
		/// <summary>
		/// Designer serialization convention: the Children content is written only when at least
		/// one child exists.
		/// </summary>
		bool ShouldSerializeChildren() {
			return children.Count > 0;
		}
		void ChildrenCollectionChanged(object sender, CollectionChangedEventArgs<TreeMapItem> e) {
			ProcessChanged(UpdateType.Data);
		}
		protected internal virtual void ApplyStyle(TreeMapItemStyle destination, TreeMapItemStyle source) {
			treeMapItemStyleMerger.Merge(destination, source);
		}
		protected override void OnOwnerChanged(TreeMapElement oldOwner, TreeMapElement newOwner) {
			((IOwnedElement)Children).Owner = newOwner;
			base.OnOwnerChanged(oldOwner, newOwner);
		}
		/// <summary>
		/// During deserialization each child is first created blank here and then appended by
		/// SetIndexCollectionItem, so children keep the order in which they arrive.
		/// </summary>
		object IXtraSupportDeserializeCollectionItem.CreateCollectionItem(string propertyName, XtraItemEventArgs e) {
			return new TreeMapItem();
		}
		void IXtraSupportDeserializeCollectionItem.SetIndexCollectionItem(string propertyName, XtraSetItemIndexEventArgs e) {
			Children.Add((TreeMapItem)e.Item.Value);
		}
		/// <summary>
		/// Supplies the blank instance that base cloning fills in.
		/// </summary>
		protected override TreeMapElement CreateObjectForClone() {
			return new TreeMapItem();
		}
		internal class TreeMapItemTypeConverter : TypeConverter {
			public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
				return destinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor) || base.CanConvertTo(context, destinationType);
			}
			public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType) {
				// Picks the parameterless constructor of the concrete class, so generated designer
				// code recreates a TreeMapCustomItem when needed. The descriptor passes no
				// arguments and is marked incomplete, so the remaining properties are serialized
				// separately.
				System.Reflection.ConstructorInfo ctor = ((value is TreeMapCustomItem)?typeof(TreeMapCustomItem):typeof(TreeMapItem)).GetConstructor(Type.EmptyTypes);
				if(destinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) {
					return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ctor, null, false);
				}
				return base.ConvertTo(context, culture, value, destinationType);
			}
		}
	}
	public class TreeMapCustomItem : TreeMapItem, IStyleProvider, ITreeMapStyleOwner {
		TreeMapItemLeafStyle leafStyle;
		TreeMapItemGroupStyle groupStyle;
		TreeMapCustomItemStyleMerger treeMapCustomItemStyleMerger = new TreeMapCustomItemStyleMerger();
		bool isHighlighted;
		bool isSelected;
		/// <summary>
		/// Switches from LeafStyle to GroupStyle as soon as the first child is added.
		/// </summary>
		internal TreeMapItemStyle ActualStyle { get { return IsGroup ? GroupStyle : LeafStyle; } }
		[
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)), XtraSerializableProperty(XtraSerializationVisibility.Content), DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		DevExpressXtraTreeMapLocalizedDescription("TreeMapCustomItemLeafStyle"),
		Category("Appearance")
		]
		public TreeMapItemLeafStyle LeafStyle { get { return GetLeafStyle(); } }
		[
		DevExpressXtraTreeMapLocalizedDescription("TreeMapCustomItemGroupStyle"),
		Category("Appearance"), XtraSerializableProperty(XtraSerializationVisibility.Content), DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))
		]
		public TreeMapItemGroupStyle GroupStyle { get { return GetGroupStyle(); } }
		TreeMapItemLeafStyle IStyleProvider.LeafStyle { get { return LeafStyle; } }
		TreeMapItemGroupStyle IStyleProvider.GroupStyle { get { return GroupStyle; } }
		internal bool IsHighlighted { get { return isHighlighted;  } }
		internal bool IsSelected { get { return isSelected;  } }
		/// <summary>
		/// Passes the notification up only if the owner implements ITreeMapStyleOwner; otherwise it
		/// stops here.
		/// </summary>
		void ITreeMapStyleOwner.OnStyleChanged() {
			ITreeMapStyleOwner owner = Owner as ITreeMapStyleOwner;
			if(owner != null)
				owner.OnStyleChanged();
		}
		/// <summary>
		/// Creates the style on first access and makes this item its owner, so the getter never
		/// returns null.
		/// </summary>
		TreeMapItemLeafStyle GetLeafStyle() {
			if(leafStyle == null) {
				leafStyle = new TreeMapItemLeafStyle();
				ElementHelper.ChangeOwner(this, leafStyle);
			}
			return leafStyle;
		}
		TreeMapItemGroupStyle GetGroupStyle() {
			if(groupStyle == null) {
				// Same lazy creation and ownership as the leaf style.
				groupStyle = new TreeMapItemGroupStyle();
				ElementHelper.ChangeOwner(this, groupStyle);
			}
			return groupStyle;
		}
		protected internal override void ApplyStyle(TreeMapItemStyle destination, TreeMapItemStyle source) {
			// Unlike the base merge, also passes this item's own leaf or group style.
			treeMapCustomItemStyleMerger.Merge(destination, source, ActualStyle);
		}
	}
	public class SelectionChangedEventArgs : EventArgs {
		private readonly System.Collections.IEnumerable selectedItems;
		public System.Collections.IEnumerable SelectedItems {
			get { return selectedItems; }
		}
		/// <summary>
		/// Keeps the given list reference as is.
		/// </summary>
		public SelectionChangedEventArgs(System.Collections.IList selectedItems) {
			this.selectedItems = selectedItems;
		}
	}
}
