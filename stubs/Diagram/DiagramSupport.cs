// Stand-in for the diagram part's helpers (DevExpress.XtraDiagram.Utils, .Extensions, .Options, .Internal) and the
// event arguments the control raises, as the diagram part (003) calls them.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils;
using DevExpress.Utils.Controls;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Svg;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram {
	public struct PointPair { public PointPair(Point start, Point end) : this() { Start = start; End = end; } public Point Start { get; private set; } public Point End { get; private set; } }
	public struct PointFPair {
		public PointFPair(PointF start, PointF second) : this() { Start = start; Second = second; }
		public PointF Start { get; private set; }
		public PointF Second { get; private set; }
		public PointFPair SetHorz(float length) { return new PointFPair(Start, new PointF(Start.X + length, Second.Y)); }
		public PointFPair SetVert(float length) { return new PointFPair(Start, new PointF(Second.X, Start.Y + length)); }
	}
	/// <summary>
	/// These event argument classes carry no data here, whereas the library's classes expose the
	/// values their interfaces describe, such as the items concerned.
	/// </summary>
	public class DiagramCustomItemAdornersEventArgs : EventArgs, IDiagramCustomItemAdornersEventArgs { }
	public class DiagramCustomMouseMoveFeedbackEventArgs : EventArgs, IDiagramCustomMouseMoveFeedbackEventArgs { }
	public class DiagramContainerShowHeaderChangedEventArgs : EventArgs, IDiagramContainerShowHeaderChangedEventArgs { }
	public class DiagramHasChangesChangedInternalEventArgs : EventArgs, IDiagramHasChangesChangedInternalEventArgs { }
	public class DiagramCustomGetCollapseButtonStateEventArgs : EventArgs, IDiagramCustomGetCollapseButtonStateEventArgs { }
	public class DiagramSubordinatesHidingEventArgs : EventArgs, IDiagramSubordinatesHidingEventArgs { }
	public class DiagramSubordinatesHiddenEventArgs : EventArgs, IDiagramSubordinatesHiddenEventArgs { }
	public class DiagramSubordinatesShowingEventArgs : EventArgs, IDiagramSubordinatesShowingEventArgs { }
	public class DiagramSubordinatesShownEventArgs : EventArgs, IDiagramSubordinatesShownEventArgs { }
	public class DiagramCustomGetSerializableItemPropertiesEventArgs : EventArgs, IDiagramCustomGetSerializableItemPropertiesEventArgs { }
	public class DiagramCustomGetEditableItemPropertiesCacheKeyEventArgs : EventArgs, IDiagramCustomGetEditableItemPropertiesCacheKeyEventArgs { }
	public class DiagramCustomGetEditableItemPropertiesEventArgs : EventArgs, IDiagramCustomGetEditableItemPropertiesEventArgs { }
}
namespace DevExpress.XtraDiagram.Options {
	// Options bound to a diagram control; setters reach the control through Diagram and its Controller.
	public class DiagramOptionsBase : BaseOptions {
		public DiagramOptionsBase(DiagramControl diagram) { Diagram = diagram; }
		protected DiagramControl Diagram { get; private set; }
		protected DiagramController Controller { get { return Diagram.Controller; } }
		protected DiagramOptionsBase Selection() { return this; }
		protected internal void ValidateSelection() { if(!Diagram.OptionsBehavior.AllowEmptySelection && Diagram.SelectedItems.Count == 0 && Diagram.Items.Count > 0) Diagram.SelectItems(Diagram.Items[0]); }
		public event EventHandler PropertiesChanged;
		protected void OnChanging(string name, object newValue) { OnChanging(new BaseOptionChangingEventArgs(name, newValue)); }
		protected void OnPropertiesChanged() { if(!IsLockUpdate && PropertiesChanged != null) PropertiesChanged(this, EventArgs.Empty); }
	}
	public class DiagramViewOptionChangingEventArgs : BaseOptionChangingEventArgs {
		public DiagramViewOptionChangingEventArgs(string name, object newValue, bool zoomFactorChanging) : base(name, newValue) { ZoomFactorChanging = zoomFactorChanging; }
		public bool ZoomFactorChanging { get; private set; }
	}
	public class DiagramBehaviorOptionChangedEventArgs : BaseOptionChangedEventArgs {
		public DiagramBehaviorOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) { }
	}
}
namespace DevExpress.XtraDiagram.Utils {
	// Alignment values reached as Utils.X from inside DevExpress.XtraDiagram.
	public static class VertAlignment {
		public const DevExpress.Utils.VertAlignment Default = DevExpress.Utils.VertAlignment.Default, Top = DevExpress.Utils.VertAlignment.Top,
			Center = DevExpress.Utils.VertAlignment.Center, Bottom = DevExpress.Utils.VertAlignment.Bottom;
	}
	public static class HorzAlignment {
		public const DevExpress.Utils.HorzAlignment Default = DevExpress.Utils.HorzAlignment.Default, Near = DevExpress.Utils.HorzAlignment.Near,
			Center = DevExpress.Utils.HorzAlignment.Center, Far = DevExpress.Utils.HorzAlignment.Far;
	}
	public enum Alignment { Left, Right }
	public static class ImageUtils {
		// The menu images are not shipped; a blank image of the size in the resource name stands for each.
		public static Image LoadImage(string name, bool throwOnError) { return new Bitmap(name.Contains("32x32") ? 32 : 16, name.Contains("32x32") ? 32 : 16); }
	}
	public class DxImageUri {
		public DxImageUri(string uri) { Uri = uri; }
		public string Uri { get; private set; }
		public Type ResourceType { get; set; }
		// The SVG icons are not shipped; a plain marker of the indicator's size stands for them.
		public Image GetImage() {
			var bmp = new Bitmap(20, 20);
			using(var g = Graphics.FromImage(bmp)) g.FillEllipse(Uri.Contains("Active") && !Uri.Contains("Inactive") ? Brushes.SeaGreen : Brushes.Gray, 2, 2, 16, 16);
			return bmp;
		}
	}
	/// <summary>
	/// Every call returns null here, whereas the library loads the SVG image at the given path, so
	/// callers never get an SVG image from it.
	/// </summary>
	public static class SvgImageHelper { public static SvgImage GetSvgImage(string path) { return null; } }
	public static class GalleryItemHelper {
		public static void InitFromCollection<T>(Action<DevExpress.XtraBars.Ribbon.GalleryItem> add, IEnumerable<T> values, Func<T, string> caption) {
			foreach(var v in values) add(new DiagramGalleryItem<T>(v) { Caption = caption(v) });
		}
	}
	public static class DrawingHelper {
		/// <summary>
		/// The factor is fixed at 1, so nothing drawn through this helper is scaled for the
		/// screen's DPI, whereas the library's factor follows the system DPI.
		/// </summary>
		public static float DpiScaleFactor { get { return 1f; } }
		public static Pen GetDrawingPen(DiagramItemStyle style, Func<DiagramItemBrush, Color> color) { return new Pen(color(style.Brush), (float)style.StrokeThickness); }
		public static Font GetTextFont(DiagramFontSettings settings) { return new Font(settings.FontFamily, (float)settings.FontSize * 0.75f); }
		public static void DrawRectangle(Graphics g, Rectangle r, Pen pen, Brush brush) { g.FillRectangle(brush, r); g.DrawRectangle(pen, r); }
		public static void DrawText(Graphics g, Rectangle r, Font font, Brush brush, string text, StringFormat format) { g.DrawString(text, font, brush, r, format); }
	}
	public static class DiagramAppearanceUtils {
		// Each property comes from the first source that sets it; then from the defaults.
		public static void CombineAppearances(DiagramAppearanceObject target, DiagramAppearanceObject[] sources, AppearanceDefault defaults = null) {
			target.ForeColor = sources.Select(x => x.ForeColor).FirstOrDefault(x => !x.IsEmpty);
			target.BackColor = sources.Select(x => x.BackColor).FirstOrDefault(x => !x.IsEmpty);
			target.BorderColor = sources.Select(x => x.BorderColor).FirstOrDefault(x => !x.IsEmpty);
			if(defaults != null) { if(target.ForeColor.IsEmpty) target.ForeColor = defaults.ForeColor; if(target.BackColor.IsEmpty) target.BackColor = defaults.BackColor; }
		}
	}
	public static class FontUtils { public static Font CreateFont(DiagramAppearanceObject appearance, float zoomFactor) { return new Font(appearance.Font.FontFamily, appearance.Font.Size * zoomFactor, appearance.Font.Style); } }
	public static class DiagramTextUtils {
		public static SizeF CalcTextBoxBestSize(string text, Font font, SizeF availableSize, Graphics graphics) { return string.IsNullOrEmpty(text) ? SizeF.Empty : graphics.MeasureString(text, font, (int)availableSize.Width); }
	}
	public static class DiagramInplaceEditorHelper {
		public static SizeF GetAvailableSize(DiagramItem item) { return item.ActualSize; }
		public static Padding GetPadding(DiagramItem item) { return Padding.Empty; }
		// The editor keeps the item's bounds, grown to the text where the text is larger, around the same centre.
		public static RectangleF CalcActualDisplayBounds(DiagramItem item, RectangleF displayBounds, SizeF size) {
			float w = Math.Max(displayBounds.Width, size.Width), h = Math.Max(displayBounds.Height, size.Height);
			return new RectangleF(displayBounds.X + (displayBounds.Width - w) / 2, displayBounds.Y + (displayBounds.Height - h) / 2, w, h);
		}
		public static RectangleF CalcDiagramEditorTextRect(SizeF editorSize, Padding padding, DevExpress.Utils.VertAlignment alignment, float textHeight) {
			float free = editorSize.Height - padding.Vertical - textHeight;
			float top = alignment == DevExpress.Utils.VertAlignment.Top ? 0 : alignment == DevExpress.Utils.VertAlignment.Bottom ? free : free / 2;
			return new RectangleF(padding.Left, padding.Top + Math.Max(0, top), editorSize.Width - padding.Horizontal, Math.Min(textHeight, editorSize.Height));
		}
	}
}
namespace DevExpress.XtraDiagram.Internal {
	public static class BarCollectorBase { public const string DefaultImageTag = DevExpress.XtraBars.Commands.Internal.BarCollectorBase.DefaultImageTag; }
	public class DiagramViewManager : DevExpress.DocumentView.Controls.ViewManager {
		public DiagramViewManager(DevExpress.DocumentView.Controls.DocumentViewerBase viewer, DevExpress.DocumentView.Controls.ViewControl viewControl) : base(viewer, viewControl) { }
	}
}
namespace DevExpress.XtraDiagram.Extensions {
	public static class DiagramStandInExtensions {
		public static RectangleF InflateRect(this RectangleF r, float value) { r.Inflate(value, value); return r; }
		public static RectangleF CreateRect(this SizeF size) { return new RectangleF(PointF.Empty, size); }
		public static System.Windows.Rect ToCoreRect(this RectangleF r) { return ConvertHelper.ToCoreRect(r); }
		public static RectangleF ToPlatformRect(this System.Windows.Rect r) { return ConvertHelper.ToWinRect(r); }
		public static System.Windows.Size ToCoreSize(this Size size) { return ConvertHelper.ToCoreSize(size); }
		public static System.Windows.Size ToCoreSize(this SizeF size) { return ConvertHelper.ToCoreSize(size); }
		public static Matrix ToWinMatrix(this System.Windows.Media.Matrix matrix) { return ConvertHelper.ToWinMatrix(matrix); }
		public static PointFloat ToPlatformPoint(this System.Windows.Point p) { return ConvertHelper.ToWinPoint(p); }
		public static PointF ToPlatformPointF(this System.Windows.Point p) { return ConvertHelper.ToWinPointF(p); }
		public static System.Windows.Point ToCorePoint(this PointFloat p) { return ConvertHelper.ToCorePoint(p); }
		public static ThicknessInfo ToThickness(this Padding p) { return new ThicknessInfo(p.Left, p.Top, p.Right, p.Bottom); }
		public static Padding ToPadding(this ThicknessInfo t) { return new Padding((int)t.Left, (int)t.Top, (int)t.Right, (int)t.Bottom); }
		public static PointF Invert(this PointF p) { return new PointF(-p.X, -p.Y); }
		public static PointF ToPointF(this SizeF s) { return new PointF(s.Width, s.Height); }
		public static PointF GetBottomRightPt(this RectangleF r) { return new PointF(r.Right, r.Bottom); }
		public static PointF OffsetPoint(this PointF p, PointF offset) { return new PointF(p.X + offset.X, p.Y + offset.Y); }
		public static PointF OffsetPoint(this PointF p, float dx, float dy) { return new PointF(p.X + dx, p.Y + dy); }
		public static Point OffsetPoint(this Point p, Point offset) { return new Point(p.X + offset.X, p.Y + offset.Y); }
		public static Rectangle RoundToRectangle(this RectangleF r) { return Rectangle.Round(r); }
		public static Rectangle OffsetRect(this Rectangle r, Point offset) { r.Offset(offset); return r; }
		public static Rectangle CalcClipRect(this Rectangle r, Rectangle clip) { return Rectangle.Intersect(r, clip); }
		public static SizeF ApplyPadding(this SizeF s, Padding p) { return new SizeF(s.Width + p.Horizontal, s.Height + p.Vertical); }
		public static SizeF Scale(this SizeF s, float factor) { return new SizeF(s.Width * factor, s.Height * factor); }
		public static Size RoundToSize(this SizeF s) { return Size.Round(s); }
		public static HorizontalAlignment ToHorizontalAlignment(this DevExpress.Utils.HorzAlignment a) {
			return a == DevExpress.Utils.HorzAlignment.Near ? HorizontalAlignment.Left : a == DevExpress.Utils.HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Center;
		}
		public static OrientationKind ToCoreOrientation(this Orientation o) { return ConvertHelper.ToCoreOrientation(o); }
		// Ruler geometry: along the orientation, and across it.
		public static float GetPoint(this Orientation o, PointF p) { return o == Orientation.Horizontal ? p.X : p.Y; }
		public static Orientation Rotate(this Orientation o) { return o == Orientation.Horizontal ? Orientation.Vertical : Orientation.Horizontal; }
		public static int GetLocation(this Orientation o, Rectangle r) { return o == Orientation.Horizontal ? r.X : r.Y; }
		public static int GetSide(this Orientation o, Rectangle r, Utils.Alignment side) {
			return o == Orientation.Horizontal ? (side == Utils.Alignment.Right ? r.Right : r.Left) : (side == Utils.Alignment.Right ? r.Bottom : r.Top);
		}
		public static Point MakePoint(this Orientation o, int along, int across) { return o == Orientation.Horizontal ? new Point(along, across) : new Point(across, along); }
		public static IDiagramItem ToCoreItem(this DiagramItem item) { return item; }
		public static System.Windows.Forms.IDataObject ToPlatformDataObject(this System.Runtime.InteropServices.ComTypes.IDataObject data) { return data == null ? null : new DataObject(data); }
		public static System.Windows.Rect RotatedBounds(this DiagramItem item) {
			var connector = item as DiagramConnector;
			return ConvertHelper.ToCoreRect(connector != null ? connector.PointsBounds : item.Bounds);
		}
		public static System.Windows.Rect BoundedRect(this System.Windows.Rect r) { return r; }
		public static Base.IDiagramItemDecorator CreateDragPreviewDecorator(this DiagramItem item) { return item.GetDecorator(); }
		public static void NotifyLayoutChanged(this DiagramItem item) { item.Invalidate(); }
		public static void NotifyInteractionChanged(this DiagramItem item) { item.Invalidate(); }
		public static void NotifyInteractionAndSelectionCommandsChanged(this DiagramItem item) { item.Invalidate(); }
		static void Invalidate(this DiagramItem item) { var d = item.GetRootDiagram() as DiagramControl; if(d != null) d.OnStateChanged(); }
		public static void DrawImage(this Graphics g, Image image, Rectangle bounds, float opacity) {
			using(var attributes = new System.Drawing.Imaging.ImageAttributes()) {
				attributes.SetColorMatrix(new System.Drawing.Imaging.ColorMatrix { Matrix33 = opacity });
				g.DrawImage(image, bounds, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes);
			}
		}
		// Drawing helpers that restore the graphics state after the callback.
		public static void DrawUsingPen(this GraphicsCache cache, Action<Pen> draw, Color color, int width, float[] dashPattern) {
			using(var pen = new Pen(color, Math.Max(1, width))) { if(dashPattern != null) pen.DashPattern = dashPattern; draw(pen); }
		}
		public static void DrawClippedContent(this GraphicsCache cache, Region clip, Action draw) {
			var saved = cache.Graphics.Clip;
			cache.Graphics.Clip = clip;
			try { draw(); } finally { cache.Graphics.Clip = saved; }
		}
		public static void DrawClippedContent(this GraphicsCache cache, Rectangle clip, Action draw) { cache.DrawClippedContent(new Region(clip), draw); }
		public static void DrawTransformedContent(this GraphicsCache cache, Matrix transform, Action draw) {
			var saved = cache.Graphics.Transform;
			cache.Graphics.Transform = transform;
			try { draw(); } finally { cache.Graphics.Transform = saved; }
		}
		public static void DrawTextPath(this GraphicsCache cache, GraphicsPath path, DiagramItemDrawArgs args) { if(path != null && args.DrawContent) cache.Graphics.FillPath(args.ForeBrush, path); }
	}
	public static class DiagramControlExtension {
		public static T WithGraphics<T>(DiagramControl diagram, Func<Graphics, T> func) { using(var g = diagram.CreateGraphics()) { diagram.DiagramViewInfo.GInfo.Graphics = g; return func(g); } }
	}
}
namespace DevExpress.XtraDiagram.Layout { }
namespace DevExpress.XtraDiagram.Localization { }
namespace DevExpress.XtraDiagram.Printing { }
namespace DevExpress.XtraDiagram.Bars.Native { }
