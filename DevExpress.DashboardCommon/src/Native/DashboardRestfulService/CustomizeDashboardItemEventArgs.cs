/*
 * Passes a dashboard id and one item's XML to handlers; the XML is settable so a handler can
 * substitute it.
 */
using System.Xml.Linq;

namespace DevExpress.DashboardCommon.Native.DashboardRestfulService {
	public class CustomizeDashboardItemEventArgs {
		public string DashboardId { get; private set; }
		public XElement DashboardItemXml { get; set; }
		public CustomizeDashboardItemEventArgs(string dashboardId, XElement dashboardItemXml) {
			DashboardId = dashboardId;
			DashboardItemXml = dashboardItemXml;
		}
	}
}
