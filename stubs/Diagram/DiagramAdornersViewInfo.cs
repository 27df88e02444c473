// Stand-in for the diagram control's view info, adorner infrastructure and painters (DevExpress.XtraDiagram.ViewInfo,
// .Adorners, .Paint, .Native) as the diagram part (003) calls them: where the page and the rulers lie, how logical
// coordinates map to the display, and what colours adorners draw with.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram.Adorners;
using DevExpress.XtraDiagram.Base;
using DevExpress.XtraDiagram.ViewInfo;

namespace DevExpress.XtraDiagram.ViewInfo {
	public class DiagramDefaultAppearances {
		public Color GetEditorBackColor() { return Color.White; }
		public Color GetEditTextForeColor(DiagramItem item) { return item.GetActualAppearance().ForeColor; }
		public Color GetConnectorPointDragBackColor() { return Color.DodgerBlue; }
		public Color SelectionColor { get { return Color.DodgerBlue; } }
		public Color SnapLineColor { get { return Color.OrangeRed; } }
	}
	public class GraphicsInfo { public Graphics Graphics { get; set; } }
	// Layout of the control: rulers along the top and left, then the content area; the page starts PageOffset
	// pixels into the content area and is scaled by the zoom factor.
	public class DiagramControlViewInfo {
		public const int RulerSize = 20, PageOffset = 20;
		readonly DiagramControl diagram;
		public DiagramControlViewInfo(DiagramControl diagram) { this.diagram = diagram; DefaultAppearances = new DiagramDefaultAppearances(); GInfo = new GraphicsInfo(); }
		public DiagramDefaultAppearances DefaultAppearances { get; private set; }
		public GraphicsInfo GInfo { get; private set; }
		public float ZoomFactor { get { return diagram.OptionsView.ZoomFactor; } }
		public bool RightToLeft { get { return diagram.RightToLeft == System.Windows.Forms.RightToLeft.Yes; } }
		public MeasureUnit MeasureUnit { get { return diagram.OptionsView.MeasureUnit; } }
		public Rectangle ClientRect { get { return diagram.ClientRectangle; } }
		int RulerExtent { get { return diagram.OptionsView.ShowRulers ? RulerSize : 0; } }
		public Rectangle ContentRect { get { var c = ClientRect; return new Rectangle(c.X + RulerExtent, c.Y + RulerExtent, Math.Max(0, c.Width - RulerExtent), Math.Max(0, c.Height - RulerExtent)); } }
		public Point ContentLocation { get { return ContentRect.Location; } }
		public PointF DiagramAreaOffset { get { return new PointF(-ContentLocation.X, -ContentLocation.Y); } }
		// Logical coordinates (pixels at zoom 1) to the content area and to the control.
		public RectangleF LogicalRectToDisplayRect(RectangleF r) { return new RectangleF(PageOffset + r.X * ZoomFactor, PageOffset + r.Y * ZoomFactor, r.Width * ZoomFactor, r.Height * ZoomFactor); }
		public RectangleF LogicalRectToControlRect(RectangleF r) { var d = LogicalRectToDisplayRect(r); d.Offset(ContentLocation); return d; }
		public PointF LogicalPointToControlPoint(PointF p) { return LogicalRectToControlRect(new RectangleF(p, SizeF.Empty)).Location; }
		// The logical coordinate at the start of each ruler.
		public PointF RulersOffset { get { return new PointF(-PageOffset / ZoomFactor, -PageOffset / ZoomFactor); } }
		public int RulerMargin { get { return 0; } }
		public int RulerTickSize { get { return 8; } }
		public Rectangle CalcRulerContentBounds(Orientation orientation) {
			var c = ContentRect;
			return orientation == Orientation.Horizontal ? new Rectangle(c.X, 0, c.Width, RulerSize) : new Rectangle(0, c.Y, RulerSize, c.Height);
		}
		public Point GetRulerLabelOffset(Orientation orientation) { return orientation == Orientation.Horizontal ? new Point(4, 1) : new Point(1, 4); }
		public DiagramAppearanceObject GetRulerPaintAppearance(Orientation orientation) {
			return new DiagramAppearanceObject { ForeColor = Color.DimGray, BackColor = Color.FromArgb(245, 245, 245), Font = new Font("Tahoma", 7f) };
		}
		public DiagramAppearanceObject ConnectorPaintAppearance { get { return new DiagramAppearanceObject { BorderColor = Color.Black, ForeColor = Color.Black }; } }
	}
}
namespace DevExpress.XtraDiagram.Adorners {
	public interface IAdornerController {
		RectangleF LogicalRectToDiagramAreaRect(RectangleF logicalRect);
		void AdornerInitialized(DiagramAdornerBase adorner);
		void AdornerChanged(DiagramAdornerBase adorner);
		void AdornerDestroy(DiagramAdornerBase adorner);
		float ZoomFactor { get; }
	}
	public interface IDiagramSelectionSupports { }
	// An adorner has logical bounds (diagram coordinates) and display bounds (content-area pixels).
	public abstract class DiagramAdornerBase {
		RectangleF logicalBounds;
		protected DiagramAdornerBase(IAdornerController controller) { Controller = controller; }
		protected IAdornerController Controller { get; private set; }
		public RectangleF LogicalBounds {
			get { return logicalBounds; }
			set { var old = logicalBounds; logicalBounds = value; OnLogicalBoundsChanged(ConvertHelper.ToCoreRect(old)); OnChanged(); }
		}
		internal void InitLogicalBounds(RectangleF bounds) { logicalBounds = bounds; }
		public RectangleF DisplayBounds { get { return CalcAdornerDisplayBounds(); } }
		public bool IsTopmost { get; set; }
		public bool IsDestroyed { get; private set; }
		public virtual bool AffectsSelection { get { return false; } }
		public virtual bool IsPreviewAdorner { get { return false; } }
		public abstract void Draw(GraphicsCache cache, DiagramControlViewInfo viewInfo);
		// Tells the controller the adorner is ready (it then animates or tracks it).
		public void Initialize(RectangleF logicalBounds) { this.logicalBounds = logicalBounds; Controller.AdornerInitialized(this); }
		public void Remove() { Destroy(); }
		protected virtual void Destroy() { IsDestroyed = true; Controller.AdornerDestroy(this); }
		protected virtual void OnLogicalBoundsChanged(System.Windows.Rect oldBounds) { }
		protected virtual RectangleF CalcAdornerDisplayBounds() { return Controller.LogicalRectToDiagramAreaRect(LogicalBounds); }
		protected internal virtual void UpdateScrollInfo() { }
		protected void OnChanged() { Controller.AdornerChanged(this); }
		public IEnumerable<IInputElement> GetInputElements(PointF displayPoint) { return GetInputElementsCore(displayPoint); }
		protected virtual IEnumerable<IInputElement> GetInputElementsCore(PointF rotatedDisplayPoint) { return Enumerable.Empty<IInputElement>(); }
		protected virtual Matrix GetBasicTransform(DiagramControlViewInfo viewInfo) { return new Matrix(); }
	}
	public abstract class DiagramAreaAdornerBase : DiagramAdornerBase { protected DiagramAreaAdornerBase(IAdornerController controller) : base(controller) { } }
	public abstract class DiagramBackgroundAdornerBase : DiagramAdornerBase { protected DiagramBackgroundAdornerBase(IAdornerController controller) : base(controller) { } }
	// An adorner over one item: its logical bounds are the item's bounds.
	public abstract class DiagramItemAdornerBase : DiagramAreaAdornerBase {
		protected DiagramItemAdornerBase(IDiagramItem item, IAdornerController controller) : base(controller) { Item = (DiagramItem)item; InitLogicalBounds(Item.Bounds); }
		public DiagramItem Item { get; private set; }
	}
	public class DiagramSelectionAdorner : DiagramItemAdornerBase, IDiagramSelectionSupports {
		public DiagramSelectionAdorner(IDiagramItem item, IAdornerController controller) : base(item, controller) { }
		public override void Draw(GraphicsCache cache, DiagramControlViewInfo viewInfo) {
			var r = DisplayBounds;
			cache.Graphics.DrawRectangle(cache.GetPen(viewInfo.DefaultAppearances.SelectionColor), r.X, r.Y, r.Width, r.Height);
		}
	}
	public class DiagramConnectorSelectionAdorner : DiagramSelectionAdorner { public DiagramConnectorSelectionAdorner(IDiagramItem item, IAdornerController controller) : base(item, controller) { } }
	public static class DiagramConnectorSelectionPartAdorner {
		public static IDiagramItemView GetConnectorView(ShapeGeometry shape, DiagramControlViewInfo viewInfo, DiagramAdornerBase adorner) { return new OutlineView(new RectangleF(PointF.Empty, adorner.LogicalBounds.Size)); }
	}
}
namespace DevExpress.XtraDiagram.Paint {
	public enum DiagramDrawingContext { Normal, DragPreview }
	public class PointPreviewConnectorDecorator : ShapeDecorator {
		readonly Color backColor;
		public PointPreviewConnectorDecorator(Color backColor) { this.backColor = backColor; }
		protected override Color GetBackColor(DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation) { return fadeOutAnimation(backColor); }
	}
	public static class DiagramControlPainter {
		// Draws an item that is not on the canvas (a drag preview) through the given transform.
		public static void DrawDetachedItem(GraphicsCache cache, DiagramItem item, Matrix transform, DiagramControlViewInfo viewInfo, Func<DiagramItem, IDiagramItemDecorator> createDecorator,
			Dictionary<DiagramItem, DiagramItemInfo> itemInfoCache, DiagramDrawingContext context) {
			DiagramItemInfo info;
			if(!itemInfoCache.TryGetValue(item, out info)) itemInfoCache[item] = info = new DiagramItemInfo { View = item.GetView(viewInfo) };
			var saved = cache.Graphics.Transform;
			cache.Graphics.Transform = transform;
			try { createDecorator(item).Draw(cache, item.GetActualAppearance(), x => x, info.View, item.ActualSize, viewInfo.ZoomFactor, CustomDrawItemMode.All); }
			finally { cache.Graphics.Transform = saved; }
		}
	}
	public class FadeAnimation {
		public float LengthValue { get; set; }
		public Color GetColor(Color color) { return Color.FromArgb(color.A / 2, color); }
	}
	// What an adorner draws with: its display bounds and the default colours.
	public class DiagramAdornerObjectInfoArgs {
		public GraphicsCache Cache { get; set; }
		public Graphics Graphics { get { return Cache.Graphics; } }
		public RectangleF DisplayBounds { get; private set; }
		public Color BorderColor { get; private set; }
		public Color BackColor { get; private set; }
		public bool InAnimation { get; private set; }
		public FadeAnimation FadeOutAnimation { get; private set; }
		public virtual void Initialize(DiagramControlViewInfo viewInfo, DiagramDefaultAppearances appearances, DiagramAdornerBase adorner) {
			DisplayBounds = adorner.DisplayBounds;
			BorderColor = appearances.SelectionColor;
			BackColor = Color.FromArgb(40, appearances.SelectionColor);
			FadeOutAnimation = new FadeAnimation();
		}
	}
	public class DiagramGlueToItemAdornerObjectInfoArgs : DiagramAdornerObjectInfoArgs { }
	public class DiagramSelectionPreviewAdornerObjectInfoArgs : DiagramAdornerObjectInfoArgs { }
	public class DiagramInplaceEditorAdornerObjectInfoArgs : DiagramAdornerObjectInfoArgs { public Color BorderAlternativeColor { get { return Color.White; } } }
	public class DiagramGlueToPointAdornerObjectInfoArgs : DiagramAdornerObjectInfoArgs {
		public Color PointColor { get { return BorderColor; } }
		public RectangleF PointRect { get; private set; }
		public override void Initialize(DiagramControlViewInfo viewInfo, DiagramDefaultAppearances appearances, DiagramAdornerBase adorner) {
			base.Initialize(viewInfo, appearances, adorner);
			var size = ((DiagramGlueToPointAdorner)adorner).PointSize;
			var c = new PointF(DisplayBounds.X + DisplayBounds.Width / 2, DisplayBounds.Y + DisplayBounds.Height / 2);
			PointRect = new RectangleF(c.X - size.Width / 2, c.Y - size.Height / 2, size.Width, size.Height);
		}
	}
	public class DiagramBoundsSnapLineAdornerObjectInfoArgs : DiagramAdornerObjectInfoArgs {
		readonly Orientation orientation;
		public DiagramBoundsSnapLineAdornerObjectInfoArgs(Orientation orientation) { this.orientation = orientation; }
		public Color SnapLineColor { get; private set; }
		public float SnapLineThickness { get { return 1f; } }
		public PointF SnapLineStartPos { get { return DisplayBounds.Location; } }
		public PointF SnapLineEndPos { get { return orientation == Orientation.Horizontal ? new PointF(DisplayBounds.Right, DisplayBounds.Top) : new PointF(DisplayBounds.Left, DisplayBounds.Bottom); } }
		public override void Initialize(DiagramControlViewInfo viewInfo, DiagramDefaultAppearances appearances, DiagramAdornerBase adorner) { base.Initialize(viewInfo, appearances, adorner); SnapLineColor = appearances.SnapLineColor; }
	}
	public class DiagramSizeSnapLineAdornerObjectInfoArgs : DiagramAdornerObjectInfoArgs {
		readonly Orientation orientation;
		public DiagramSizeSnapLineAdornerObjectInfoArgs(Orientation orientation) { this.orientation = orientation; }
		public Color SnapLineColor { get; private set; }
		public bool InFadeAnimation { get { return false; } }
		public FadeAnimation FadeAnimation { get { return FadeOutAnimation; } }
		public PointFPair SnapLine { get; private set; }
		public PointPair[] Delimiters { get; private set; }
		public override void Initialize(DiagramControlViewInfo viewInfo, DiagramDefaultAppearances appearances, DiagramAdornerBase adorner) {
			base.Initialize(viewInfo, appearances, adorner);
			SnapLineColor = appearances.SnapLineColor;
			var r = DisplayBounds;
			SnapLine = orientation == Orientation.Horizontal ? new PointFPair(r.Location, new PointF(r.Right, r.Top)) : new PointFPair(r.Location, new PointF(r.Left, r.Bottom));
			var s = Point.Round(SnapLine.Start); var e = Point.Round(SnapLine.Second);
			Delimiters = orientation == Orientation.Horizontal
				? new[] { new PointPair(new Point(s.X, s.Y - 3), new Point(s.X, s.Y + 3)), new PointPair(new Point(e.X, e.Y - 3), new Point(e.X, e.Y + 3)) }
				: new[] { new PointPair(new Point(s.X - 3, s.Y), new Point(s.X + 3, s.Y)), new PointPair(new Point(e.X - 3, e.Y), new Point(e.X + 3, e.Y)) };
		}
	}
}
namespace DevExpress.XtraDiagram.Paint.Drawing { }
namespace DevExpress.XtraDiagram.Native {
	public delegate void DiagramAdornerControllerAdornerChangedEventHandler(object sender, DiagramAdornerControllerAdornerChangedEventArgs e);
	// Follows the selection adorners: each new one is reported together with the one before it.
	public class DiagramSelectionTracker {
		DiagramAdornerBase last;
		public DiagramSelectionTracker(DiagramControl diagram) { }
		public event DiagramAdornerControllerAdornerChangedEventHandler Changed;
		public void Track(DiagramAdornerBase adorner) {
			if(!(adorner is IDiagramSelectionSupports)) return;
			if(last != null && Changed != null) Changed(this, new DiagramAdornerControllerAdornerChangedEventArgs(last, adorner));
			last = adorner;
		}
		public void Reset() { last = null; }
	}
	// The in-place text editor: a text box with the members the editor adorner uses.
	public class DiagramMaskBox : TextBox {
		public DiagramMaskBox() { BorderStyle = BorderStyle.None; Multiline = true; AutoSize = false; }
		public event EventHandler EditTextChanged;
		protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); if(EditTextChanged != null) EditTextChanged(this, e); }
		public object EditValue { get { return Text; } set { Text = value as string ?? string.Empty; } }
		public void Reset() { Text = string.Empty; }
		public void MaskBoxSelectAll() { SelectAll(); }
		public string MaskBoxText { get { return Text; } }
		public string MaskBoxSelectedText { get { return SelectedText; } set { SelectedText = value; } }
		public bool MaskBoxCanUndo { get { return CanUndo; } }
		public void MaskBoxUndo() { Undo(); }
		public Rectangle TextRect { get; private set; }
		public void SetTextRect(Rectangle rect) { TextRect = rect; }
		public void SetRegion(Rectangle clip) { Region = new Region(new Rectangle(clip.X - Left, clip.Y - Top, clip.Width, clip.Height)); }
	}
	public static class GalleryUtils {
		/// <summary>
		/// This stub ignores the tool and only outlines the image bounds, inset by 2 pixels, in
		/// black; the diagram control draws the tool's shape as the gallery item glyph.
		/// </summary>
		public static void DrawGalleryItemGlyph(DiagramControl diagram, DevExpress.XtraBars.Ribbon.GalleryItemCustomDrawEventArgs e, DiagramTool tool) {
			var r = ((DevExpress.XtraBars.Ribbon.ViewInfo.GalleryItemViewInfo)e.ItemInfo).ImageBounds;
			e.Cache.Graphics.DrawRectangle(Pens.Black, r.X + 2, r.Y + 2, r.Width - 4, r.Height - 4);
		}
	}
	public static class Win32 { public static IWin32Window GetOwnerWindow() { return Form.ActiveForm; } }
	public class BindingEditorDialogForm : Form {
		public BindingEditorDialogForm(BindingEditorViewModel viewModel) { DataContext = viewModel; }
		public BindingEditorViewModel DataContext { get; private set; }
	}
	/// <summary>
	/// This stub adds no conversions to the base TypeConverter, so point collections cannot be
	/// converted to or from text here, unlike the diagram control's converter, which does that.
	/// </summary>
	public class PointCollectionConverter : System.ComponentModel.TypeConverter { }
}
namespace DevExpress.XtraDiagram.Native.Toolbox { }
namespace DevExpress.XtraDiagram.Native {
	public abstract partial class DiagramAdornerControllerBase<TAdorner> {
		// Each adorner draws shifted by the controller's draw offset (content-area adorners by the content location).
		void DrawAdorner(GraphicsCache cache, TAdorner adorner) {
			var state = cache.Graphics.Save();
			var offset = GetDrawOffset();
			cache.Graphics.TranslateTransform(offset.X, offset.Y);
			try { adorner.Draw(cache, Diagram.DiagramViewInfo); } finally { cache.Graphics.Restore(state); }
		}
	}
}
