/*
 * Merges tree map item styles through TreeMapElementStyleBase.MergeStyles; the custom merger
 * merges the source into the target and then the item's own style, so the own style is applied
 * after the source.
 */
namespace DevExpress.XtraTreeMap {
	public class TreeMapItemStyleMerger {
		public virtual void Merge(TreeMapItemStyle target, TreeMapItemStyle source) {
			TreeMapElementStyleBase.MergeStyles(target, source);
		}
	}
	public class TreeMapCustomItemStyleMerger : TreeMapItemStyleMerger {
		public void Merge(TreeMapItemStyle target, TreeMapItemStyle source, TreeMapItemStyle ownStyle) {
			base.Merge(target, source);
			TreeMapElementStyleBase.MergeStyles(target, ownStyle);
		}
	}
}
