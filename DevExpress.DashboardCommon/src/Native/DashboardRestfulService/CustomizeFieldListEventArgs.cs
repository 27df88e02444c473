/*
 * Event arguments carrying a field path, pick manager, data source XML and query name, all fixed
 * at construction; FieldList starts null and is the one member a handler can set to supply the
 * fields.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace DevExpress.DashboardCommon.Native.DashboardRestfulService {
	public class CustomizeFieldListEventArgs {
		public string FieldPath { get; private set; }
		public PickManager PickManager { get; private set; }
		public string QueryName { get; private set; }
		public XElement DataSourceXml { get; private set; }
		public List<DataFieldModel> FieldList { get; set; }
		public CustomizeFieldListEventArgs(string fieldPath, PickManager pickManager, XElement dataSourceXml, string queryName) {
			FieldPath = fieldPath;
			PickManager = pickManager;
			DataSourceXml = dataSourceXml;
			QueryName = queryName;
		}
	}
}
