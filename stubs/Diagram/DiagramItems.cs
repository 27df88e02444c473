// Stand-in for the diagram items (DevExpress.XtraDiagram.DiagramItem, shapes, connectors, containers), their
// appearance, views and decorators, as the diagram part (003) calls them.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram.Base;
using DevExpress.XtraDiagram.ViewInfo;

namespace DevExpress.XtraDiagram {
	[AttributeUsage(AttributeTargets.All)]
	public class DevExpressXtraDiagramLocalizedDescriptionAttribute : DescriptionAttribute {
		public DevExpressXtraDiagramLocalizedDescriptionAttribute(string key) : base(key) { }
	}
	public enum CustomDrawItemMode { All, Background, Content }
	public class DiagramAppearanceObject : AppearanceObject {
		public DiagramAppearanceObject() { BorderSize = 1; }
		public Color ContentBackground { get; set; }
		public int BorderSize { get; set; }
		public DashStyle BorderDashStyle { get; set; }
		public float[] GetBorderDashPatternCore() { return BorderDashStyle == DashStyle.Dash ? new float[] { 4, 2 } : null; }
		public void DrawString(GraphicsCache cache, string text, Rectangle bounds, StringFormat format) { cache.Graphics.DrawString(text, Font, cache.GetSolidBrush(ForeColor), bounds, format); }
		public void DrawVString(GraphicsCache cache, string text, Font font, Brush brush, Rectangle bounds, StringFormat format, int angle) {
			var state = cache.Graphics.Save();
			cache.Graphics.TranslateTransform(bounds.X, bounds.Bottom);
			cache.Graphics.RotateTransform(angle);
			cache.Graphics.DrawString(text, font, brush, new RectangleF(0, 0, bounds.Height, bounds.Width), format);
			cache.Graphics.Restore(state);
		}
		public Size CalcTextSizeInt(GraphicsCache cache, string text, int width) { return Size.Ceiling(cache.Graphics.MeasureString(text, Font, width <= 0 ? int.MaxValue : width, StringFormat.GenericTypographic)); }
		public GraphicsPath CreateTextPath(string text, PointF location, SizeF size) {
			if(string.IsNullOrEmpty(text)) return null;
			var path = new GraphicsPath();
			path.AddString(text, Font.FontFamily, (int)Font.Style, Font.Size, new RectangleF(location, size), new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center });
			return path;
		}
		public void Assign(DiagramAppearanceObject source) {
			ForeColor = source.ForeColor; BackColor = source.BackColor; BorderColor = source.BorderColor; ContentBackground = source.ContentBackground;
			BorderSize = source.BorderSize; Font = source.Font; TextOptions.HAlignment = source.TextOptions.HAlignment; TextOptions.VAlignment = source.TextOptions.VAlignment;
		}
	}
	public interface IDiagramItemView : IDisposable {
		void Draw(GraphicsCache cache, DiagramItemDrawArgs args);
		bool HitTest(PointF pt);
	}
	public class DiagramItemDrawArgs {
		public DiagramItemDrawArgs(Brush interiorBrush, Pen borderPen, CustomDrawItemMode mode, Brush foreBrush) { InteriorBrush = interiorBrush; BorderPen = borderPen; Mode = mode; ForeBrush = foreBrush; }
		public Brush InteriorBrush { get; private set; }
		public Pen BorderPen { get; private set; }
		public Brush ForeBrush { get; private set; }
		public CustomDrawItemMode Mode { get; private set; }
		public bool DrawBackground { get { return Mode != CustomDrawItemMode.Content; } }
		public bool DrawContent { get { return Mode != CustomDrawItemMode.Background; } }
	}
	public class DiagramGraphicsPath : IDisposable {
		public DiagramGraphicsPath(GraphicsPath path) { Path = path; }
		public GraphicsPath Path { get; private set; }
		public void Draw(GraphicsCache cache, DiagramItemDrawArgs args) { cache.Graphics.DrawPath(args.BorderPen, Path); }
		public void Dispose() { Path.Dispose(); }
	}
	// A plain view: a rectangle or a polyline, in the item's own coordinates.
	class OutlineView : IDiagramItemView {
		readonly RectangleF bounds;
		readonly PointF[] points;
		public OutlineView(RectangleF bounds, PointF[] points = null) { this.bounds = bounds; this.points = points; }
		public void Draw(GraphicsCache cache, DiagramItemDrawArgs args) {
			if(points != null && points.Length > 1) { cache.Graphics.DrawLines(args.BorderPen, points); return; }
			if(args.DrawBackground) cache.FillRectangle(args.InteriorBrush, bounds);
			cache.Graphics.DrawRectangle(args.BorderPen, bounds.X, bounds.Y, bounds.Width, bounds.Height);
		}
		public bool HitTest(PointF pt) { return bounds.Contains(pt); }
		public void Dispose() { }
	}
	public class DiagramItemCollection : Collection<DiagramItem> {
		readonly DiagramControl diagram;
		readonly DiagramItem owner;
		internal DiagramItemCollection(DiagramControl diagram, DiagramItem owner) { this.diagram = diagram; this.owner = owner; }
		DiagramControl Diagram { get { return diagram ?? (owner == null ? null : owner.Owner); } }
		protected override void InsertItem(int index, DiagramItem item) {
			base.InsertItem(index, item);
			item.SetParent(this, Diagram);
			if(Diagram != null) Diagram.OnItemsChanged(item, ItemsChangedAction.Added);
		}
		// Changes an item's place without taking it out, so it keeps its selection and no change of the items is raised.
		internal void Move(int from, int to) {
			var item = Items[from];
			Items.RemoveAt(from);
			Items.Insert(to, item);
			if(Diagram != null) Diagram.OnStateChanged();
		}
		protected override void RemoveItem(int index) {
			var item = this[index];
			base.RemoveItem(index);
			item.SetParent(null, null);
			if(Diagram != null) Diagram.OnItemsChanged(item, ItemsChangedAction.Removed);
		}
	}
	public class DiagramItem : Component, IDiagramItem {
		RectangleF bounds;
		double angle;
		DiagramItemController controller;
		DiagramItemCollection items;
		public DiagramItem() : this(0, 0, 100, 75) { }
		public DiagramItem(float x, float y, float width, float height) { bounds = new RectangleF(x, y, width, height); Appearance = new DiagramAppearanceObject(); }
		internal DiagramControl Owner { get; private set; }
		internal DiagramItemCollection ParentItems { get; private set; }
		internal void SetParent(DiagramItemCollection parent, DiagramControl owner) { ParentItems = parent; Owner = owner; }
		public DiagramAppearanceObject Appearance { get; private set; }
		public PointF Position { get { return bounds.Location; } set { bounds.Location = value; OnPropertiesChanged(); } }
		public float Width { get { return bounds.Width; } set { bounds.Width = value; OnPropertiesChanged(); } }
		public float Height { get { return bounds.Height; } set { bounds.Height = value; OnPropertiesChanged(); } }
		public RectangleF Bounds { get { return bounds; } set { bounds = value; OnPropertiesChanged(); } }
		public SizeF ActualSize { get { return bounds.Size; } }
		public float Angle { get { return (float)angle; } set { angle = value; OnPropertiesChanged(); } }
		public string Content { get; set; }
		public DiagramItemStyleId ThemeStyleId { get; set; }
		public int? ForegroundId { get; set; }
		public int? BackgroundId { get; set; }
		public int? StrokeId { get; set; }
		public virtual bool? CanEdit { get; set; }
		protected virtual SizeF DefaultMinSize { get { return SizeF.Empty; } }
		public DiagramItemCollection Items { get { return items ?? (items = new DiagramItemCollection(null, this)); } }
		internal IEnumerable<DiagramItem> ChildItems { get { return items == null ? Enumerable.Empty<DiagramItem>() : items; } }
		public event EventHandler PropertiesChanged;
		protected void OnPropertiesChanged() { if(PropertiesChanged != null) PropertiesChanged(this, EventArgs.Empty); if(Owner != null) Owner.OnStateChanged(); }
		protected internal DiagramItemController Controller { get { return controller ?? (controller = CreateItemController()); } }
		protected virtual DiagramItemController CreateItemController() { return new DiagramItemController(this); }
		protected virtual IDiagramItemView CreateView(DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) { return new OutlineView(new RectangleF(PointF.Empty, ActualSize)); }
		public IDiagramItemView GetView(DiagramControlViewInfo viewInfo) { return CreateView(viewInfo, GetActualAppearance()); }
		protected virtual IDiagramItemDecorator CreateDecorator() { return new ShapeDecorator(); }
		public IDiagramItemDecorator GetDecorator() { return CreateDecorator(); }
		internal virtual IEnumerable<string> GetHiddenProperties() { return Enumerable.Empty<string>(); }
		public IEnumerable<string> HiddenProperties { get { return GetHiddenProperties(); } }
		internal virtual void OnPaintAppearanceInitialized() { }
		// The appearance with the theme's font and colours filled in where the item sets none.
		public DiagramAppearanceObject GetActualAppearance() {
			var result = new DiagramAppearanceObject();
			result.Assign(Appearance);
			var theme = Owner == null ? null : Owner.OptionsView.Theme;
			if(theme != null && theme.FontSettings != null && Appearance.Font == AppearanceObject.DefaultFont)
				result.Font = new Font(theme.FontSettings.FontFamily, (float)theme.FontSettings.FontSize * 0.75f);
			if(result.BorderColor.IsEmpty) result.BorderColor = Color.Black;
			if(result.BackColor.IsEmpty) result.BackColor = Color.White;
			if(result.ForeColor.IsEmpty) result.ForeColor = Color.Black;
			return result;
		}
		// Gives the item its own font, made from its actual font.
		internal void SetFont(Func<Font, Font> change) { Appearance.Font = change(GetActualAppearance().Font); OnPropertiesChanged(); }
		public DiagramAppearanceObject PaintAppearance { get { var a = GetActualAppearance(); OnPaintAppearanceInitialized(); return a; } }
		public IDiagramControl GetRootDiagram() { return Owner; }
		public virtual string GetTextPropertyValue() { return Content; }
		DiagramItemController IDiagramItem.Controller { get { return Controller; } }
		double IDiagramItem.Angle { get { return angle; } set { Angle = (float)value; } }
		System.Windows.Rect IDiagramItem.Bounds { get { return ConvertHelper.ToCoreRect(bounds); } set { Bounds = ConvertHelper.ToWinRect(value); } }
		bool IDiagramItem.IsSelected { get { return Owner != null && Owner.SelectedItems.Contains(this); } }
		FontStyle IDiagramItem.FontStyle { get { return GetActualAppearance().Font.Style; } set { SetFont(f => new Font(f, value)); } }
		double IDiagramItem.FontSize { get { return GetActualAppearance().Font.SizeInPoints; } set { SetFont(f => new Font(f.FontFamily, (float)value, f.Style)); } }
		// Justify has no alignment of its own here: it is the default.
		TextAlignmentKind IDiagramItem.TextAlignment { set { Appearance.TextOptions.HAlignment = new[] { HorzAlignment.Near, HorzAlignment.Center, HorzAlignment.Far, HorzAlignment.Default }[(int)value]; OnPropertiesChanged(); } }
		VerticalAlignmentKind IDiagramItem.VerticalAlignment { set { Appearance.TextOptions.VAlignment = new[] { VertAlignment.Top, VertAlignment.Center, VertAlignment.Bottom }[(int)value]; OnPropertiesChanged(); } }
	}
	public class DiagramShape : DiagramItem, IDiagramShapeBase {
		public DiagramShape() { Shape = DevExpress.Diagram.Core.BasicShapes.Rectangle; }
		public DiagramShape(ShapeDescription shape, float x, float y, float width, float height, string content) : base(x, y, width, height) { Shape = shape; Content = content; }
		public ShapeDescription Shape { get; set; }
		string IDiagramShapeBase.ContentBase { get { return Content; } }
		ShapeDescriptionBase IDiagramShapeBase.ShapeBase { get { return Shape; } }
		ShapeGeometry IDiagramShapeBase.ShapeGeometry { get; set; }
		System.Windows.Rect IDiagramShapeBase.EditorBounds { get; set; }
	}
	public class DiagramConnector : DiagramItem, IDiagramConnector {
		public DiagramConnector() : this(ConnectorType.RightAngle) { }
		public DiagramConnector(ConnectorType type) : base(0, 0, 0, 0) { Type = type; }
		public DiagramConnector(PointFloat begin, PointFloat end) : this() { BeginPoint = begin; EndPoint = end; }
		public ConnectorType Type { get; set; }
		public PointFloat BeginPoint { get; set; }
		public PointFloat EndPoint { get; set; }
		/// <summary>
		/// GetPoints gives only the begin and end points and ignores Type, so every connector here
		/// draws as one straight segment, whereas a DevExpress connector is routed by its type
		/// through its intermediate points.
		/// </summary>
		public PointF[] GetPoints() { return new[] { new PointF(BeginPoint.X, BeginPoint.Y), new PointF(EndPoint.X, EndPoint.Y) }; }
		public RectangleF PointsBounds {
			get { var p = GetPoints(); float l = p.Min(x => x.X), t = p.Min(x => x.Y); return new RectangleF(l, t, p.Max(x => x.X) - l, p.Max(x => x.Y) - t); }
		}
		/// <summary>The core sees the space its points span (Fit to Drawing counts them).</summary>
		System.Windows.Rect IDiagramItem.Bounds { get { return ConvertHelper.ToCoreRect(PointsBounds); } set { Bounds = ConvertHelper.ToWinRect(value); } }
		protected override IDiagramItemView CreateView(DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) { return new OutlineView(PointsBounds, GetPoints()); }
	}
	public abstract class DiagramContainerBase : DiagramItem, IDiagramContainer {
		protected DiagramContainerBase(float x, float y, float width, float height) : base(x, y, width, height) { }
		public Padding Padding { get; set; }
		ThicknessInfo IDiagramContainer.Padding { get { return new ThicknessInfo(Padding.Left, Padding.Top, Padding.Right, Padding.Bottom); } set { Padding = new Padding((int)value.Left, (int)value.Top, (int)value.Right, (int)value.Bottom); } }
		/// <summary>
		/// Through the interface the container always reports the plain shape, no header and no
		/// content background, and any value set this way is dropped, whereas DevExpress containers
		/// keep the shape, header and background given to them.
		/// </summary>
		ContainerShapeDescription IDiagramContainer.Shape { get { return StandardContainers.Plain; } set { } }
		bool IDiagramContainer.ShowHeader { get { return false; } set { } }
		ThicknessInfo IDiagramContainer.HeaderPadding { get { return new ThicknessInfo(0); } set { } }
		BrushInfo IDiagramContainer.ContentBackground { get { return null; } set { } }
		string IDiagramShapeBase.ContentBase { get { return null; } }
		ShapeDescriptionBase IDiagramShapeBase.ShapeBase { get { return null; } }
		ShapeGeometry IDiagramShapeBase.ShapeGeometry { get { return null; } set { } }
		System.Windows.Rect IDiagramShapeBase.EditorBounds { get { return System.Windows.Rect.Empty; } set { } }
	}
	public class DiagramHitInfo { }
	public class DiagramItemInfo { public IDiagramItemView View { get; set; } }
}
namespace DevExpress.XtraDiagram.Base {
	public interface IDiagramItemDecorator {
		void Draw(GraphicsCache cache, DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation, IDiagramItemView itemView, SizeF size, float zoomFactor, CustomDrawItemMode drawMode);
	}
	// Draws an item's view with its back colour and a border pen of the appearance's width.
	public class ShapeDecorator : DiagramItemDecoratorBase {
		protected override void DrawImpl(GraphicsCache cache, DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation, IDiagramItemView itemView, SizeF size, float zoomFactor, CustomDrawItemMode drawMode) {
			using(var pen = new Pen(GetPenColor(size, appearance, fadeOutAnimation), Math.Max(1, GetPenWeight(size, appearance))))
				itemView.Draw(cache, new DiagramItemDrawArgs(cache.GetSolidBrush(GetBackColor(appearance, fadeOutAnimation)), pen, drawMode, cache.GetSolidBrush(appearance.ForeColor)));
		}
	}
	public class ContainerDecorator : ShapeDecorator { }
}
namespace DevExpress.XtraDiagram.ViewInfo {
	public static class ShapeParser {
		/// <summary>
		/// No paths come back, whatever the geometry, so nothing built from the result draws,
		/// whereas the library turns the shape's geometry into drawable paths.
		/// </summary>
		public static IEnumerable<DiagramGraphicsPath> Parse(ShapeGeometry geometry, DiagramAppearanceObject appearance) { return Enumerable.Empty<DiagramGraphicsPath>(); }
	}
	public static class ShapeUtils {
		public static IDiagramItemView CreateView(DiagramContainer container, DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance, bool showHeader) {
			// The view info, the appearance and showHeader are ignored, and every container draws
			// as a plain rectangle of its size, whereas the library builds the view from the
			// container's shape and draws a header when one is asked for.
			return new OutlineView(new RectangleF(PointF.Empty, container.ActualSize));
		}
	}
}
