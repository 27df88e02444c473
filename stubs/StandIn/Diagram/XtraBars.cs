// Stand-in for DevExpress.XtraBars (bar items, sub items, galleries and their command binding) as the diagram
// part (003) calls it. A Bar shows its items as a plain tool strip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Svg;

namespace DevExpress.XtraBars {
	public enum BarItemLinkAlignment { Default, Left, Right }
	public enum CheckBoxVisibility { None, BeforeText, AfterText }
	public enum MenuDrawMode { Default, SmallImagesText, LargeImagesText }
	public class BarItemImageOptions {
		public SvgImage DefaultSvgImage { get; set; }
		public Size DefaultSvgImageSize { get; set; }
	}
	public class ItemClickEventArgs : EventArgs { public ItemClickEventArgs(BarItem item) { Item = item; } public BarItem Item { get; private set; } }
	public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);
	public class BarItem : Component {
		public BarItem() { ImageOptions = new BarItemImageOptions(); Enabled = true; Visible = true; }
		public int Id { get; set; }
		public string Name { get; set; }
		public string Caption { get; set; }
		public string Hint { get; set; }
		public bool Enabled { get; set; }
		public bool Visible { get; set; }
		public Keys ItemShortcut { get; set; }
		public BarItemLinkAlignment Alignment { get; set; }
		public Ribbon.RibbonItemStyles RibbonStyle { get; set; }
		public DefaultBoolean AllowGlyphSkinning { get; set; }
		public BarItemImageOptions ImageOptions { get; private set; }
		public Image Glyph { get; set; }
		public event ItemClickEventHandler ItemClick;
		// Raised when the item's state changes, so a tool strip button can follow it.
		public event EventHandler Changed;
		protected internal void RaiseChanged() { if(Changed != null) Changed(this, EventArgs.Empty); }
		public void PerformClick() { OnClick(); if(ItemClick != null) ItemClick(this, new ItemClickEventArgs(this)); }
		protected virtual void OnClick() { }
		protected virtual Image LoadDefaultImage() { return null; }
		protected virtual Image LoadDefaultLargeImage() { return null; }
		protected virtual string GetDefaultCaption() { return null; }
		protected virtual string GetDefaultSuperTipTitle() { return null; }
		protected virtual string GetDefaultSuperTipDescription() { return null; }
		protected virtual Keys GetDefaultShortcutKeys() { return Keys.None; }
		protected virtual bool ShouldAssignItemShortcut { get { return false; } }
		protected virtual void UpdateItemGlyphs() { Glyph = LoadDefaultImage(); }
		public virtual ToolStripItem CreateToolStripItem() {
			var button = new ToolStripButton();
			Action sync = () => { button.Text = Caption; button.Enabled = Enabled; button.Visible = Visible; button.Checked = this is BarCheckItem && ((BarCheckItem)this).Checked; button.ToolTipText = Hint; };
			sync();
			Changed += (s, e) => sync();
			button.Click += (s, e) => PerformClick();
			return button;
		}
	}
	public class BarButtonItem : BarItem { }
	public class BarCheckItem : BarItem {
		bool isChecked;
		public bool Checked { get { return isChecked; } set { if(isChecked == value) return; isChecked = value; RaiseChanged(); } }
		public CheckBoxVisibility CheckBoxVisibility { get; set; }
	}
	public class BarHeaderItem : BarItem { }
	public class BarSubItem : BarItem {
		public DefaultBoolean MultiColumn { get; set; }
		public MenuDrawMode MenuDrawMode { get; set; }
		public List<BarItem> ItemLinks { get { return links; } }
		readonly List<BarItem> links = new List<BarItem>();
		public void AddItems(BarItem[] items) { links.Clear(); links.AddRange(items); }
		public List<LinkPersistInfo> LinksPersistInfo { get; } = new List<LinkPersistInfo>();
	}
	public class BarEditItem : BarItem {
		object editValue;
		public object EditValue { get { return editValue; } set { if(Equals(editValue, value)) return; editValue = value; OnEditValueChanged(); RaiseChanged(); } }
		protected virtual void OnEditValueChanged() { }
		public XtraEditors.Repository.RepositoryItem Edit { get; set; }
		public int EditWidth { get; set; }
		public int Minimum { get; set; }
		public int Maximum { get; set; }
		// Shown as a track bar between Minimum and Maximum with the caption beside it.
		public override ToolStripItem CreateToolStripItem() {
			// The Edit repository item takes no part here, so every edit item becomes this track
			// bar. In XtraBars, the item's Edit decides which editor is shown. An EditValue that
			// is not an int counts as 0 before it is clamped into Minimum..Maximum.
			var bar = new TrackBar { Minimum = Minimum, Maximum = Maximum, TickStyle = TickStyle.None, AutoSize = false, Height = 24, Width = 160, Dock = DockStyle.Left };
			var label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };
			var panel = new Panel { Width = 210, Height = 24 };
			panel.Controls.Add(label);
			panel.Controls.Add(bar);
			var host = new ToolStripControlHost(panel);
			bool syncing = false;
			Action sync = () => { syncing = true; bar.Value = Math.Max(Minimum, Math.Min(Maximum, EditValue is int ? (int)EditValue : 0)); label.Text = Caption; syncing = false; };
			sync();
			Changed += (s, e) => sync();
			bar.ValueChanged += (s, e) => { if(!syncing) EditValue = bar.Value; };
			return host;
		}
	}
	// A row of bar items shown as a tool strip; a bar manager's bar lists its items' links.
	public class Bar : ToolStrip {
		public int DockCol { get; set; }
		public int DockRow { get; set; }
		public BarDockStyle DockStyle { get; set; }
		public List<LinkPersistInfo> LinksPersistInfo { get; } = new List<LinkPersistInfo>();
		public void AddItem(BarItem item) {
			var sub = item as BarSubItem;
			if(sub == null) { Items.Add(item.CreateToolStripItem()); return; }
			var drop = new ToolStripDropDownButton(item.Caption);
			foreach(var child in sub.ItemLinks) drop.DropDownItems.Add(child.CreateToolStripItem());
			Items.Add(drop);
		}
	}
}
namespace DevExpress.XtraBars.Ribbon {
	[Flags] public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
	public enum ShowScrollBar { Auto, Show, Hide }
	public class GalleryItem {
		public string Caption { get; set; }
		public object Value { get; set; }
		public string Hint { get; set; }
	}
	public class GalleryItemGroup {
		public GalleryItemGroup() { Items = new List<GalleryItem>(); }
		public string Caption { get; set; }
		public List<GalleryItem> Items { get; private set; }
	}
	public class InDropDownGallery {
		public InDropDownGallery() { Groups = new List<GalleryItemGroup>(); RowCount = 1; ColumnCount = 1; }
		public List<GalleryItemGroup> Groups { get; private set; }
		public int RowCount { get; set; }
		public int ColumnCount { get; set; }
		public bool ShowGroupCaption { get; set; }
		public ShowScrollBar ShowScrollBar { get; set; }
	}
	public class GalleryDropDown { public GalleryDropDown() { Gallery = new InDropDownGallery(); } public InDropDownGallery Gallery { get; private set; } }
	public class GalleryItemCustomDrawEventArgs : EventArgs {
		public GalleryItemCustomDrawEventArgs(GraphicsCache cache, GalleryItem item, object itemInfo) { Cache = cache; Item = item; ItemInfo = itemInfo; }
		public GraphicsCache Cache { get; private set; }
		public GalleryItem Item { get; private set; }
		public object ItemInfo { get; private set; }
		public bool Handled { get; set; }
	}
}
namespace DevExpress.XtraBars.Ribbon.ViewInfo {
	public class GalleryItemViewInfo { public GalleryItemViewInfo(Rectangle imageBounds) { ImageBounds = imageBounds; } public Rectangle ImageBounds { get; private set; } }
}
namespace DevExpress.XtraBars.Commands {
	public interface IBarSubItem { }
	public interface IBarItemInitializePropertiesInternal { void InitializeProperties(); void UpdateDefaultImages(bool isSvgAllowed); }
	public interface IComplexBarItem { BarItem[] Items { get; } void UpdateMenu(); }
	// A control whose bar items run its commands: it makes a command for an id and tells when its state changed.
	public interface ICommandAwareControl<TCommandId> { Command CreateCommand(TCommandId id); event EventHandler UpdateUI; }
	// The command side of a bar item: the item's caption and state come from the command, a click runs it.
	public sealed class CommandBarItemBinding<TControl, TCommandId> where TControl : class, ICommandAwareControl<TCommandId> {
		readonly BarItem item;
		readonly Func<TCommandId> id;
		readonly Action<object, EventArgs> onUpdateUI;
		TControl control;
		public CommandBarItemBinding(BarItem item, Func<TCommandId> id, Action<object, EventArgs> onUpdateUI) { this.item = item; this.id = id; this.onUpdateUI = onUpdateUI; }
		public TControl Control {
			get { return control; }
			set {
				if(control != null) control.UpdateUI -= OnUpdateUI;
				control = value;
				if(control != null) { control.UpdateUI += OnUpdateUI; OnUpdateUI(control, EventArgs.Empty); }
			}
		}
		void OnUpdateUI(object sender, EventArgs e) { onUpdateUI(sender, e); }
		public Command CreateCommand() { return control == null ? null : control.CreateCommand(id()); }
	}
	public abstract class ControlCommandBarButtonItem<TControl, TCommandId> : BarButtonItem where TControl : class, ICommandAwareControl<TCommandId> {
		readonly CommandBarItemBinding<TControl, TCommandId> binding;
		protected ControlCommandBarButtonItem() { binding = new CommandBarItemBinding<TControl, TCommandId>(this, () => CommandId, OnControlUpdateUI); }
		protected abstract TCommandId CommandId { get; }
		public TControl Control { get { return binding.Control; } set { binding.Control = value; } }
		protected Command CreateCommand() { return binding.CreateCommand(); }
		protected override void OnClick() { var c = CreateCommand(); if(c != null) c.Execute(); }
		protected virtual void OnControlUpdateUI(object sender, EventArgs e) { CommandBarItemState.Update(this, CreateCommand(), GetDefaultCaption()); }
	}
	public abstract class ControlCommandBarCheckItem<TControl, TCommandId> : BarCheckItem where TControl : class, ICommandAwareControl<TCommandId> {
		readonly CommandBarItemBinding<TControl, TCommandId> binding;
		protected ControlCommandBarCheckItem() { binding = new CommandBarItemBinding<TControl, TCommandId>(this, () => CommandId, OnControlUpdateUI); }
		protected abstract TCommandId CommandId { get; }
		public TControl Control { get { return binding.Control; } set { binding.Control = value; } }
		protected Command CreateCommand() { return binding.CreateCommand(); }
		protected override void OnClick() { var c = CreateCommand(); if(c != null) c.Execute(); }
		protected virtual void OnControlUpdateUI(object sender, EventArgs e) { CommandBarItemState.Update(this, CreateCommand(), GetDefaultCaption()); }
	}
	public abstract class ControlCommandBarSubItem<TControl, TCommandId> : BarSubItem where TControl : class, ICommandAwareControl<TCommandId> {
		readonly CommandBarItemBinding<TControl, TCommandId> binding;
		protected ControlCommandBarSubItem() { binding = new CommandBarItemBinding<TControl, TCommandId>(this, () => CommandId, OnControlUpdateUI); }
		protected abstract TCommandId CommandId { get; }
		public TControl Control { get { return binding.Control; } set { binding.Control = value; } }
		protected Command CreateCommand() { return binding.CreateCommand(); }
		protected virtual void OnControlUpdateUI(object sender, EventArgs e) { CommandBarItemState.Update(this, CreateCommand(), GetDefaultCaption()); }
	}
	public abstract class ControlCommandBarEditItem<TControl, TCommandId> : BarEditItem where TControl : class, ICommandAwareControl<TCommandId> {
		readonly CommandBarItemBinding<TControl, TCommandId> binding;
		bool updating;
		protected ControlCommandBarEditItem() { binding = new CommandBarItemBinding<TControl, TCommandId>(this, () => CommandId, OnControlUpdateUI); }
		protected abstract TCommandId CommandId { get; }
		public TControl Control { get { return binding.Control; } set { binding.Control = value; } }
		protected Command CreateCommand() { return binding.CreateCommand(); }
		// The state that carries the edit value to the command and back.
		protected virtual ICommandUIState CreateCommandUIState() { return new DefaultCommandUIState(); }
		protected virtual void ApplyCommandUIState(ICommandUIState state) { EditValue = state.EditValue; }
		protected override void OnEditValueChanged() {
			var c = CreateCommand();
			if(updating || c == null) return;
			var state = CreateCommandUIState();
			state.EditValue = EditValue;
			c.ForceExecute(state);
		}
		protected virtual void OnControlUpdateUI(object sender, EventArgs e) {
			var c = CreateCommand();
			if(c == null) return;
			var state = CreateCommandUIState();
			c.UpdateUIState(state);
			updating = true;
			try { Enabled = state.Enabled; Visible = state.Visible; ApplyCommandUIState(state); } finally { updating = false; }
			RaiseChanged();
		}
	}
	// Copies a command's caption and UI state onto a bar item.
	public static class CommandBarItemState {
		public static void Update(BarItem item, Command command, string defaultCaption) {
			if(command == null) return;
			var state = new DefaultCommandUIState();
			command.UpdateUIState(state);
			item.Caption = defaultCaption ?? command.MenuCaption;
			item.Hint = command.Description;
			item.Enabled = state.Enabled;
			item.Visible = state.Visible;
			var check = item as BarCheckItem;
			if(check != null) check.Checked = state.Checked;
			item.RaiseChanged();
		}
	}
}
namespace DevExpress.XtraBars.Commands.Internal {
	public static class BarCollectorBase { public const string DefaultImageTag = "DefaultImage"; }
}
namespace DevExpress.XtraBars.Utils { static class DiagramNamespaceMarker { } }
namespace DevExpress.XtraBars.Ribbon.Gallery { static class DiagramNamespaceMarker { } }
namespace DevExpress.XtraBars.Ribbon.Gallery.Internal { static class DiagramNamespaceMarker { } }
