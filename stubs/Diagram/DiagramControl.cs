// Stand-in for the diagram control (DevExpress.XtraDiagram.DiagramControl): the hub that options, commands, bar items
// and adorners go through. It keeps items and the selection, raises the events the part subscribes to, and draws
// the page, the grid, the rulers and its items (shapes with their colours and text, images through their views).
// The print dialog stays plain.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraDiagram.Adorners;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Native;
using DevExpress.XtraDiagram.Options;
using DevExpress.XtraDiagram.ViewInfo;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Diagram.Tests")]

namespace DevExpress.XtraDiagram {
	public class DiagramControl : DiagramControlBase, IDiagramControl, ICommandAwareControl<DiagramCommandId> {
		readonly List<DiagramItem> selection = new List<DiagramItem>();
		DiagramRulersAdornerController rulers;
		public DiagramControl() {
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
			Controller = new DiagramController(this);
			Controller.Changed += (s, e) => OnStateChanged();
			OptionsView = new DiagramOptionsView(this);
			OptionsBehavior = new DiagramOptionsBehavior(this);
			OptionsView.Changed += (s, e) => OnStateChanged();
			OptionsBehavior.Changed += (s, e) => OnStateChanged();
			Items = new DiagramItemCollection(this, null);
			Commands = new DiagramCommandList(this);
			DiagramViewInfo = new DiagramControlViewInfo(this);
			AnimationController = new DiagramAnimationController();
			DiagramHandler = new DiagramHandler(this);
			RootToolsModel = new DiagramToolsModel(GetRootValue, SetRootValue);
		}
		public DiagramController Controller { get; private set; }
		public DiagramOptionsView OptionsView { get; private set; }
		public DiagramOptionsBehavior OptionsBehavior { get; private set; }
		public DiagramItemCollection Items { get; private set; }
		public DiagramCommandList Commands { get; private set; }
		public DiagramControlViewInfo DiagramViewInfo { get; private set; }
		public DiagramAnimationController AnimationController { get; private set; }
		public DiagramHandler DiagramHandler { get; private set; }
		public DiagramToolsModel RootToolsModel { get; private set; }
		public DiagramToolsModel SelectionToolsModel { get { return selection.Count == 0 ? null : new DiagramToolsModel(GetSelectionValue, SetSelectionValue); } }
		public Control Toolbox { get; set; }
		public Control PropertyGrid { get; set; }
		public bool ContainsSelection() { return selection.Count > 0; }
		public bool IsToolboxVisible { get; set; }
		public bool IsPropertyGridVisible { get; set; }
		public bool IsContainerToolsVisible { get { return selection.OfType<IDiagramContainer>().Any(); } }
		public bool IsImageToolsVisible { get { return selection.OfType<IDiagramImage>().Any(); } }
		public IList<DiagramItem> SelectedItems { get { return selection.AsReadOnly(); } }
		public DiagramItem PrimarySelection { get { return selection.FirstOrDefault(); } }
		public DiagramExportFormat? LastExportFormat { get; private set; }

		public event EventHandler<DiagramSelectionChangedEventArgs> SelectionChanged;
		public event EventHandler AnimationFinished;
		public event EventHandler UpdateUI;
		public event EventHandler<DiagramCustomLoadImageEventArgs> CustomLoadImage;
		public event EventHandler<DiagramShowingOpenImageDialogEventArgs> ShowingOpenImageDialog;
		public event EventHandler<DiagramDocumentLoadedEventArgs> DocumentLoaded;
		public event EventHandler<DiagramShowingEditorEventArgs> ShowingEditor;
		public event EventHandler<DiagramItemsChangedEventArgs> ItemsChanged;
		public event EventHandler<DiagramCustomItemAdornersEventArgs> CustomItemAdorners;
		public event EventHandler<DiagramCustomMouseMoveFeedbackEventArgs> CustomMouseMoveFeedback;
		public event EventHandler<DiagramContainerShowHeaderChangedEventArgs> ContainerShowHeaderChanged;
		public event EventHandler<DiagramHasChangesChangedInternalEventArgs> HasChangesChangedInternal;
		public event EventHandler<DiagramCustomGetCollapseButtonStateEventArgs> CustomGetCollapseButtonState;
		public event EventHandler<DiagramSubordinatesHidingEventArgs> SubordinatesHiding;
		public event EventHandler<DiagramSubordinatesHiddenEventArgs> SubordinatesHidden;
		public event EventHandler<DiagramSubordinatesShowingEventArgs> SubordinatesShowing;
		public event EventHandler<DiagramSubordinatesShownEventArgs> SubordinatesShown;
		public event EventHandler<DiagramCustomGetSerializableItemPropertiesEventArgs> CustomGetSerializableItemProperties;
		public event EventHandler<DiagramCustomGetEditableItemPropertiesCacheKeyEventArgs> CustomGetEditableItemPropertiesCacheKey;
		public event EventHandler<DiagramCustomGetEditableItemPropertiesEventArgs> CustomGetEditableItemProperties;

