/*
 * Extension shortcuts that forward a target appearance and its source appearances to
 * DiagramAppearanceUtils.CombineAppearances. The second overload also passes an AppearanceDefault.
 */
namespace DevExpress.XtraDiagram.Extensions {
	using DevExpress.Utils;
	public static class AppearanceHelperExtensions {
		public static void Combine(this DiagramAppearanceObject target, params DiagramAppearanceObject[] sortedByDescendingPrioritySources) { 
			DevExpress.XtraDiagram.Utils.DiagramAppearanceUtils.CombineAppearances(target, sortedByDescendingPrioritySources);
		}
		public static void Combine(this DiagramAppearanceObject target, DiagramAppearanceObject[] sortedByDescendingPrioritySources, AppearanceDefault appearanceDefault) {
			DevExpress.XtraDiagram.Utils.DiagramAppearanceUtils.CombineAppearances(target, sortedByDescendingPrioritySources, appearanceDefault);
		}
	}
}
