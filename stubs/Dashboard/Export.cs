// Stand-in for the dashboard library's export settings types, the date grouping and the wait form contract.
using System;

namespace DevExpress.DashboardCommon {
	public enum DashboardExportPageLayout { Portrait, Landscape }
	public enum DashboardExportScaleMode { None, UseScaleFactor, AutoFitToPagesWidth, AutoFitWithinOnePage }
	public enum DashboardStateExportPosition { Below, SeparatePage }
	public enum ChartExportSizeMode { None, Stretch, Zoom }
	public enum MapExportSizeMode { None, Zoom }
	public enum RangeFilterExportSizeMode { None, Stretch, Zoom }
	public enum TreemapExportSizeMode { None, Zoom }
	public enum ExtendedExportFormat { Pdf, Image, Excel }
	public enum DateTimeGroupInterval { Year, QuarterYear, MonthYear, DayMonthYear, None }
	public class DashboardExcelExportOptions { }
	public class DashboardImageExportOptions { }
}
namespace DevExpress.DashboardCommon.Native {
	public interface IDashboardReportOptions { }
	public interface IDashboardExportOptions {
		DashboardExcelExportOptions ExcelOptions { get; }
		DashboardImageExportOptions ImageOptions { get; }
		DashboardPdfExportOptions PdfOptions { get; }
		ExtendedExportFormat ExtendedExportFormat { get; }
	}
	// The font an export uses; an empty name means the default font.
	public class DashboardFontInfo {
		public string Name { get; set; }
		public byte GdiCharSet { get; set; }
	}
	public interface IDashboardWaitFormActivator : DevExpress.DataAccess.Native.IWaitFormActivator {
		void SendCommand(Enum commandType, object value);
	}
}