		// Selection.
		public void SelectItems(params DiagramItem[] items) {
			selection.Clear();
			selection.AddRange(items);
			if(SelectionChanged != null) SelectionChanged(this, new DiagramSelectionChangedEventArgs());
			OnStateChanged();
		}
		public void ClearSelection() { SelectItems(); }
		internal void OnItemsChanged(DiagramItem item, ItemsChangedAction action) {
			if(action == ItemsChangedAction.Removed && selection.Contains(item)) { selection.Remove(item); if(SelectionChanged != null) SelectionChanged(this, new DiagramSelectionChangedEventArgs()); }
			if(ItemsChanged != null) ItemsChanged(this, new DiagramItemsChangedEventArgs(item, action));
			OnStateChanged();
		}
		internal void OnContainerShowHeaderChanged() { if(ContainerShowHeaderChanged != null) ContainerShowHeaderChanged(this, new DiagramContainerShowHeaderChangedEventArgs()); }
		internal void OnStateChanged() { Invalidate(); if(UpdateUI != null) UpdateUI(this, EventArgs.Empty); }

		// Commands: a bar item's id names its command class, e.g. ShowGrid runs DiagramShowGridCommand.
		public Command CreateCommand(DiagramCommandId id) {
			var field = typeof(DiagramCommandId).GetFields().FirstOrDefault(f => f.FieldType == typeof(DiagramCommandId) && f.GetValue(null).Equals(id));
			var type = field == null ? null : typeof(DiagramControl).Assembly.GetType("DevExpress.XtraDiagram.Commands.Diagram" + field.Name + "Command");
			return type == null ? null : (Command)Activator.CreateInstance(type, this);
		}
		public void UpdatePropertyGridState() { IsPropertyGridVisible = PropertyGrid != null && OptionsView.PropertiesPanelVisibility == PropertiesPanelVisibility.Visible; }
		public void UpdateToolboxState() { IsToolboxVisible = Toolbox != null && OptionsView.ToolboxVisibility != ToolboxVisibility.Closed; }
		public void UpdateToolboxController() { OnStateChanged(); }
		public void UpdateViewPort() { OnStateChanged(); }
		/// <summary>
		/// Does nothing in this stub, unlike the real diagram control, whose ShowPrintDialog opens
		/// a print dialog for the diagram.
		/// </summary>
		public void ShowPrintDialog() { }
		/// <summary>
		/// Only records the format in LastExportFormat, so tests can check which export was asked
		/// for; unlike the real control's export, nothing is written and no file is produced.
		/// </summary>
		public void ExportDiagram(DiagramExportFormat format) { LastExportFormat = format; }
		public DiagramMaskBox CreateDiagramEditor() { return new DiagramMaskBox(); }
		public void OnMouseWheelCore(MouseEventArgs e) { base.OnMouseWheel(e); }
		internal void RaiseAnimationFinished() { if(AnimationFinished != null) AnimationFinished(this, EventArgs.Empty); }

		object GetRootValue(string name) {
			switch(name) {
				case "PageSize": return new System.Windows.Size(OptionsView.PageSize.Width, OptionsView.PageSize.Height);
				case "CanvasSizeMode": return OptionsView.CanvasSizeMode;
				case "Theme": return OptionsView.Theme;
			}
			throw new ArgumentException(name);
		}
		void SetRootValue(string name, object value) {
			switch(name) {
				case "PageSize": var s = (System.Windows.Size)value; OptionsView.PageSize = new SizeF((float)s.Width, (float)s.Height); break;
				case "CanvasSizeMode": OptionsView.CanvasSizeMode = (CanvasSizeMode)value; break;
				case "Theme": OptionsView.Theme = (DiagramTheme)value; break;
				default: throw new ArgumentException(name);
			}
		}

