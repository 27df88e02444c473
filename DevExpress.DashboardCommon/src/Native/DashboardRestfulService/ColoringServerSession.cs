/*
 * Holds a settable ColorRepository as the cache for one coloring session.
 */
namespace DevExpress.DashboardCommon.Native.DashboardRestfulService {
	public class ColoringServerSession {
		public ColorRepository Cache { get; set; }
	}
}
