/*
 * A collection of Dimension data items that relies entirely on DataItemCollection for its
 * behaviour.
 */
using DevExpress.DataAccess.Native.ObjectBinding;
using DevExpress.Utils;
using DevExpress.Xpo;
using DevExpress.DashboardCommon.Native;

namespace DevExpress.DashboardCommon {
	public class DimensionCollection : DataItemCollection<Dimension> {
		public DimensionCollection() {}
	}
}
