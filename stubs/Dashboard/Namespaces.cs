// Stand-in for the dashboard library: namespaces the part's files only import, the test and example access,
// and the attributes the files put on their members.
using System;
using System.ComponentModel;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Dashboard.Tests")]
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DashboardExample")]

namespace DevExpress.Utils.Serializing { }
namespace DevExpress.DataAccess { }
namespace DevExpress.DataAccess.Native.ObjectBinding { }
namespace DevExpress.DataAccess.Native.Data { }
namespace DevExpress.Xpo { }
namespace DevExpress.XtraReports.Native.Definition { }
namespace DevExpress.XtraReports.Native.Extensions { }
namespace DevExpress.DataProcessing { }
namespace DevExpress.DashboardCommon.Printing { }

namespace DevExpress.DashboardCommon {
	/// <summary>
	/// Passes the name on as the description text as it stands. The library's attribute treats the
	/// name as a key and gives back the localized string stored under that key.
	/// </summary>
	public class DevExpressDashboardCoreLocalizedDescriptionAttribute : DescriptionAttribute {
		public DevExpressDashboardCoreLocalizedDescriptionAttribute(string name) : base(name) { }
	}
	[AttributeUsage(AttributeTargets.Class)]
	public class DashboardItemTypeAttribute : Attribute {
		public string TypeName { get; private set; }
		public DashboardItemTypeAttribute(string typeName) { TypeName = typeName; }
	}
	public class DataLoadingError {
		public string Error { get; private set; }
		public DataLoadingError(string error) { Error = error; }
	}
}
namespace DevExpress.DashboardCommon.Native {
	public enum DataFieldsBrowserDisplayMode { All, Dimensions }
	public class DataFieldsBrowserAttribute : Attribute {
		public DataFieldsBrowserDisplayMode DisplayMode { get; private set; }
		public DataFieldsBrowserAttribute(DataFieldsBrowserDisplayMode displayMode) { DisplayMode = displayMode; }
	}
	public class ColorRepository { }
	public class PickManager { }
	public class DataFieldModel { }
}
