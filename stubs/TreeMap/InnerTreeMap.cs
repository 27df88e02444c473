// Stand-in for the treemap engine behind TreeMapControl: lays items out as plain rectangles sized by their
// ITreeMapItem.Value, paints them with their labels, hit-tests, selects, saves its layout as XML, and hands
// printing and export to the printing stand-in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.TreeMap;
using DevExpress.Utils;
using DevExpress.Utils.Serializing;
using DevExpress.XtraPrinting;
using static DevExpress.XtraTreeMap.TreeMapItemStyleProvider;
namespace DevExpress.XtraTreeMap.Native {
	/// <summary>
	/// Walks the data adapter's items through the layout algorithm and paints as it goes, nesting
	/// each group's children inside its padded body below a header. Hit-testing, tooltips,
	/// highlighting and click selection rerun the same walk without graphics. Property changes call
	/// the container's Changed except inside BeginInit/EndInit, while style and skin changes only
	/// invalidate.
	/// </summary>
	public class InnerTreeMap : TreeMapElement, ITreeMapStyleOwner, ISkinProvider, IDisposable {
		public static readonly Color DefaultBackColor = Color.White;
		readonly ITreeMapContainer container;
		readonly ArrayList selectedItems = new ArrayList();
		Padding padding;
		Rectangle clientRectangle;
		IDefaultStyleProvider skinStyles;
		ITreeMapItem highlighted;
		int initCount;
		public InnerTreeMap(ITreeMapContainer container) {
			this.container = container;
			ElementHelper.ChangeOwner(this, LeafStyle);
			ElementHelper.ChangeOwner(this, GroupStyle);
			BorderOptions = new InsideRectangularBorder(DefaultTreeMapBorderColor, this) { Visible = true, Thickness = 1 };
		}
		[XtraSerializableProperty] public Color BackColor { get => Get(DefaultBackColor); set => Set(value); }
		public ITreeMapDataAdapter DataAdapter {
			get => Get<ITreeMapDataAdapter>();
			set { ElementHelper.ChangeOwner(null, DataAdapter); Set(value); ElementHelper.ChangeOwner(this, value); }
		}
		public ITreeMapColorizer Colorizer { get => Get<ITreeMapColorizer>(); set => Set(value); }
		public ITreeMapLayoutAlgorithm LayoutAlgorithm { get => Get<ITreeMapLayoutAlgorithm>(new SliceAndDiceLayoutAlgorithm()); set => Set(value); }
		public InsideRectangularBorder BorderOptions { get; }
		[XtraSerializableProperty] public bool LeafBorderVisible { get => Get(true); set => Set(value); }
		[XtraSerializableProperty] public bool GroupBorderVisible { get => Get(true); set => Set(value); }
		[XtraSerializableProperty] public bool EnableHighlighting { get => Get(true); set => Set(value); }
		[XtraSerializableProperty] public bool ShowToolTips { get => Get(true); set => Set(value); }
		[XtraSerializableProperty] public ElementSelectionMode SelectionMode { get => Get(ElementSelectionMode.None); set => Set(value); }
		[XtraSerializableProperty] public string ToolTipLeafPattern { get => Get("{L}: {V}"); set => Set(value); }
		[XtraSerializableProperty] public string ToolTipGroupPattern { get => Get("{L}: {V}"); set => Set(value); }
		[XtraSerializableProperty] public string LeafTextPattern { get => Get("{L}"); set => Set(value); }
		[XtraSerializableProperty] public string GroupHeaderTextPattern { get => Get("{L}"); set => Set(value); }
		public TreeMapItemLeafStyle LeafStyle { get; } = new TreeMapItemLeafStyle();
		public TreeMapItemGroupStyle GroupStyle { get; } = new TreeMapItemGroupStyle();
		public IList SelectedItems => selectedItems;
		public string SkinName { get; private set; }
		public bool ShouldSerializeColorizer() => values.ContainsKey("Colorizer");
		public bool ShouldSerializeLayoutAlgorithm() => values.ContainsKey("LayoutAlgorithm");
		public void ResetColorizer() { values.Remove("Colorizer"); container.Changed(); }
		public void ResetLayoutAlgorithm() { values.Remove("LayoutAlgorithm"); container.Changed(); }
		protected override void OnValueChanged() { if(initCount == 0) container.Changed(); }
		protected internal override void ProcessChanged(UpdateType updateType) => container.Invalidate();
		void ITreeMapStyleOwner.OnStyleChanged() => container.Invalidate();
		public void BeginInit() => initCount++;
		public void EndInit() { if(--initCount == 0) container.Changed(); }
		public void HandleLookAndFeelChanged(string skinName) {
			SkinName = skinName;
			skinStyles = new SkinMapItemStyleProvider(this);
			container.Invalidate();
		}
		public void SetPadding(Padding padding, bool update) { this.padding = padding; if(update) container.Invalidate(); }
		public void SetClientRectangle(Rectangle bounds) => clientRectangle = bounds;
		public void Dispose() => ElementHelper.ChangeOwner(null, DataAdapter);
		static RectangleF Deflate(RectangleF r, Padding p) => new RectangleF(r.X + p.Left, r.Y + p.Top, Math.Max(0, r.Width - p.Horizontal), Math.Max(0, r.Height - p.Vertical));
		static string Format(string pattern, ITreeMapItem item) => (pattern ?? "").Replace("{L}", item.Label).Replace("{V}", item.Value.ToString());
		static TreeMapItemStyle NewStyle(bool group) => group ? new TreeMapItemGroupStyle() : (TreeMapItemStyle)new TreeMapItemLeafStyle();
		// The default values, the skin's when a skin is active, the control's style, then the item's own through ApplyStyle;
		// a nested group then takes its SubGroup values.
		TreeMapItemStyle StyleOf(ITreeMapItem item, bool group, bool sub) {
			TreeMapItemStyle source = NewStyle(group), result = NewStyle(group);
			foreach(IDefaultStyleProvider p in new[] { Default, container.IsSkinActive ? skinStyles : null })
				if(p != null) TreeMapElementStyleBase.MergeStyles(source, group ? p.DefaultGroupStyle : (TreeMapItemStyle)p.DefaultLeafStyle);
			TreeMapElementStyleBase.MergeStyles(source, group ? GroupStyle : (TreeMapItemStyle)LeafStyle);
			if(item is TreeMapItem own) own.ApplyStyle(result, source); else result = source;
			if(sub && result is TreeMapItemGroupStyle g) {
				g.Fill = g.SubGroupFill; g.Font = g.SubGroupFont; g.TextColor = g.SubGroupTextColor; g.HeaderPadding = g.SubGroupHeaderPadding; g.BorderColor = g.SubGroupBorderColor;
			}
			return result;
		}
		// Lays the items out in the bounds, paints them when graphics is given, and returns the deepest item under the point.
		ITreeMapItem Walk(Graphics graphics, IList<ITreeMapItem> items, RectangleF bounds, int depth, int colorIndex, PointF point) {
			ITreeMapItem found = null;
			RectangleF[] rects = LayoutAlgorithm.Calculate(items, bounds);
			for(int i = 0; i < items.Count; i++) {
				ITreeMapItem item = items[i];
				RectangleF r = rects[i];
				int color = depth == 0 ? i : colorIndex;
				TreeMapItemStyle style = StyleOf(item, item.Children.Count > 0, depth > 0);
				TreeMapItemGroupStyle g = style as TreeMapItemGroupStyle;
				Font font = style.Font ?? AppearanceObject.DefaultFont;
				float header = g == null ? 0 : Math.Min(r.Height, font.Height + g.HeaderPadding.Vertical);
				if(r.Contains(point)) found = item;
				if(graphics != null) {
					Color fill = g != null || !style.Fill.IsEmpty ? style.Fill : Colorizer != null ? Colorizer.GetItemColor(item, color) : DefaultPalette[color];
					Color overlay = selectedItems.Contains(item) ? DefaultSelectedHatch : item == highlighted ? DefaultHighlightedHatch : Color.Empty;
					foreach(Color c in new[] { fill, overlay }) using(SolidBrush brush = new SolidBrush(c)) graphics.FillRectangle(brush, r);
					if(g != null ? GroupBorderVisible : LeafBorderVisible)
						using(Pen pen = new Pen(g != null ? g.BorderColor : DefaultLeafBorderOptions.Color)) graphics.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
					RectangleF text = g == null ? Deflate(r, style.Padding) : Deflate(new RectangleF(r.X, r.Y, r.Width, header), g.HeaderPadding);
					using(SolidBrush brush = new SolidBrush(style.TextColor))
						graphics.DrawString(Format(g == null ? LeafTextPattern : GroupHeaderTextPattern, item), font, brush, text, new StringFormat { Alignment = DefaultLabelAlignment });
				}
				if(g != null) found = Walk(graphics, item.Children, Deflate(new RectangleF(r.X, r.Y + header, r.Width, r.Height - header), g.Padding), depth + 1, color, point) ?? found;
			}
			return found;
		}
		ITreeMapItem Walk(Graphics graphics, Rectangle bounds, Point point) => DataAdapter == null ? null : Walk(graphics, DataAdapter.Items, Deflate(bounds, padding), 0, 0, point);
		public void DrawContent(Graphics graphics, Rectangle bounds, bool printing) {
			using(SolidBrush back = new SolidBrush(BackColor)) graphics.FillRectangle(back, bounds);
			Walk(graphics, bounds, new Point(-1, -1));
			if(BorderOptions.Visible) using(Pen pen = new Pen(BorderOptions.Color, BorderOptions.Thickness)) graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
		}
		public TreeMapHitInfo CalcHitInfo(Point point) => new TreeMapHitInfo(Walk(null, clientRectangle, point));
		public ToolTipControlInfo GetToolTipControlInfo(Point point) {
			ITreeMapItem item = CalcHitInfo(point).Item;
			return item == null ? null : new ToolTipControlInfo(item, Format(item.Children.Count > 0 ? ToolTipGroupPattern : ToolTipLeafPattern, item));
		}
		void SetHighlighted(ITreeMapItem item) { if(highlighted != item) { highlighted = item; container.Invalidate(); } }
		public void OnMouseMove(MouseEventArgs e) => SetHighlighted(EnableHighlighting ? CalcHitInfo(e.Location).Item : null);
		public void OnMouseLeave(EventArgs e) => SetHighlighted(null);
		// Single selects the clicked item alone; Multiple, and Extended with Ctrl held, toggle it in the selection.
		public void OnMouseClick(MouseEventArgs e) {
			if(SelectionMode == ElementSelectionMode.None) return;
			ITreeMapItem item = CalcHitInfo(e.Location).Item;
			bool toggle = SelectionMode == ElementSelectionMode.Multiple || SelectionMode == ElementSelectionMode.Extended && (Control.ModifierKeys & Keys.Control) != 0;
			bool had = selectedItems.Contains(item);
			if(!toggle) selectedItems.Clear();
			if(toggle && had) selectedItems.Remove(item); else if(item != null) selectedItems.Add(item);
			container.EventsListener.OnSelectionChanged(new SelectionChangedEventArgs(new ArrayList(selectedItems)));
			container.Invalidate();
		}
		public void SaveLayout(Stream stream) => XmlXtraSerializer.Serialize(stream, this, "TreeMap");
		public void LoadLayout(Stream stream) => XmlXtraSerializer.Deserialize(stream, this);
		ComponentPrinter Printer => new ComponentPrinter(clientRectangle.Size, (g, r) => DrawContent(g, r, true));
		public void Print() => Printer.Print();
		public void ShowPrintPreview() => Printer.ShowPreview();
		/// <summary>
		/// Opens the same preview as ShowPrintPreview, whereas the library's method shows the
		/// ribbon form of the print preview.
		/// </summary>
		public void ShowRibbonPrintPreview() => Printer.ShowPreview();
		public void ShowPrintDialog() => Printer.ShowPrintDialog();
		public void ExportToImage(string filePath, ImageFormat format) { using(Stream s = File.Create(filePath)) ExportToImage(s, format); }
		public void ExportToImage(Stream stream, ImageFormat format) => Printer.ExportToImage(stream, format);
		public void ExportToPdf(string filePath, PdfExportOptions options = null) => Printer.ExportToDocument("PDF");
		public void ExportToPdf(Stream stream, PdfExportOptions options = null) => Printer.ExportToDocument("PDF");
		public void ExportToRtf(string filePath) => Printer.ExportToDocument("RTF");
		public void ExportToRtf(Stream stream) => Printer.ExportToDocument("RTF");
		public void ExportToMht(string filePath) => Printer.ExportToDocument("MHT");
		public void ExportToMht(Stream stream) => Printer.ExportToDocument("MHT");
		public void ExportToXls(string filePath) => Printer.ExportToDocument("XLS");
		public void ExportToXls(Stream stream) => Printer.ExportToDocument("XLS");
		public void ExportToXlsx(string filePath) => Printer.ExportToDocument("XLSX");
		public void ExportToXlsx(Stream stream) => Printer.ExportToDocument("XLSX");
	}
}