		// The selection's values by the names of the bar's edit items: read from the primary selection, written to every
		// selected item. A colour is an edit unit: a theme colour id or a colour, each clearing the other.
		object GetSelectionValue(string name) {
			var item = PrimarySelection;
			var a = item.GetActualAppearance();
			switch(name) {
				case "FontFamily": return new FontFamilyInfo(a.Font.Name);
				case "FontSize": return (double?)a.Font.SizeInPoints;
				case "ForegroundColor": return ColorUnit(item.ForegroundId, DiagramItemEditUnit.ForegroundIdProperty, a.ForeColor, DiagramItemEditUnit.ForegroundProperty);
				case "BackgroundColor": return ColorUnit(item.BackgroundId, DiagramItemEditUnit.BackgroundIdProperty, a.BackColor, DiagramItemEditUnit.BackgroundProperty);
				case "StrokeColor": return ColorUnit(item.StrokeId, DiagramItemEditUnit.StrokeIdProperty, a.BorderColor, DiagramItemEditUnit.StrokeProperty);
			}
			throw new ArgumentException(name);
		}
		static Tuple<string, object> ColorUnit(int? id, string idProperty, Color color, string colorProperty) {
			return id != null ? Tuple.Create(idProperty, (object)id) : Tuple.Create(colorProperty, (object)color);
		}
		void SetSelectionValue(string name, object value) {
			foreach(var item in selection) {
				var unit = value as Tuple<string, object>;
				switch(unit == null ? name : unit.Item1) {
					case "FontFamily": item.SetFont(f => new Font(((FontFamilyInfo)value).Name, f.SizeInPoints, f.Style)); break;
					case "FontSize": if(value != null) ((IDiagramItem)item).FontSize = (double)value; break;
					case DiagramItemEditUnit.ForegroundIdProperty: item.ForegroundId = (int?)unit.Item2; item.Appearance.ForeColor = Color.Empty; break;
					case DiagramItemEditUnit.ForegroundProperty: item.Appearance.ForeColor = (Color)unit.Item2; item.ForegroundId = null; break;
					case DiagramItemEditUnit.BackgroundIdProperty: item.BackgroundId = (int?)unit.Item2; item.Appearance.BackColor = Color.Empty; break;
					case DiagramItemEditUnit.BackgroundProperty: item.Appearance.BackColor = (Color)unit.Item2; item.BackgroundId = null; break;
					case DiagramItemEditUnit.StrokeIdProperty: item.StrokeId = (int?)unit.Item2; item.Appearance.BorderColor = Color.Empty; break;
					case DiagramItemEditUnit.StrokeProperty: item.Appearance.BorderColor = (Color)unit.Item2; item.StrokeId = null; break;
					default: throw new ArgumentException(name);
				}
			}
			OnStateChanged();
		}

		// Drag and drop: a dragged diagram tool is taken over by the control; other data goes to the public events.
		static DiagramTool GetTool(DragEventArgs e) { return e.Data == null ? null : e.Data.GetFormats().Select(f => e.Data.GetData(f) as DiagramTool).FirstOrDefault(x => x != null); }
		internal override bool OnDragEnterInternal(DragEventArgs e) { if(GetTool(e) == null) return false; e.Effect = DragDropEffects.Copy; return true; }
		internal override bool OnDragOverInternal(DragEventArgs e) { return OnDragEnterInternal(e); }
		internal override bool OnDragLeaveInternal(EventArgs e) { return false; }
		internal override bool OnDragDropInternal(DragEventArgs e) {
			var tool = GetTool(e);
			if(tool == null) return false;
			OptionsBehavior.ActiveTool = tool;
			return true;
		}

		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			using(var cache = new GraphicsCache(e.Graphics)) DiagramPainter.Draw(this, cache);
			if(OptionsView.ShowRulers) {
				if(rulers == null) {
					rulers = new DiagramRulersAdornerController(this);
					rulers.Create(c => new DiagramRulerAdorner(Orientation.Horizontal, c));
					rulers.Create(c => new DiagramRulerAdorner(Orientation.Vertical, c));
				}
				using(var cache = new GraphicsCache(e.Graphics)) rulers.Draw(cache);
			}
		}

