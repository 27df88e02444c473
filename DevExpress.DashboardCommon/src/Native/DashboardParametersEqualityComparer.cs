/*
 * Compares dashboard parameters by first applying ParametersEqualityComparer and then comparing
 * AllowNull, AllowMultiselect, SelectAllValues, Description, Visible and the look-up settings. Two
 * nulls are equal, and a single null is unequal to anything.
 */
using System.Collections.Generic;

namespace DevExpress.DashboardCommon.Native {
	public class DashboardParametersEqualityComparer : IEqualityComparer<DashboardParameter> {
		public bool Equals(DashboardParameter x, DashboardParameter y) {
			if(x == null && y == null) return true;
			if(x == null || y == null) return false;
			if(!new ParametersEqualityComparer().Equals(x, y))
				return false;
			if (!object.Equals(x.AllowNull, y.AllowNull))
				return false;
			if (!object.Equals(x.AllowMultiselect, y.AllowMultiselect))
				return false;
			if (!object.Equals(x.SelectAllValues, y.SelectAllValues))
				return false;
			if (!string.Equals(x.Description, y.Description))
				return false;
			if(!x.Visible.Equals(y.Visible))
				return false;
			// Both look-up settings being null counts as equal; if only one is null, the
			// parameters differ.
			if(x.LookUpSettings == null && y.LookUpSettings == null)
				return true;
			if(x.LookUpSettings == null || y.LookUpSettings == null)
				return false;
			return x.LookUpSettings.SettingsEquals(y.LookUpSettings);
		}
		/// <summary>
		/// Hashes on Name alone, so parameters that share a name fall into the same bucket and
		/// Equals makes the full comparison.
		/// </summary>
		public int GetHashCode(DashboardParameter obj) {
			return obj.Name.GetHashCode();
		}
	}
}
