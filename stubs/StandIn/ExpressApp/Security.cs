// Stand-in for the parts of DevExpress.ExpressApp.Security and DevExpress.ExpressApp.Utils that the program's
// modules and the security part both use.
using System;

namespace DevExpress.ExpressApp.Security {
	/// <summary>Operation names; several go together separated by ';'.</summary>
	public static class SecurityOperations {
		public const string Read = "Read";
		public const string Write = "Write";
		public const string Create = "Create";
		public const string Delete = "Delete";
		public const string Navigate = "Navigate";
		public const string ReadWriteAccess = Read + ";" + Write;
		public const string FullAccess = Read + ";" + Write + ";" + Create + ";" + Delete + ";" + Navigate;
	}
}

namespace DevExpress.ExpressApp.Utils {
	public static class Guard {
		public static void ArgumentNotNull(object value, string name) { if(value == null) throw new ArgumentNullException(name); }
		public static void ArgumentNotNullOrEmpty(string value, string name) {
			if(value == null) throw new ArgumentNullException(name);
			if(value.Length == 0) throw new ArgumentException("The string is empty.", name);
		}
	}
}