		IEnumerable<IDiagramItem> IDiagramControl.SelectedItems { get { return selection.Cast<IDiagramItem>(); } }
		IDiagramItem IDiagramControl.PrimarySelection { get { return PrimarySelection; } }
		double IDiagramControl.ZoomFactor { get { return OptionsView.ZoomFactor; } set { OptionsView.ZoomFactor = (float)value; } }
		double IDiagramControl.MinZoomFactor { get { return OptionsView.MinZoomFactor; } }
		double IDiagramControl.MaxZoomFactor { get { return OptionsView.MaxZoomFactor; } }
		System.Windows.Size IDiagramControl.ViewportSize { get { var r = DiagramViewInfo.ContentRect; return new System.Windows.Size(Math.Max(1, r.Width - 2 * DiagramControlViewInfo.PageOffset), Math.Max(1, r.Height - 2 * DiagramControlViewInfo.PageOffset)); } }
		System.Windows.Size IDiagramControl.PageSize { get { return new System.Windows.Size(OptionsView.PageSize.Width, OptionsView.PageSize.Height); } }
		bool IDiagramControl.ShowRulers { get { return OptionsView.ShowRulers; } set { OptionsView.ShowRulers = value; } }
		bool IDiagramControl.ShowGrid { get { return OptionsView.ShowGrid; } set { OptionsView.ShowGrid = value; } }
		bool IDiagramControl.ShowPageBreaks { get { return OptionsView.ShowPageBreaks; } set { OptionsView.ShowPageBreaks = value; } }
		DiagramTool IDiagramControl.ActiveTool { get { return OptionsBehavior.ActiveTool; } set { OptionsBehavior.ActiveTool = value; } }
		DiagramTool IDiagramControl.ConnectorTool { get { return OptionsBehavior.ConnectorTool; } }
		DiagramTool IDiagramControl.PanTool { get { return OptionsBehavior.PanTool; } }
		DiagramTool IDiagramControl.RectangleTool { get { return OptionsBehavior.RectangleTool; } }
		DiagramTool IDiagramControl.EllipseTool { get { return OptionsBehavior.EllipseTool; } }
		DiagramTool IDiagramControl.RightTriangleTool { get { return OptionsBehavior.RightTriangleTool; } }
		DiagramTool IDiagramControl.HexagonTool { get { return OptionsBehavior.HexagonTool; } }
		IEnumerable<IDiagramItem> IDiagramControl.Items { get { return Items; } }
		ThicknessInfo IDiagramControl.FitToDrawingMargin { get { return OptionsView.FitToDrawingMargin.ToThickness(); } }
		void IDiagramControl.DeleteItems(IEnumerable<IDiagramItem> items) { foreach(DiagramItem i in items) if(i.ParentItems != null) i.ParentItems.Remove(i); }
		// Asks for an image: a ShowingOpenImageDialog handler may give one (or cancel), otherwise the open-file dialog does.
		object IDiagramControl.ShowOpenImageDialog() {
			var e = new DiagramShowingOpenImageDialogEventArgs("Image Files|*.bmp;*.gif;*.jpg;*.jpeg;*.png|All Files (*.*)|*.*", "Open Image", string.Empty, null);
			if(ShowingOpenImageDialog != null) ShowingOpenImageDialog(this, e);
			if(e.Cancel || e.ImageSourceToOpen != null) return e.ImageSourceToOpen;
			using(var dialog = new OpenFileDialog { Filter = e.Filter, Title = e.Title, InitialDirectory = e.InitialDirectory })
				return dialog.ShowDialog(this) == DialogResult.OK ? dialog.FileName : null;
		}
		IDiagramImage IDiagramControl.AddImage() { var image = new DiagramImage(); Items.Add(image); SelectItems(image); return image; }
		// Moves each item by step places in its list (towards the end for a positive step), in place. The item furthest
		// along goes first and none passes one moved before it, so the items keep their order among themselves.
		void IDiagramControl.MoveItems(IEnumerable<IDiagramItem> items, int step) {
			var moved = new List<DiagramItem>();
			foreach(var i in items.Cast<DiagramItem>().Where(x => x.ParentItems != null).OrderByDescending(x => Math.Sign(step) * x.ParentItems.IndexOf(x)).ToList()) {
				var list = i.ParentItems;
				int from = list.IndexOf(i), done = moved.Count(x => x.ParentItems == list);
				list.Move(from, step > 0 ? (int)Math.Min(list.Count - 1 - done, (long)from + step) : (int)Math.Max(done, (long)from + step));
				moved.Add(i);
			}
		}
		void IDiagramControl.Export(DiagramExportFormat format) { ExportDiagram(format); }
	}
	// The control's command list: invalidating it makes the bar items read their command states again.
	public class DiagramCommandList {
		readonly DiagramControl diagram;
		public DiagramCommandList(DiagramControl diagram) { this.diagram = diagram; }
		public void InvalidateCommands() { diagram.OnStateChanged(); }
	}
	public class DiagramAnimationController {
		public bool InAnimation { get { return false; } }
		public void CreateAdorner(DiagramAdornerBase adorner) { }
		public void DestroyAdorner(DiagramAdornerBase adorner, Action finished) { finished(); }
		public void UpdateAdornerBounds(DiagramAdornerBase adorner, Action finished, RectangleF from, RectangleF to) { finished(); }
	}
	public class DiagramHandler {
		readonly DiagramControl diagram;
		public DiagramHandler(DiagramControl diagram) { this.diagram = diagram; }
		// Escape and F2 end the in-place edit by clearing the selection.
		public bool OnKeyDown(KeyEventArgs e) {
			if(e.KeyCode != Keys.Escape && e.KeyCode != Keys.F2) return false;
			diagram.ClearSelection();
			return true;
		}
	}
	// Paints the page, the grid, page breaks and the items: shapes with their colours and text, images through their views.
	static class DiagramPainter {
		public static void Draw(DiagramControl diagram, GraphicsCache cache) {
			var g = cache.Graphics;
			var vi = diagram.DiagramViewInfo;
			g.Clear(Color.FromArgb(230, 230, 230));
			var page = vi.LogicalRectToControlRect(new RectangleF(PointF.Empty, diagram.OptionsView.PageSize));
			g.FillRectangle(Brushes.White, page);
			if(diagram.OptionsView.ShowGrid) {
				float step = 20 * vi.ZoomFactor;
				using(var pen = new Pen(Color.FromArgb(225, 225, 225)))
					for(float x = page.Left; x <= page.Right && step > 2; x += step) g.DrawLine(pen, x, page.Top, x, page.Bottom);
				using(var pen = new Pen(Color.FromArgb(225, 225, 225)))
					for(float y = page.Top; y <= page.Bottom && step > 2; y += step) g.DrawLine(pen, page.Left, y, page.Right, y);
			}
			g.DrawRectangle(Pens.Gray, page.X, page.Y, page.Width, page.Height);
			foreach(var item in diagram.Items) DrawItem(diagram, cache, item);
		}
		static void DrawItem(DiagramControl diagram, GraphicsCache cache, DiagramItem item) {
			var g = cache.Graphics;
			var vi = diagram.DiagramViewInfo;
			var appearance = item.GetActualAppearance();
			var pen = diagram.SelectedItems.Contains(item) ? new Pen(Color.DodgerBlue, 2) : new Pen(appearance.BorderColor.IsEmpty ? Color.Black : appearance.BorderColor);
			using(pen) {
				var connector = item as DiagramConnector;
				if(connector != null) {
					var points = connector.GetPoints().Select(p => vi.LogicalPointToControlPoint(p)).ToArray();
					if(points.Length > 1) { pen.CustomEndCap = new System.Drawing.Drawing2D.AdjustableArrowCap(4, 4); g.DrawLines(pen, points); }
					return;
				}
				var r = vi.LogicalRectToControlRect(item.Bounds);
				var shape = item as DiagramShape;
				bool ellipse = shape != null && shape.Shape == DevExpress.Diagram.Core.BasicShapes.Ellipse;
				// An image item draws itself (its view through its decorator) in its own coordinates.
				if(item is DiagramImage) {
					var state = g.Save();
					g.TranslateTransform(r.X, r.Y);
					g.ScaleTransform(vi.ZoomFactor, vi.ZoomFactor);
					using(var view = item.GetView(vi)) item.GetDecorator().Draw(cache, appearance, c => c, view, item.ActualSize, vi.ZoomFactor, CustomDrawItemMode.All);
					g.Restore(state);
				}
				else if(ellipse) g.FillEllipse(cache.GetSolidBrush(appearance.BackColor), r);
				else g.FillRectangle(cache.GetSolidBrush(appearance.BackColor), r);
				if(ellipse) g.DrawEllipse(pen, r); else g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
				var text = item.GetTextPropertyValue();
				var h = appearance.TextOptions.HAlignment;
				var v = appearance.TextOptions.VAlignment;
				if(!string.IsNullOrEmpty(text))
					using(var font = Utils.FontUtils.CreateFont(appearance, vi.ZoomFactor))
					using(var format = new StringFormat { Alignment = Align(h == DevExpress.Utils.HorzAlignment.Near, h == DevExpress.Utils.HorzAlignment.Far), LineAlignment = Align(v == DevExpress.Utils.VertAlignment.Top, v == DevExpress.Utils.VertAlignment.Bottom) })
						g.DrawString(text, font, cache.GetSolidBrush(appearance.ForeColor), r, format);
			}
			foreach(var child in item.ChildItems) DrawItem(diagram, cache, child);
		}
		static StringAlignment Align(bool near, bool far) { return near ? StringAlignment.Near : far ? StringAlignment.Far : StringAlignment.Center; }
	}
}
