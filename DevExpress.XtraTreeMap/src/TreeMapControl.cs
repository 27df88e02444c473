/*
 * Windows Forms control that draws a tree map by wrapping an InnerTreeMap. The constructor creates
 * that inner object with this control as its ITreeMapContainer. Nearly every public property, the
 * save/load, print and export methods forward straight to it. The inner map calls back through the
 * container interface to report designer changes, request repaints, ask whether a skin is active
 * and raise SelectionChanged. The control in turn feeds it size, padding, paint and mouse events,
 * and passes look-and-feel changes on as the active skin name. Tooltips go through a controller
 * chosen by ActualToolTipController: the shared default until a custom one is assigned.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel.Design.Serialization;
using System.Resources;
using System.Collections;
using System.Runtime.InteropServices;
using DevExpress.Utils;
using DevExpress.Utils.Win;
using DevExpress.Utils.Serializing;
using System.Drawing.Printing;
using DevExpress.LookAndFeel;
using DevExpress.XtraTreeMap.Native;
using System.Drawing.Design;
using System.ComponentModel.Design;
using DevExpress.LookAndFeel.Helpers;
using DevExpress.Utils.About;
using DevExpress.XtraPrinting;
using System.Drawing.Imaging;
using System.Collections.Generic;
using System.IO;
namespace DevExpress.XtraTreeMap {
#pragma warning disable 1591
	[
	ComVisible(true),
	ToolboxTabName("DX.17.1: Data & Analytics"),
	ToolboxBitmap(typeof(DevExpress.XtraTreeMap.ToolboxIcons.ToolboxIconsRoot), "TreeMapControl"),
	LicenseProvider(typeof(DXWinLicenseProvider)),
	DXToolboxItem(true),
	Description("A control that visualizes data as TreeMap."),
	Docking(DockingBehavior.Ask),
	Designer("DevExpress.XtraTreeMap.Design.TreeMapControlDesigner,DevExpress.XtraTreeMap.v17.1.Design")
	]
	public class TreeMapControl : Control, ITreeMapContainer, ISupportInitialize, ITreeMapEventsListener, IToolTipControlClient, ISupportLookAndFeel {
		/// <summary>
		/// Runs once, before the type is first used: validates the license and shows the static
		/// about screen when no DXLicense comes back or the license is a trial.
		/// </summary>
		static TreeMapControl() {
			DXLicense xl = LicenseManager.Validate(typeof(TreeMapControl), 0) as DXLicense;
			if(xl == null || xl.LicType == DXLicenseType.Trial) {
				AboutHelper.ShowStatic(new ProductInfo(ProductKind.DXperienceWin, new ProductStringInfoWin("The XtraTreeMap Suite")));
			}
		}
		/// <summary>
		/// Shows the product about dialog on demand, with no license check.
		/// </summary>
		public static void About() {
			AboutHelper.Show(ProductKind.DXperienceWin, new ProductStringInfoWin("The XtraTreeMap Suite"));
		}
		/// <summary>
		/// Created in the constructor before any property can be read; almost every public member
		/// forwards here, so it holds the data, layout, style and selection state.
		/// </summary>
		InnerTreeMap treeMap;
		/// <summary>
		/// Set on the first disposing call; it keeps Dispose from running twice and stops
		/// OnSizeChanged and OnPaint from touching the disposed inner map.
		/// </summary>
		bool isDisposed;
		UserLookAndFeel lookAndFeel;
		/// <summary>
		/// Null means the shared default controller is in use; ActualToolTipController resolves
		/// that.
		/// </summary>
		ToolTipController toolTipController;
		protected internal InnerTreeMap TreeMap { get { return treeMap; } }
		#region Public Properties
		/// <summary>
		/// Stored in the inner map, not in the base Control; ShouldSerializeBackColor and
		/// ResetBackColor compare against InnerTreeMap.DefaultBackColor.
		/// </summary>
		[
		Category("Appearance")
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlBackColor")]
		public override Color BackColor { get { return treeMap.BackColor; } set { treeMap.BackColor = value; } }
		/// <summary>
		/// RefreshProperties.All makes the property grid re-read every property after a new adapter
		/// is picked; it is serialized only when non-null and reset to null.
		/// </summary>
		[
		TypeConverter(typeof(ExpandableObjectConverter)),
		RefreshProperties(RefreshProperties.All),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
		Editor("DevExpress.XtraTreeMap.Design.DataAdapterPickerEditor,DevExpress.XtraTreeMap.v17.1.Design", typeof(UITypeEditor)),
		Category("Data")
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlDataAdapter")]
		public ITreeMapDataAdapter DataAdapter { get { return treeMap.DataAdapter; } set { treeMap.DataAdapter = value; } }
		[
		Editor("DevExpress.XtraTreeMap.Design.ColorizerPickerEditor,DevExpress.XtraTreeMap.v17.1.Design", typeof(UITypeEditor)),
		Category("Appearance"),
		TypeConverter(typeof(ExpandableObjectConverter)),
		RefreshProperties(RefreshProperties.All),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlColorizer")]
		public ITreeMapColorizer Colorizer { get { return treeMap.Colorizer; } set { treeMap.Colorizer = value; } }
		[
		Editor("DevExpress.XtraTreeMap.Design.LayoutAlgorithmPickerEditor,DevExpress.XtraTreeMap.v17.1.Design", typeof(UITypeEditor)),
		Category("Layout"),
		TypeConverter(typeof(ExpandableObjectConverter)),
		RefreshProperties(RefreshProperties.All),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlLayoutAlgorithm")]
		public ITreeMapLayoutAlgorithm LayoutAlgorithm { get { return treeMap.LayoutAlgorithm; } set { treeMap.LayoutAlgorithm = value; } }
		/// <summary>
		/// Read-only; Content visibility makes the designer serialize the border's own properties
		/// instead of assigning a new object.
		/// </summary>
		[
		Category("Appearance"),
		TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlBorderOptions")]
		public InsideRectangularBorder BorderOptions { get { return treeMap.BorderOptions; } }
		[
		Category("Appearance"),
		DefaultValue(true)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlLeafBorderVisible")]
		public bool LeafBorderVisible {
			get { return treeMap.LeafBorderVisible; }
			set { treeMap.LeafBorderVisible = value; }
		}
		[
		Category("Appearance"),
		DefaultValue(true)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlGroupBorderVisible")]
		public bool GroupBorderVisible {
			get { return treeMap.GroupBorderVisible; }
			set { treeMap.GroupBorderVisible = value; }
		}
		#region Text
		/// <summary>
		/// Assignments are dropped and the property is hidden from designers, so Text keeps
		/// whatever value the base Control already holds.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false), DefaultValue("")]
		public override string Text {
			get { return base.Text; }
			set { }
		}
		#endregion 
		/// <summary>
		/// Created in the constructor and set to null in Dispose; its StyleChanged event drives
		/// UpdateLookAndFeel.
		/// </summary>
		[
		Category("Appearance"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlLookAndFeel")]
		public virtual UserLookAndFeel LookAndFeel { get { return lookAndFeel; } }  
		[
		Category("Appearance"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter))
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlLeafStyle")]
		public TreeMapItemLeafStyle LeafStyle { get { return treeMap.LeafStyle; } }
		[
		Category("Appearance"),
		TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlGroupStyle")]
		public TreeMapItemGroupStyle GroupStyle { get { return treeMap.GroupStyle; } }
		[
		Category("Behavior"),
		DefaultValue(true)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlEnableHighlighting")]
		public bool EnableHighlighting {
			get { return treeMap.EnableHighlighting; }
			set { treeMap.EnableHighlighting = value; }
		}
		/// <summary>
		/// Defaults to None; the inner map decides what selection does in each mode and reports
		/// changes through OnSelectionChanged.
		/// </summary>
		[
		Category("Behavior"),
		DefaultValue(ElementSelectionMode.None)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlSelectionMode")]
		public ElementSelectionMode SelectionMode {
			get { return treeMap.SelectionMode; }
			set { treeMap.SelectionMode = value; }
		}
		[
		Category("Behavior"),
		DefaultValue(true)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlShowToolTips")]
		public bool ShowToolTips {
			get { return treeMap.ShowToolTips; }
			set { treeMap.ShowToolTips = value; }
		}
		/// <summary>
		/// The designer leaves this pattern out of serialized code while it equals the DefaultValue
		/// string.
		/// </summary>
		[
		Category("Appearance"),
		DefaultValue("{L}: {V}")
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlToolTipLeafPattern")]
		public string ToolTipLeafPattern {
			get { return treeMap.ToolTipLeafPattern; }
			set { treeMap.ToolTipLeafPattern = value; }
		}
		[
		Category("Appearance"),
		DefaultValue("{L}: {V}")
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlToolTipGroupPattern")]
		public string ToolTipGroupPattern {
			get { return treeMap.ToolTipGroupPattern; }
			set { treeMap.ToolTipGroupPattern = value; }
		}
		[
		Category("Appearance"),
		DefaultValue("{L}")
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlLeafTextPattern")]
		public string LeafTextPattern {
			get { return treeMap.LeafTextPattern; }
			set { treeMap.LeafTextPattern = value; }
		}
		[
		Category("Appearance"),
		DefaultValue("{L}")
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlGroupHeaderTextPattern")]
		public string GroupHeaderTextPattern {
			get { return treeMap.GroupHeaderTextPattern; }
			set { treeMap.GroupHeaderTextPattern = value; }
		}
		#region ITreeMapContainer Members
		/// <summary>
		/// Called by the inner map before it changes state; in a designer host the change service
		/// marks the component as changing, while at run time GetService returns null and nothing
		/// happens.
		/// </summary>
		void ITreeMapContainer.Changing() {
			IComponentChangeService service = (IComponentChangeService)GetService(typeof(IComponentChangeService));
			if(service != null) 
				service.OnComponentChanging(this, null);
		}
		/// <summary>
		/// Notifies the designer as in Changing when a host exists, then always repaints.
		/// </summary>
		void ITreeMapContainer.Changed() {
			IComponentChangeService service = (IComponentChangeService)GetService(typeof(IComponentChangeService));
			if(service != null) 
				service.OnComponentChanged(this, null, null, null);
			Invalidate();
		}
		void ITreeMapContainer.Invalidate() {
			Invalidate();
		}
		/// <summary>
		/// False when no look-and-feel exists, which is the case after Dispose; otherwise true only
		/// for the Skin style.
		/// </summary>
		bool ITreeMapContainer.IsSkinActive {
			get { if(LookAndFeel == null) return false; return LookAndFeel.Style == LookAndFeelStyle.Skin; }
		}
		/// <summary>
		/// Returning this routes the inner map's selection notifications to OnSelectionChanged and
		/// then to the public event.
		/// </summary>
		ITreeMapEventsListener ITreeMapContainer.EventsListener { get { return this; } }
		Rectangle ITreeMapContainer.ClientRectangle { get { return this.ClientRectangle; } }
		bool ITreeMapContainer.DesignMode { get { return this.DesignMode; } }
		#endregion
		#region ITreeMapEventsListener Members
		/// <summary>
		/// Raises SelectionChanged with this control as sender; with no subscribers it does
		/// nothing.
		/// </summary>
		void ITreeMapEventsListener.OnSelectionChanged(SelectionChangedEventArgs e) {
			if(this.SelectionChanged != null) this.SelectionChanged(this, e);
		}
		#endregion
		#region ISupportInitialize Members
		public void BeginInit() { treeMap.BeginInit(); }
		/// <summary>
		/// The current skin name is pushed to the inner map before its EndInit runs.
		/// </summary>
		public void EndInit() {
			UpdateLookAndFeel();
			treeMap.EndInit();
		}
		#endregion
		#region IToolTipControlClient Members
		/// <summary>
		/// Tooltips are suppressed in design mode even when ShowToolTips is true.
		/// </summary>
		bool IToolTipControlClient.ShowToolTips { get { return !this.DesignMode && treeMap.ShowToolTips; } }
		/// <summary>
		/// The controller asks for each hovered point; the inner map decides what, if anything, to
		/// show there.
		/// </summary>
		ToolTipControlInfo IToolTipControlClient.GetObjectInfo(Point point) {
			return treeMap.GetToolTipControlInfo(point);
		}
		#endregion
		#region Serialization Methods
		/// <summary>
		/// The designer serializer and property grid find these ShouldSerializeX/ResetX pairs by
		/// name. Colorizer, layout and styles leave the decision to the inner map or the style
		/// objects.
		/// </summary>
		bool ShouldSerializeDataAdapter() { return DataAdapter != null; }
		bool ShouldSerializeColorizer() { return this.TreeMap.ShouldSerializeColorizer(); }
		bool ShouldSerializeLayoutAlgorithm() { return this.TreeMap.ShouldSerializeLayoutAlgorithm(); }
		bool ShouldSerializeLeafStyle() { return LeafStyle.ShouldSerialize(); }
		bool ShouldSerializeGroupStyle() { return GroupStyle.ShouldSerialize(); }
		bool ShouldSerializeBackColor() { return BackColor != InnerTreeMap.DefaultBackColor; }
		void ResetDataAdapter() { DataAdapter = null; }
		void ResetColorizer() { this.TreeMap.ResetColorizer(); }
		void ResetLayoutAlgorithm() { this.TreeMap.ResetLayoutAlgorithm(); }
		void ResetBackColor() { BackColor = InnerTreeMap.DefaultBackColor; }
		#endregion
		#region LookAndFeel
		void OnLookAndFeelChanged(object sender, EventArgs e) { UpdateLookAndFeel(); }
		/// <summary>
		/// Passes only ActiveSkinName; called from the constructor, from EndInit and on every
		/// StyleChanged.
		/// </summary>
		void UpdateLookAndFeel() {
			treeMap.HandleLookAndFeelChanged(LookAndFeel.ActiveSkinName);
		}
		#endregion
		#region ToolTipController
		[
		Category("Appearance"),
		DefaultValue(null),
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlToolTipController")]
		public ToolTipController ToolTipController {
			get {
				return toolTipController;
			}
			set {
				if(value != ToolTipController.DefaultController && toolTipController != value) {
					UnsubscribeToolTipControllerEvents(ActualToolTipController);
					UnregisterToolTipClientControl(ActualToolTipController);
					toolTipController = value;
					RegisterToolTipClientControl(ActualToolTipController);
					SubscribeToolTipControllerEvents(ActualToolTipController);
				}
			}
		}
		void RegisterToolTipClientControl(ToolTipController controller) {
			controller.AddClientControl(this);
		}
		void UnregisterToolTipClientControl(ToolTipController controller) {
			controller.RemoveClientControl(this);
		}
		void SubscribeToolTipControllerEvents(ToolTipController controller) {
			controller.Disposed += new EventHandler(OnToolTipControllerDisposed);
		}
		void UnsubscribeToolTipControllerEvents(ToolTipController controller) {
			controller.Disposed -= new EventHandler(OnToolTipControllerDisposed);
		}
		/// <summary>
		/// When a custom controller is disposed, the setter reverts to the default, which removes
		/// this control from the disposed controller.
		/// </summary>
		protected internal virtual void OnToolTipControllerDisposed(object sender, EventArgs e) {
			ToolTipController = null;
		}
		#endregion
		#region Events
		public event SelectionChangedEventHandler SelectionChanged;
		#endregion
		#region Selection
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		[DevExpressXtraTreeMapLocalizedDescription("TreeMapControlSelectedItems")]
		public IList SelectedItems { get { return treeMap.SelectedItems; } }
		#endregion
		#endregion
		/// <summary>
		/// Resolves the controller actually in use: the custom one if set, otherwise
		/// ToolTipController.DefaultController.
		/// </summary>
		internal ToolTipController ActualToolTipController {
			get {
				if(toolTipController == null) return ToolTipController.DefaultController;
				return toolTipController;
			}
		}
		/// <summary>
		/// The styles give user painting, double buffering and a full redraw on resize. The inner
		/// map is created first because the look-and-feel update and the Width/Height assignments,
		/// whose OnSizeChanged forwards the client rectangle, all use it. The constructor only
		/// registers with the default controller; it does not subscribe to its Disposed event.
		/// </summary>
		public TreeMapControl() {
			SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
			treeMap = new InnerTreeMap(this);
			treeMap.SetPadding(this.Padding, false);
			lookAndFeel = new ControlUserLookAndFeel(this);
			UpdateLookAndFeel();
			lookAndFeel.StyleChanged += new EventHandler(OnLookAndFeelChanged);
			RegisterToolTipClientControl(ToolTipController.DefaultController);
			Width = 300;
			Height = 300;
		}
		/// <summary>
		/// ToolTipController = null detaches any custom controller and re-registers with the
		/// default, which the next two lines then undo. The look-and-feel is unhooked before it is
		/// disposed, and base.Dispose runs on every call.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if(disposing && !isDisposed) {
				isDisposed = true;
				ToolTipController = null;
				UnsubscribeToolTipControllerEvents(ToolTipController.DefaultController);
				UnregisterToolTipClientControl(ToolTipController.DefaultController);
				if(lookAndFeel != null) {
					lookAndFeel.StyleChanged -= new EventHandler(OnLookAndFeelChanged);
					lookAndFeel.Dispose();
					lookAndFeel = null;
				}
				treeMap.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// The inner map gets the new client rectangle before base raises SizeChanged; after
		/// disposal no repaint is requested.
		/// </summary>
		protected override void OnSizeChanged(EventArgs e) {
			this.TreeMap.SetClientRectangle(ClientRectangle);
			base.OnSizeChanged(e);
			if(!isDisposed) Invalidate();
		}
		/// <summary>
		/// Runs after base handling; the constructor passes the initial padding with false and this
		/// override passes later changes with true.
		/// </summary>
		protected override void OnPaddingChanged(EventArgs e) {
			base.OnPaddingChanged(e);
			treeMap.SetPadding(Padding, true);
		}
		/// <summary>
		/// Draws into a rectangle at the origin sized by Bounds, so it covers the whole control
		/// rather than ClientRectangle; it is skipped after disposal.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e) {
			if(!isDisposed)
			treeMap.DrawContent(e.Graphics, new Rectangle(0, 0, Bounds.Width, Bounds.Height), false);
			base.OnPaint(e);
		}
		protected override void OnMouseMove(MouseEventArgs e) {
			treeMap.OnMouseMove(e);
			base.OnMouseMove(e);
		}
		/// <summary>
		/// The inner map handles the click before base raises MouseClick, and the control then
		/// takes focus.
		/// </summary>
		protected override void OnMouseClick(MouseEventArgs e) {
			treeMap.OnMouseClick(e);
			base.OnMouseClick(e);
			Focus();
		}
		protected override void OnMouseLeave(EventArgs e) {
			treeMap.OnMouseLeave(e);
			base.OnMouseLeave(e);
		}
		/// <summary>
		/// Delegates to the inner map, which finds the element under the given point.
		/// </summary>
		public TreeMapHitInfo CalcHitInfo(System.Drawing.Point hitPoint) {
			return treeMap.CalcHitInfo(hitPoint);
		}
		public void SaveToStream(Stream stream) {
			treeMap.SaveLayout(stream);
		}
		/// <summary>
		/// FileMode.Create makes a new file or truncates an existing one before the layout is
		/// written.
		/// </summary>
		public void SaveToFile(string path) {
			using(FileStream stream = new FileStream(path, FileMode.Create, FileAccess.ReadWrite)) {
				SaveToStream(stream);
			}
		}
		/// <summary>
		/// The stream must be seekable. It is rewound, checked for valid XML, then rewound again
		/// because the check consumed it, and the layout is loaded from the start. Invalid content
		/// throws a plain Exception with no message, and any earlier stream position is ignored.
		/// </summary>
		public void LoadFromStream(Stream stream) {
			stream.Seek(0, SeekOrigin.Begin);
			if(!XtraSerializingHelper.IsValidXml(stream))
				throw new Exception();
			stream.Seek(0, SeekOrigin.Begin);
			treeMap.LoadLayout(stream);
		}
		/// <summary>
		/// Opens the file read-only; a missing file makes FileStream throw before any load starts.
		/// </summary>
		public void LoadFromFile(string path) {
			using(FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read)) {
				LoadFromStream(stream);
			}
		}
		#region Printing
		/// <summary>
		/// Printing and preview are handled entirely by the inner map.
		/// </summary>
		public void Print() {
			this.TreeMap.Print();
		}
		public void ShowPrintPreview() {
			this.TreeMap.ShowPrintPreview();
		}
		public void ShowRibbonPrintPreview() {
			this.TreeMap.ShowRibbonPrintPreview();
		}
		public void ShowPrintDialog() {
			this.TreeMap.ShowPrintDialog();
		}
		#endregion
		#region Export
		/// <summary>
		/// Each export format comes as a file path overload and a stream overload, some with
		/// options, all forwarded to the inner map.
		/// </summary>
		public void ExportToPdf(string filePath) {
			this.TreeMap.ExportToPdf(filePath);
		}
		public void ExportToPdf(string filePath, PdfExportOptions options) {
			this.TreeMap.ExportToPdf(filePath, options);
		}
		public void ExportToPdf(Stream stream) {
			this.TreeMap.ExportToPdf(stream);
		}
		public void ExportToPdf(Stream stream, PdfExportOptions options) {
			this.TreeMap.ExportToPdf(stream, options);
		}
		public void ExportToImage(string filePath, ImageFormat format) {
			this.TreeMap.ExportToImage(filePath, format);
		}
		public void ExportToImage(Stream stream, ImageFormat format) {
			this.TreeMap.ExportToImage(stream, format);
		}
		public void ExportToRtf(string filePath) {
			this.TreeMap.ExportToRtf(filePath);
		}
		public void ExportToRtf(Stream stream) {
			this.TreeMap.ExportToRtf(stream);
		}
		public void ExportToMht(string filePath) {
			this.TreeMap.ExportToMht(filePath);
		}
		public void ExportToMht(Stream stream) {
			this.TreeMap.ExportToMht(stream);
		}
		public void ExportToXls(string filePath) {
			this.TreeMap.ExportToXls(filePath);
		}
		public void ExportToXls(Stream stream) {
			this.TreeMap.ExportToXls(stream);
		}
		public void ExportToXlsx(string filePath) {
			this.TreeMap.ExportToXlsx(filePath);
		}
		public void ExportToXlsx(Stream stream) {
			this.TreeMap.ExportToXlsx(stream);
		}
		#endregion
		#region ISupportLookAndFeel Members
		/// <summary>
		/// Returning false lets child controls follow this control's look-and-feel.
		/// </summary>
		bool ISupportLookAndFeel.IgnoreChildren { get { return false; } }
		UserLookAndFeel ISupportLookAndFeel.LookAndFeel { get { return lookAndFeel; } }
		#endregion
	}
#pragma warning restore 1591
}
