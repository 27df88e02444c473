/*
 * A collection of Measure data items with all behaviour inherited from DataItemCollection.
 */
using DevExpress.DataAccess.Native.ObjectBinding;
using DevExpress.Utils;
using DevExpress.Xpo;

namespace DevExpress.DashboardCommon {
	public class MeasureCollection : DataItemCollection<Measure> {
		public MeasureCollection() {}
	}
}
