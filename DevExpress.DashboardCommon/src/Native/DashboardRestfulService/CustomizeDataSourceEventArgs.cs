/*
 * Event arguments naming a dashboard and a query; DataSourceXml starts null and is the only
 * settable member, left for a handler to fill.
 */
using System;
using System.Xml.Linq;

namespace DevExpress.DashboardCommon.Native.DashboardRestfulService {
	public class CustomizeDataSourceEventArgs : EventArgs {
		public string DashboardId { get; private set; }
		public XElement DataSourceXml { get; set; }
		public string QueryName { get; private set; }
		public CustomizeDataSourceEventArgs(string dashboardId, string queryName) {
			DashboardId = dashboardId;
			QueryName = queryName;
		}
	}
}
