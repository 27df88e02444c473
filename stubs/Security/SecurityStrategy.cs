// Stand-in for the rest of the security library (DevExpress.ExpressApp.Security) that the part's files and the
// application need: the security strategy.
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.ExpressApp.DC;

namespace DevExpress.ExpressApp.Security {
	public partial class SecurityStrategy {
		/// <summary>The types that permissions apply to: the registered persistent classes and entities.</summary>
		public static IEnumerable<Type> GetSecuredTypes() {
			return XafTypesInfo.Instance.PersistentTypes.Select(t => t.Type).ToList();
		}
	}
}
