/*
 * Keeps the dashboard's data sources as a named collection, naming each by its ComponentName and
 * serializing them under a "DataSources" element through the data source repository.
 */
using DevExpress.DashboardCommon.Native;
using DevExpress.DataAccess;
namespace DevExpress.DashboardCommon {
	public class DataSourceCollection : NamedItemCollection<IDashboardDataSource> {
		internal const string XmlDataSources = "DataSources";
		public DataSourceCollection() {
			XmlSerializer = new RepositoryItemListXmlSerializer<IDashboardDataSource>(XmlDataSources, XmlRepository.DataSourceRepository);
		}
		protected override string GetName(IDashboardDataSource item) {
			return item.ComponentName;
		}
	}
}
