/*
 * Holds the page and per-item settings used when a dashboard is printed or exported, together with
 * a font choice. Each option is a plain field behind a property with no validation. All options
 * except FontInfo carry a DefaultValue attribute that names a matching constant, and every option
 * carries NotifyParentProperty so a property grid refreshes the owner when a value changes. Assign
 * copies every public option from another instance and does nothing for a null source.
 * ExportFontInfo stores a font name, GDI character set and a switch, and turns them into a
 * DashboardFontInfo only when the switch is on.
 */
using System.ComponentModel;
using System.Drawing.Printing;
using DevExpress.DashboardCommon.Native;
using DevExpress.DashboardCommon.Printing;
using DevExpress.Utils;
using DevExpress.Utils.Controls;

namespace DevExpress.DashboardCommon {
	public class DashboardPrintPreviewOptions : IDashboardReportOptions {
		/// <summary>
		/// This starts non-null. Only the internal setter replaces it.
		/// </summary>
		ExportFontInfo fontInfo = new ExportFontInfo();
		/// <summary>
		/// These initializers repeat the Default constants below, so keep each pair in step; the scale
		/// factor and page count take theirs by name.
		/// DefaultValue decides whether the designer writes a property out and what Reset restores.
		/// </summary>
		DefaultBoolean showTitle = DefaultBoolean.Default;
		PaperKind paperKind = PaperKind.Letter;
		DashboardExportScaleMode scaleMode = DashboardExportScaleMode.AutoFitWithinOnePage;
		float scaleFactor = DefaultScaleFactor;
		int autoFitPageCount = DefaultAutoFitPageCount;
		bool cardAutoArrangeContent = true;
		ChartExportSizeMode chartSizeMode = ChartExportSizeMode.Zoom;
		bool gaugeAutoArrangeContent = true;
		bool gridFitToPageWidth = true;
		bool gridPrintHeadersOnEveryPage = true;
		MapExportSizeMode mapSizeMode = MapExportSizeMode.Zoom;
		bool pieAutoArrangeContent = true;
		bool pivotPrintHeadersOnEveryPage = true;
		RangeFilterExportSizeMode rangeFilterSizeMode = RangeFilterExportSizeMode.Stretch;
		TreemapExportSizeMode treemapSizeMode = TreemapExportSizeMode.Zoom;
		/// <summary>
		/// Attribute arguments must be compile-time constants, which is why these defaults are
		/// consts that the DefaultValue attributes below can name.
		/// </summary>
		const PaperKind DefaultPaperKind = PaperKind.Letter;
		const DashboardExportPageLayout DefaultPageLayout = DashboardExportPageLayout.Portrait;
		const DashboardExportScaleMode DefaultScaleMode = DashboardExportScaleMode.AutoFitWithinOnePage;
		const float DefaultScaleFactor = 1;
		const int DefaultAutoFitPageCount = 1;
		/// <summary>
		/// Internal rather than private, so the rest of the assembly can compare against it.
		/// </summary>
		internal const DefaultBoolean DefaultShowTitle = DefaultBoolean.Default;
		const DashboardStateExportPosition DefaultDashboardStatePosition = DashboardStateExportPosition.Below;
		const bool DefaultCardAutoArrangeContent = true;
		const ChartExportSizeMode DefaultChartSizeMode = ChartExportSizeMode.Zoom;
		const bool DefaultChartAutomaticPageLayout = false;
		const bool DefaultGaugeAutoArrangeContent = true;
		const bool DefaultGridFitToPageWidth = true;
		const bool DefaultGridPrintHeadersOnEveryPage = true;
		const MapExportSizeMode DefaultMapSizeMode = MapExportSizeMode.Zoom;
		const bool DefaultMapAutomaticPageLayout = false;
		const bool DefaultPieAutoArrangeContent = true;
		const bool DefaultPivotPrintHeadersOnEveryPage = true;
		const RangeFilterExportSizeMode DefaultRangeFilterSizeMode = RangeFilterExportSizeMode.Stretch;
		const bool DefaultRangeFilterAutomaticPageLayout = false;
		const TreemapExportSizeMode DefaultTreemapSizeMode = TreemapExportSizeMode.Zoom;
		const bool DefaultTreemapAutomaticPageLayout = false;
		const bool DefaultExportFilters = false;
		const bool DefaultExportParameters = false;
		const bool DefaultIncludeHiddenParameters = false;
		/// <summary>
		/// These fields have no initializer and start at their type's zero value: false for the
		/// bools, which matches their false Default constants, and the zero member for the two
		/// enums.
		/// </summary>
		DashboardStateExportPosition dashboardStatePosition;
		DashboardExportPageLayout pageLayout;
		bool chartAutomaticPageLayout;
		bool mapAutomaticPageLayout;
		bool rangeFilterAutomaticPageLayout;
		bool treemapAutomaticPageLayout;
		bool exportFilters;
		bool exportParameters;
		bool includeHiddenParameters;
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsPaperKind"),
		NotifyParentProperty(true),
#pragma warning disable 0618
		DefaultValue(DefaultPaperKind)
#pragma warning restore 0618
		]
		public PaperKind PaperKind {
			get { return paperKind; }
			set { paperKind = value; }
		}
		[
		NotifyParentProperty(true),
		DefaultValue(DefaultPageLayout),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsPageLayout")
		]
		public DashboardExportPageLayout PageLayout {
			get { return pageLayout; }
			set { pageLayout = value; }
		}
		[
		DefaultValue(DefaultScaleMode),
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsScaleMode")
		]
		public DashboardExportScaleMode ScaleMode {
			// ScaleFactor and AutoFitPageCount are stored alongside this mode and are kept
			// whatever mode is chosen.
			get { return scaleMode; }
			set { scaleMode = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsScaleFactor"),
		DefaultValue(DefaultScaleFactor),
		NotifyParentProperty(true)
		]
		public float ScaleFactor {
			// Any float is stored as given, including zero or a negative value.
			get { return scaleFactor; }
			set { scaleFactor = value; }
		}
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsAutoFitPageCount"),
		DefaultValue(DefaultAutoFitPageCount)
		]
		public int AutoFitPageCount {
			// Stored without a range check, so zero or negative counts pass through unchanged.
			get { return autoFitPageCount; }
			set { autoFitPageCount = value; }
		}
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsShowTitle"),
		DefaultValue(DefaultShowTitle)
		]
		public DefaultBoolean ShowTitle {
			// DefaultBoolean adds a third value, Default, beside True and False, and it is the
			// starting value here.
			get { return showTitle; }
			set { showTitle = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsDashboardStatePosition"),
		DefaultValue(DefaultDashboardStatePosition),
		NotifyParentProperty(true)
		]
		public DashboardStateExportPosition DashboardStatePosition {
			// Starts at the field's zero value, not at the Below constant named in the attribute.
			get { return dashboardStatePosition; }
			set { dashboardStatePosition = value; }
		}
		/// <summary>
		/// The card, gauge and pie auto-arrange flags all start true through their initializers,
		/// matching their Default constants.
		/// </summary>
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsCardAutoArrangeContent"),
		DefaultValue(DefaultCardAutoArrangeContent),
		NotifyParentProperty(true)
		]
		public bool CardAutoArrangeContent {
			get { return cardAutoArrangeContent; }
			set { cardAutoArrangeContent = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsChartSizeMode"),
		DefaultValue(DefaultChartSizeMode),
		NotifyParentProperty(true)
		]
		public ChartExportSizeMode ChartSizeMode {
			get { return chartSizeMode; }
			set { chartSizeMode = value; }
		}
		/// <summary>
		/// The chart, map, range filter and treemap automatic page layout flags all start false
		/// because their fields are left uninitialized.
		/// </summary>
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsChartAutomaticPageLayout"),
		DefaultValue(DefaultChartAutomaticPageLayout)
		]
		public bool ChartAutomaticPageLayout {
			get { return chartAutomaticPageLayout; }
			set { chartAutomaticPageLayout = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsGaugeAutoArrangeContent"),
		DefaultValue(DefaultGaugeAutoArrangeContent),
		NotifyParentProperty(true)
		]
		public bool GaugeAutoArrangeContent {
			get { return gaugeAutoArrangeContent; }
			set { gaugeAutoArrangeContent = value; }
		}
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsGridFitToPageWidth"),
		DefaultValue(DefaultGridFitToPageWidth)
		]
		public bool GridFitToPageWidth {
			get { return gridFitToPageWidth; }
			set { gridFitToPageWidth = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsGridPrintHeadersOnEveryPage"),
		DefaultValue(DefaultGridPrintHeadersOnEveryPage),
		NotifyParentProperty(true)
		]
		public bool GridPrintHeadersOnEveryPage {
			get { return gridPrintHeadersOnEveryPage; }
			set { gridPrintHeadersOnEveryPage = value; }
		}
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsMapSizeMode"),
		DefaultValue(DefaultMapSizeMode)
		]
		public MapExportSizeMode MapSizeMode {
			get { return mapSizeMode; }
			set { mapSizeMode = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsMapAutomaticPageLayout"),
		NotifyParentProperty(true),
		DefaultValue(DefaultMapAutomaticPageLayout)
		]
		public bool MapAutomaticPageLayout {
			get { return mapAutomaticPageLayout; }
			set { mapAutomaticPageLayout = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsPieAutoArrangeContent"),
		NotifyParentProperty(true),
		DefaultValue(DefaultPieAutoArrangeContent)
		]
		public bool PieAutoArrangeContent {
			get { return pieAutoArrangeContent; }
			set { pieAutoArrangeContent = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsPivotPrintHeadersOnEveryPage"),
		DefaultValue(DefaultPivotPrintHeadersOnEveryPage),
		NotifyParentProperty(true)
		]
		public bool PivotPrintHeadersOnEveryPage {
			get { return pivotPrintHeadersOnEveryPage; }
			set { pivotPrintHeadersOnEveryPage = value; }
		}
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsRangeFilterSizeMode"),
		DefaultValue(DefaultRangeFilterSizeMode)
		]
		public RangeFilterExportSizeMode RangeFilterSizeMode {
			get { return rangeFilterSizeMode; }
			set { rangeFilterSizeMode = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsRangeFilterAutomaticPageLayout"),
		NotifyParentProperty(true),
		DefaultValue(DefaultRangeFilterAutomaticPageLayout)
		]
		public bool RangeFilterAutomaticPageLayout {
			get { return rangeFilterAutomaticPageLayout; }
			set { rangeFilterAutomaticPageLayout = value; }
		}
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsTreemapSizeMode"),
		DefaultValue(DefaultTreemapSizeMode)
		]
		public TreemapExportSizeMode TreemapSizeMode {
			get { return treemapSizeMode; }
			set { treemapSizeMode = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsTreemapAutomaticPageLayout"),
		NotifyParentProperty(true),
		DefaultValue(DefaultTreemapAutomaticPageLayout)
		]
		public bool TreemapAutomaticPageLayout {
			get { return treemapAutomaticPageLayout; }
			set { treemapAutomaticPageLayout = value; }
		}
		/// <summary>
		/// ExportFilters, ExportParameters and IncludeHiddenParameters start false because their
		/// fields have no initializer.
		/// </summary>
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsExportFilters"),
		NotifyParentProperty(true),
		DefaultValue(DefaultExportFilters)
		]
		public bool ExportFilters {
			get { return exportFilters; }
			set { exportFilters = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsExportParameters"),
		NotifyParentProperty(true),
		DefaultValue(DefaultExportParameters)
		]
		public bool ExportParameters {
			get { return exportParameters; }
			set { exportParameters = value; }
		}
		/// <summary>
		/// Unlike the options around it, this one carries no localized description attribute.
		/// </summary>
		[
		NotifyParentProperty(true),
		DefaultValue(DefaultIncludeHiddenParameters)
		]
		public bool IncludeHiddenParameters {
			get { return includeHiddenParameters; }
			set { includeHiddenParameters = value; }
		}
		/// <summary>
		/// Content visibility makes the designer write the members of the existing ExportFontInfo
		/// rather than assign a new object, which suits the internal setter;
		/// ExpandableObjectConverter shows those members as a nested group in a property grid.
		/// </summary>
		[
		NotifyParentProperty(true),
		DevExpressDashboardCoreLocalizedDescription("DashboardPrintPreviewOptionsFontInfo"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter))
		]
		public ExportFontInfo FontInfo {
			get { return fontInfo; }
			internal set { fontInfo = value; }
		}
		/// <summary>
		/// A null argument is ignored and leaves every option as it was; otherwise all options are
		/// overwritten through the public setters, which store values verbatim.
		/// </summary>
		public void Assign(DashboardPrintPreviewOptions printPreviewOptions) {
			if(printPreviewOptions != null) {
				// The font settings are copied member by member, so each option set keeps its own
				// ExportFontInfo and later edits to one do not show in the other.
				FontInfo.Name = printPreviewOptions.FontInfo.Name;
				FontInfo.GdiCharSet = printPreviewOptions.FontInfo.GdiCharSet;
				FontInfo.UseCustomFontInfo = printPreviewOptions.FontInfo.UseCustomFontInfo;
				// Every remaining option has a type that a const can hold, so each is a value type
				// and plain assignment copies it fully.
				ShowTitle = printPreviewOptions.ShowTitle;
				DashboardStatePosition = printPreviewOptions.DashboardStatePosition;
				PaperKind = printPreviewOptions.PaperKind;
				PageLayout = printPreviewOptions.PageLayout;
				ScaleMode = printPreviewOptions.ScaleMode;
				ScaleFactor = printPreviewOptions.ScaleFactor;
				AutoFitPageCount = printPreviewOptions.AutoFitPageCount;
				CardAutoArrangeContent = printPreviewOptions.CardAutoArrangeContent;
				ChartSizeMode = printPreviewOptions.ChartSizeMode;
				ChartAutomaticPageLayout = printPreviewOptions.ChartAutomaticPageLayout;
				GaugeAutoArrangeContent = printPreviewOptions.GaugeAutoArrangeContent;
				GridFitToPageWidth = printPreviewOptions.GridFitToPageWidth;
				GridPrintHeadersOnEveryPage = printPreviewOptions.GridPrintHeadersOnEveryPage;
				MapSizeMode = printPreviewOptions.MapSizeMode;
				MapAutomaticPageLayout = printPreviewOptions.MapAutomaticPageLayout;
				PieAutoArrangeContent = printPreviewOptions.PieAutoArrangeContent;
				PivotPrintHeadersOnEveryPage = printPreviewOptions.PivotPrintHeadersOnEveryPage;
				RangeFilterSizeMode = printPreviewOptions.RangeFilterSizeMode;
				RangeFilterAutomaticPageLayout = printPreviewOptions.RangeFilterAutomaticPageLayout;
				TreemapSizeMode = printPreviewOptions.TreemapSizeMode;
				TreemapAutomaticPageLayout = printPreviewOptions.TreemapAutomaticPageLayout;
				ExportFilters = printPreviewOptions.ExportFilters;
				ExportParameters = printPreviewOptions.ExportParameters;
				IncludeHiddenParameters = printPreviewOptions.IncludeHiddenParameters;
			}
		}
	}
	/// <summary>
	/// Holds a font choice for export; the fields start at null, zero and false, the same values
	/// named in the DefaultValue attributes.
	/// </summary>
	public class ExportFontInfo {
		string fontName;
		byte gdiCharSet;
		bool useCustomFontInfo;
		public ExportFontInfo() { }
		/// <summary>
		/// FontNameEditor and FontNameConverter let a property grid offer a choice of font names
		/// for this plain string.
		/// </summary>
		[
		DefaultValue(null),
		NotifyParentProperty(true),
		Editor("System.Drawing.Design.FontNameEditor, System.Drawing.Design", typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(System.Drawing.FontConverter.FontNameConverter))
		]
		public string Name {
			get { return fontName; }
			set { fontName = value; }
		}
		/// <summary>
		/// A byte, the same type as System.Drawing.Font.GdiCharSet.
		/// </summary>
		[
		DefaultValue((byte)0),
		NotifyParentProperty(true)
		]
		public byte GdiCharSet {
			get { return gdiCharSet; }
			set { gdiCharSet = value; }
		}
		[
		NotifyParentProperty(true),
		DefaultValue(false)
		]
		public bool UseCustomFontInfo {
			get { return useCustomFontInfo; }
			set { useCustomFontInfo = value; }
		}
		/// <summary>
		/// The ExpandableObjectConverter on FontInfo converts to text through ToString, so this
		/// string is what a property grid shows beside the collapsed node.
		/// </summary>
		public override string ToString() {
			return OptionsHelper.GetObjectText(this);
		}
		/// <summary>
		/// With UseCustomFontInfo false, the stored values are ignored and a DashboardFontInfo
		/// built with no properties set is returned. For example, Name "Arial" with the switch
		/// false gives that bare object, while with the switch true it gives Name "Arial" with
		/// GdiCharSet 0.
		/// </summary>
		internal DashboardFontInfo GetDashboardFontInfo() {
			if(!useCustomFontInfo)
				return new DashboardFontInfo();
			return new DashboardFontInfo { Name = fontName, GdiCharSet = gdiCharSet };
		}
	}
}
