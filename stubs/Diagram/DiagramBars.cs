// Stand-in for the diagram bar infrastructure (DevExpress.XtraDiagram.Bars): the command base that the part's commands
// derive from, the bar item bases that run a command by id, galleries, and the helpers that move values between a
// command's UI state and the diagram.
using System;
using System.Drawing;
using System.Linq;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraDiagram.Commands;

namespace DevExpress.XtraDiagram.Bars {
	public abstract class DiagramCommand : ControlCommand<DiagramControl, DiagramCommandId, DiagramControlStringId> {
		protected DiagramCommand(DiagramControl diagram) : base(diagram) { }
		public DiagramControl Diagram { get { return Control; } }
		protected override string GetLocalizedString(DiagramControlStringId id) { return DiagramControlLocalizer.GetString(id); }
	}
	public abstract class DiagramCommandBarButtonItem : ControlCommandBarButtonItem<DiagramControl, DiagramCommandId> {
		public DiagramControl Diagram { get { return Control; } }
		internal virtual string GetSvgPath() { return string.Empty; }
	}
	public abstract class DiagramCommandBarCheckItem : ControlCommandBarCheckItem<DiagramControl, DiagramCommandId> {
		public DiagramControl Diagram { get { return Control; } }
		internal virtual string GetSvgPath() { return string.Empty; }
	}
	public abstract class DiagramCommandDropDownButtonItem : DiagramCommandBarButtonItem, IComplexBarItem {
		protected DiagramCommandDropDownButtonItem() { Items = GetBarItems(); }
		protected BarItem[] Items { get; private set; }
		BarItem[] IComplexBarItem.Items { get { return Items; } }
		void IComplexBarItem.UpdateMenu() { }
		protected virtual BarItem[] GetBarItems() { return new BarItem[0]; }
	}
	public class DiagramGalleryItem<T> : GalleryItem {
		public DiagramGalleryItem(T value) { Value = value; }
		public T ItemValue { get { return (T)Value; } }
		public static explicit operator DiagramGalleryItem<T>(T value) { return value == null ? null : new DiagramGalleryItem<T>(value); }
	}
	public class GalleryItemValueChangeItemUIState<T> : DefaultValueBasedCommandUIState<T> { public DiagramGalleryItem<T> CurrentItem { get; set; } }
	public abstract class DiagramCommandBarButtonGalleryDropDownItem<T> : DiagramCommandBarButtonItem {
		protected DiagramCommandBarButtonGalleryDropDownItem() { GalleryDropDown = new GalleryDropDown(); InitializeGallery(GalleryDropDown.Gallery); }
		public GalleryDropDown GalleryDropDown { get; private set; }
		public MenuDrawMode MenuDrawMode { get; set; }
		internal virtual void InitializeGallery(InDropDownGallery gallery) { gallery.ColumnCount = DefaultColumnCount; gallery.RowCount = Math.Max(1, (ItemsCount + DefaultColumnCount - 1) / DefaultColumnCount); gallery.ShowGroupCaption = ShowGroupCaption; }
		internal virtual int DefaultColumnCount { get { return 1; } }
		internal virtual int ItemsCount { get { return 0; } }
		protected virtual bool ShowGroupCaption { get { return true; } }
		protected virtual int GalleryRowCount { get { return 1; } }
		protected virtual int GalleryColumnCount { get { return 1; } }
		protected virtual ShowScrollBar ShowScrollBar { get { return ShowScrollBar.Auto; } }
		protected virtual void OnGalleryCustomDrawItemImage(GalleryItemCustomDrawEventArgs e) { }
		public void DrawItemImage(GalleryItemCustomDrawEventArgs e) { OnGalleryCustomDrawItemImage(e); }
	}
	public abstract class DiagramCommandGalleryBarItem<T> : DiagramCommandBarButtonItem {
		readonly GalleryItemGroup group = new GalleryItemGroup();
		protected DiagramCommandGalleryBarItem() { Gallery = new InDropDownGallery(); Gallery.Groups.Add(group); InitGalleries(); Gallery.ColumnCount = DefaultColumnCount; Gallery.ShowGroupCaption = DropDownGalleryShowGroupCaption; }
		public InDropDownGallery Gallery { get; private set; }
		protected virtual bool DropDownGalleryShowGroupCaption { get { return true; } }
		protected virtual void InitGalleries() { }
		protected void AddItemInGroup(GalleryItem item) { group.Items.Add(item); }
		internal virtual int DefaultColumnCount { get { return 1; } }
		internal virtual int ItemsCount { get { return group.Items.Count; } }
		protected virtual void OnGalleryCustomDrawItemImage(GalleryItemCustomDrawEventArgs e) { }
		public void DrawItemImage(GalleryItemCustomDrawEventArgs e) { OnGalleryCustomDrawItemImage(e); }
	}
	public class DiagramCommandColorBarDropDownItem {
		public class CommandState { public CommandState(Color color, int? colorId) { Color = color; ColorId = colorId; } public Color Color { get; private set; } public int? ColorId { get; private set; } }
	}
	// The zoom track bar of the status bar: its value is the linearized zoom factor, its caption the percent.
	public class DiagramCommandStatusBarZoomEditorBarEditItem : ControlCommandBarEditItem<DiagramControl, DiagramCommandId> {
		public class DiagramZoomCommandUIState : DefaultValueBasedCommandUIState<int> { public string Caption { get; set; } }
		public DiagramCommandStatusBarZoomEditorBarEditItem() {
			var zoom = new ZoomHelper();
			Minimum = zoom.LinearizeZoomFactor(0.1);
			Maximum = zoom.LinearizeZoomFactor(10);
			EditValue = 0;
		}
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.StatusBarZoomEditor; } }
		protected override ICommandUIState CreateCommandUIState() { return new DiagramZoomCommandUIState(); }
		protected override void ApplyCommandUIState(ICommandUIState state) { EditValue = ((DiagramZoomCommandUIState)state).Value; Caption = ((DiagramZoomCommandUIState)state).Caption + "%"; }
	}
	// Moves values between a command's UI state and the diagram.
	public static class CommandsHelper {
		public static void UpdateBooleanUIState(XtraDiagramCommand command, ICommandUIState state, bool value) { state.Checked = value; }
		public static void ForceExecuteBooleanCommand(XtraDiagramCommand command, ICommandUIState state, Action<bool> execute) { if(state != null) execute(!state.Checked); }
		public static void ForceExecuteForRootToolsModel<T>(XtraDiagramCommand command, ICommandUIState state, string property) {
			var value = state as IValueBasedCommandUIState<T>;
			if(value != null) command.Diagram.RootToolsModel[property] = value.Value;
		}
		public static void ForceExecuteForSelectionToolsModel<T>(XtraDiagramCommand command, ICommandUIState state, string property, Func<T, object> convert) {
			var value = state as IValueBasedCommandUIState<T>;
			var model = command.Diagram.SelectionToolsModel;
			if(value != null && model != null) model[property] = convert(value.Value);
		}
		public static object CreateEditUnit(DiagramCommandColorBarDropDownItem.CommandState value, string idProperty, string colorProperty) {
			return value.ColorId != null ? (object)new Tuple<string, object>(idProperty, value.ColorId) : new Tuple<string, object>(colorProperty, value.Color);
		}
		public static void UpdateColorUIState(XtraDiagramCommand command, ICommandUIState state, Func<DiagramItem, Color> color, Func<DiagramItem, int?> colorId) {
			var value = state as IValueBasedCommandUIState<DiagramCommandColorBarDropDownItem.CommandState>;
			var item = command.Diagram.PrimarySelection;
			if(value != null && item != null) value.Value = new DiagramCommandColorBarDropDownItem.CommandState(color(item), colorId(item));
		}
		public static void UpdateAlignment(XtraDiagramCommand command, ICommandUIState state, Func<DiagramItem, bool> applied) {
			var items = command.Diagram.SelectedItems;
			state.Checked = items.Count > 0 && items.All(applied);
		}
		public static void UpdateSelectTool(XtraDiagramCommand command, ICommandUIState state, Func<DiagramTool, bool> selectable) {
			var tool = command.Diagram.OptionsBehavior.ActiveTool;
			var value = state as IValueBasedCommandUIState<DiagramTool>;
			if(value != null) value.Value = selectable(tool) ? tool : null;
		}
	}
}
