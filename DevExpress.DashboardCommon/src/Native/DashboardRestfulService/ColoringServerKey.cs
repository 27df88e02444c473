/*
 * Identifies a coloring session by dashboard id, and its string form is that id.
 */
namespace DevExpress.DashboardCommon.Native.DashboardRestfulService {
	public class ColoringServerKey {
		public string DashboardId { get; private set; }
		public ColoringServerKey(string dashboardId) {
			DashboardId = dashboardId;
		}
		public override string ToString() {
			return DashboardId;
		}
	}
}
