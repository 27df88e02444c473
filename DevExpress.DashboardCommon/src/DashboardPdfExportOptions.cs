/*
 * Holds the settings used when a dashboard is exported to PDF: paper and page layout, scaling,
 * title and dashboard state placement, per-item options for cards, charts, gauges, grids, maps,
 * pies, pivots, range filters and treemaps, filter and parameter output, and font information.
 * Each setting is a plain field behind a get/set property, so values are stored as given, with no
 * validation and no change notification. DefaultValue attributes tell designers and serializers
 * which values count as defaults. Assign copies one instance's settings into another. The explicit
 * IDashboardExportOptions members present the object as PDF options only.
 */
using System.ComponentModel;
using System.Drawing.Printing;
using DevExpress.DashboardCommon.Native;
using DevExpress.Utils;
namespace DevExpress.DashboardCommon {
    /// <summary>
    /// Serves as both IDashboardReportOptions and IDashboardExportOptions; through the second
    /// interface it reports the Pdf format and hands out itself as PdfOptions, while the Excel and
    /// image slots are empty.
    /// </summary>
    public class DashboardPdfExportOptions : IDashboardReportOptions, IDashboardExportOptions {
        /// <summary>
        /// These constants feed the DefaultValue attributes. Apart from the scale factor and page
        /// count, the field initializers below repeat the same values instead of referencing them,
        /// so a change to such a default must be made in both places or serialization will skip
        /// non-default values.
        /// </summary>
        const PaperKind DefaultPaperKind = PaperKind.Letter;
        /// <summary>
        /// The pageLayout field has no initializer, so it starts at the enum's zero value; a
        /// designer treats the property as default only when that value equals this constant.
        /// </summary>
        const DashboardExportPageLayout DefaultPageLayout = DashboardExportPageLayout.Portrait;
        const DashboardExportScaleMode DefaultScaleMode = DashboardExportScaleMode.AutoFitWithinOnePage;
        /// <summary>
        /// Unlike most defaults, this one and DefaultAutoFitPageCount are also used by the field
        /// initializers, so changing the constant moves both the attribute and the starting value.
        /// </summary>
        const float DefaultScaleFactor = 1f;
        const int DefaultAutoFitPageCount = 1;
        /// <summary>
        /// Internal rather than private, so other types in the assembly can read the ShowTitle
        /// default directly.
        /// </summary>
        internal const DefaultBoolean DefaultShowTitle = DefaultBoolean.Default;
        /// <summary>
        /// The dashboardStatePosition field has no initializer either, so its starting value is the
        /// enum's zero value, not a value read from this constant.
        /// </summary>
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
        /// Created eagerly so the FontInfo getter and Assign can read its members without a null
        /// check; Assign writes into this same object instead of replacing it.
        /// </summary>
        ExportFontInfo fontInfo = new ExportFontInfo();
        /// <summary>
        /// DefaultBoolean is tri-state, so besides True and False, a value of Default is stored
        /// here as is.
        /// </summary>
        DefaultBoolean showTitle = DefaultBoolean.Default;
        /// <summary>
        /// Left at the enum's zero value; see DefaultDashboardStatePosition.
        /// </summary>
        DashboardStateExportPosition dashboardStatePosition;
        PaperKind paperKind = PaperKind.Letter;
        /// <summary>
        /// Left at the enum's zero value; see DefaultPageLayout.
        /// </summary>
        DashboardExportPageLayout pageLayout;
        DashboardExportScaleMode scaleMode = DashboardExportScaleMode.AutoFitWithinOnePage;
        float scaleFactor = DefaultScaleFactor;
        int autoFitPageCount = DefaultAutoFitPageCount;
        bool cardAutoArrangeContent = true;
        ChartExportSizeMode chartSizeMode = ChartExportSizeMode.Zoom;
        /// <summary>
        /// Bool fields without an initializer start false, which matches the false defaults
        /// declared for the four automatic page layout constants.
        /// </summary>
        bool chartAutomaticPageLayout;
        bool gaugeAutoArrangeContent = true;
        bool gridFitToPageWidth = true;
        bool gridPrintHeadersOnEveryPage = true;
        MapExportSizeMode mapSizeMode = MapExportSizeMode.Zoom;
        bool mapAutomaticPageLayout;
        bool pieAutoArrangeContent = true;
        bool pivotPrintHeadersOnEveryPage = true;
        RangeFilterExportSizeMode rangeFilterSizeMode = RangeFilterExportSizeMode.Stretch;
        bool rangeFilterAutomaticPageLayout;
        TreemapExportSizeMode treemapSizeMode = TreemapExportSizeMode.Zoom;
        bool treemapAutomaticPageLayout;
        /// <summary>
        /// The explicit false matches the implicit default; all three filter and parameter flags
        /// start off.
        /// </summary>
        bool exportFilters = false;
        bool exportParameters = false;
        bool includeHiddenParameters = false;
        [
        NotifyParentProperty(true),
        DefaultValue(DefaultPaperKind),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsPaperKind")
        ]
        public PaperKind PaperKind {
            // NotifyParentProperty(true) lets a property grid refresh the parent property when
            // this nested option changes; this holds for every property here.
            get { return paperKind; }
            set { paperKind = value; }
        }
        [
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsPageLayout"),
        NotifyParentProperty(true),
        DefaultValue(DefaultPageLayout)
        ]
        public DashboardExportPageLayout PageLayout {
            get { return pageLayout; }
            set { pageLayout = value; }
        }
        [
        DefaultValue(DefaultScaleMode),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsScaleMode")
        ]
        public DashboardExportScaleMode ScaleMode {
            // ScaleMode, ScaleFactor and AutoFitPageCount are stored independently, so setting one
            // never adjusts the others.
            get { return scaleMode; }
            set { scaleMode = value; }
        }
        [
        NotifyParentProperty(true),
        DefaultValue(DefaultScaleFactor),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsScaleFactor")
        ]
        public float ScaleFactor {
            get { return scaleFactor; }
            // Any float is stored unchecked, including zero, negative values or NaN, and is passed
            // on to consumers as it stands.
            set { scaleFactor = value; }
        }
        [
        DefaultValue(DefaultAutoFitPageCount),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsAutoFitPageCount")
        ]
        public int AutoFitPageCount {
            get { return autoFitPageCount; }
            // Any int is stored, including zero or negative counts; the class does not clamp it.
            set { autoFitPageCount = value; }
        }
        [
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsShowTitle"),
        DefaultValue(DefaultShowTitle)
        ]
        public DefaultBoolean ShowTitle {
            get { return showTitle; }
            // Stored as given; the DefaultValue attribute compares against DefaultShowTitle, which
            // is DefaultBoolean.Default.
            set { showTitle = value; }
        }
        [
        DefaultValue(DefaultDashboardStatePosition),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsDashboardStatePosition")
        ]
        public DashboardStateExportPosition DashboardStatePosition {
            get { return dashboardStatePosition; }
            // Plain field write; no range check on the enum value.
            set { dashboardStatePosition = value; }
        }
        [
        DefaultValue(DefaultCardAutoArrangeContent),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsCardAutoArrangeContent")
        ]
        public bool CardAutoArrangeContent {
            // Each item type has its own fields, so the card, gauge and pie arrange flags can
            // differ even though all three default to true.
            get { return cardAutoArrangeContent; }
            set { cardAutoArrangeContent = value; }
        }
        [
        DefaultValue(DefaultChartSizeMode),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsChartSizeMode")
        ]
        public ChartExportSizeMode ChartSizeMode {
            get { return chartSizeMode; }
            // Chart, map and treemap size modes each use their own enum type, so values cannot be
            // shared across item kinds without conversion.
            set { chartSizeMode = value; }
        }
        [
        DefaultValue(DefaultChartAutomaticPageLayout),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsChartAutomaticPageLayout")
        ]
        public bool ChartAutomaticPageLayout {
            get { return chartAutomaticPageLayout; }
            // Defaults to false, matching the field's implicit starting value.
            set { chartAutomaticPageLayout = value; }
        }
        [
        DefaultValue(DefaultGaugeAutoArrangeContent),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsGaugeAutoArrangeContent")
        ]
        public bool GaugeAutoArrangeContent {
            get { return gaugeAutoArrangeContent; }
            set { gaugeAutoArrangeContent = value; }
        }
        [
        DefaultValue(DefaultGridFitToPageWidth),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsGridFitToPageWidth")
        ]
        public bool GridFitToPageWidth {
            get { return gridFitToPageWidth; }
            // Grid has a fit-to-width flag and a header-repeat flag, and both default to true.
            set { gridFitToPageWidth = value; }
        }
        [
        DefaultValue(DefaultGridPrintHeadersOnEveryPage),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsGridPrintHeadersOnEveryPage")
        ]
        public bool GridPrintHeadersOnEveryPage {
            get { return gridPrintHeadersOnEveryPage; }
            // The pivot has its own header-repeat flag, which is copied separately in Assign.
            set { gridPrintHeadersOnEveryPage = value; }
        }
        /// <summary>
        /// Map settings follow the same pattern as chart settings: Zoom size mode and automatic
        /// page layout off by default.
        /// </summary>
        [DefaultValue(DefaultMapSizeMode),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsMapSizeMode")
        ]
        public MapExportSizeMode MapSizeMode {
            get { return mapSizeMode; }
            set { mapSizeMode = value; }
        }
        [
        DefaultValue(DefaultMapAutomaticPageLayout),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsMapAutomaticPageLayout")
        ]
        public bool MapAutomaticPageLayout {
            get { return mapAutomaticPageLayout; }
            set { mapAutomaticPageLayout = value; }
        }
        [
        DefaultValue(DefaultPieAutoArrangeContent),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsPieAutoArrangeContent")
        ]
        public bool PieAutoArrangeContent {
            get { return pieAutoArrangeContent; }
            // Independent of the card and gauge flags despite the same default.
            set { pieAutoArrangeContent = value; }
        }
        [
        DefaultValue(DefaultPivotPrintHeadersOnEveryPage),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsPivotPrintHeadersOnEveryPage")
        ]
        public bool PivotPrintHeadersOnEveryPage {
            get { return pivotPrintHeadersOnEveryPage; }
            set { pivotPrintHeadersOnEveryPage = value; }
        }
        [
        DefaultValue(DefaultRangeFilterSizeMode),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsRangeFilterSizeMode")
        ]
        public RangeFilterExportSizeMode RangeFilterSizeMode {
            get { return rangeFilterSizeMode; }
            // The range filter is the only item whose size mode defaults to Stretch; chart, map
            // and treemap default to Zoom.
            set { rangeFilterSizeMode = value; }
        }
        [
        DefaultValue(DefaultRangeFilterAutomaticPageLayout),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsRangeFilterAutomaticPageLayout")
        ]
        public bool RangeFilterAutomaticPageLayout {
            get { return rangeFilterAutomaticPageLayout; }
            set { rangeFilterAutomaticPageLayout = value; }
        }
        [
        DefaultValue(DefaultTreemapSizeMode),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsTreemapSizeMode")
        ]
        public TreemapExportSizeMode TreemapSizeMode {
            get { return treemapSizeMode; }
            set { treemapSizeMode = value; }
        }
        [
        DefaultValue(DefaultTreemapAutomaticPageLayout),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsTreemapAutomaticPageLayout")
        ]
        public bool TreemapAutomaticPageLayout {
            get { return treemapAutomaticPageLayout; }
            // Like the other automatic page layout flags, starts false.
            set { treemapAutomaticPageLayout = value; }
        }
        [
        DefaultValue(DefaultExportFilters),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsExportFilters")
        ]
        public bool ExportFilters {
            get { return exportFilters; }
            // ExportFilters, ExportParameters and IncludeHiddenParameters are separate flags;
            // setting IncludeHiddenParameters does not turn on ExportParameters.
            set { exportFilters = value; }
        }
        [
        DefaultValue(DefaultExportParameters),
        NotifyParentProperty(true),
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsExportParameters")
        ]
        public bool ExportParameters {
            get { return exportParameters; }
            set { exportParameters = value; }
        }
        [
        DefaultValue(DefaultIncludeHiddenParameters),
        NotifyParentProperty(true)
        ]
        public bool IncludeHiddenParameters {
            // Its DefaultValue attribute still lets designers treat false as the default.
            get { return includeHiddenParameters; }
            set { includeHiddenParameters = value; }
        }
        [
        DevExpressDashboardCoreLocalizedDescription("DashboardPdfExportOptionsFontInfo"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
        NotifyParentProperty(true),
        TypeConverter(typeof(ExpandableObjectConverter))
        ]
        public ExportFontInfo FontInfo { get { return fontInfo; } internal set { fontInfo = value; } }
        /// <summary>
        /// Copies every option of the given instance into this one and keeps this instance's
        /// FontInfo object. For example, if the source has ScaleFactor 0.5, AutoFitPageCount 3 and
        /// FontInfo.Name set, the target gets 0.5 and 3, and its existing FontInfo receives the new
        /// Name, GdiCharSet and UseCustomFontInfo values, while the FontInfo reference stays
        /// unchanged.
        /// </summary>
        public void Assign(DashboardPdfExportOptions pdfExportOptions) {
            // A null source makes the call a no-op, so the target keeps all of its current values.
            if(pdfExportOptions != null) {
                // FontInfo is copied member by member, so each instance keeps its own FontInfo object.
                FontInfo.Name = pdfExportOptions.FontInfo.Name;
                FontInfo.GdiCharSet = pdfExportOptions.FontInfo.GdiCharSet;
                FontInfo.UseCustomFontInfo = pdfExportOptions.FontInfo.UseCustomFontInfo;
                // Values go through the public setters, which are plain field writes, so the order
                // of these assignments does not affect the result.
                ShowTitle = pdfExportOptions.ShowTitle;
                DashboardStatePosition = pdfExportOptions.DashboardStatePosition;
                PaperKind = pdfExportOptions.PaperKind;
                PageLayout = pdfExportOptions.PageLayout;
                ScaleMode = pdfExportOptions.ScaleMode;
                ScaleFactor = pdfExportOptions.ScaleFactor;
                // Copied verbatim; an out-of-range count on the source carries over unchanged.
                AutoFitPageCount = pdfExportOptions.AutoFitPageCount;
                CardAutoArrangeContent = pdfExportOptions.CardAutoArrangeContent;
                ChartSizeMode = pdfExportOptions.ChartSizeMode;
                ChartAutomaticPageLayout = pdfExportOptions.ChartAutomaticPageLayout;
                GaugeAutoArrangeContent = pdfExportOptions.GaugeAutoArrangeContent;
                GridFitToPageWidth = pdfExportOptions.GridFitToPageWidth;
                GridPrintHeadersOnEveryPage = pdfExportOptions.GridPrintHeadersOnEveryPage;
                MapSizeMode = pdfExportOptions.MapSizeMode;
                MapAutomaticPageLayout = pdfExportOptions.MapAutomaticPageLayout;
                PieAutoArrangeContent = pdfExportOptions.PieAutoArrangeContent;
                PivotPrintHeadersOnEveryPage = pdfExportOptions.PivotPrintHeadersOnEveryPage;
                RangeFilterSizeMode = pdfExportOptions.RangeFilterSizeMode;
                RangeFilterAutomaticPageLayout = pdfExportOptions.RangeFilterAutomaticPageLayout;
                TreemapSizeMode = pdfExportOptions.TreemapSizeMode;
                TreemapAutomaticPageLayout = pdfExportOptions.TreemapAutomaticPageLayout;
                // The filter and parameter flags are copied last; they do not depend on any
                // earlier assignment.
                ExportFilters = pdfExportOptions.ExportFilters;
                ExportParameters = pdfExportOptions.ExportParameters;
                IncludeHiddenParameters = pdfExportOptions.IncludeHiddenParameters;
            }
        }
        /// <summary>
        /// Null here signals to callers working through the interface that this object carries no
        /// Excel settings.
        /// </summary>
        DashboardExcelExportOptions IDashboardExportOptions.ExcelOptions { get { return null; } }
        /// <summary>
        /// Likewise null for image settings.
        /// </summary>
        DashboardImageExportOptions IDashboardExportOptions.ImageOptions { get { return null; } }
        /// <summary>
        /// Returns this same instance, so changes made through the interface's PdfOptions affect
        /// this object directly.
        /// </summary>
        DashboardPdfExportOptions IDashboardExportOptions.PdfOptions { get { return this; } }
        /// <summary>
        /// A fixed value, which lets callers pick the PDF export path without inspecting the
        /// options' type.
        /// </summary>
        ExtendedExportFormat IDashboardExportOptions.ExtendedExportFormat { get { return ExtendedExportFormat.Pdf; } }
    }
}
