/*
 * Joins string criteria with And, Or and Not, and drops null or empty operands instead of building
 * empty parentheses.
 */
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Data.Filtering;
namespace DevExpress.ExpressApp.Security {
	public static class CriteriaHelper {
		/// <summary>
		/// Both operands are wrapped in parentheses. Or("A","B") gives "(A) Or (B)", And("A", null)
		/// gives "A", and two empty operands give null.
		/// </summary>
		private static string ConcatStringWithBinaryOperator(string first, string second, string binaryOperator) {
			string result = null;
			if (!string.IsNullOrEmpty(first) && !string.IsNullOrEmpty(second)) {
				result = string.Format("({0}) {1} ({2})", first, binaryOperator, second);
			}
			else if (!string.IsNullOrEmpty(first)) {
				result = first;
			}
			else if (!string.IsNullOrEmpty(second)) {
				result = second;
			}
			return result;
		}
		public static string Or(string first, string second) {
			return ConcatStringWithBinaryOperator(first, second, "Or");
		}
		/// <summary>
		/// Null or empty input gives null rather than a Not with nothing inside.
		/// </summary>
		public static string Not(string criteria) {
			if (!string.IsNullOrEmpty(criteria)) {
				return string.Format("Not ({0})", criteria);
			}
			return null;
		}
		public static string And(string first, string second) {
			return ConcatStringWithBinaryOperator(first, second, "And");
		}
	}
}
