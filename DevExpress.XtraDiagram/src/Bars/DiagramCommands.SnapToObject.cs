/*
 * Defines snap-to-items and snap-to-grid check items, both aligned right with the check box before
 * the text. Each overrides UpdateItemGlyphs with an empty body, so no glyph update runs for either
 * item.
 */
using DevExpress.XtraBars;
namespace DevExpress.XtraDiagram.Bars {
	public class DiagramCommandSnapToItemsBarCheckItem : DiagramCommandBarCheckItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.SnapToItems; } }
		public DiagramCommandSnapToItemsBarCheckItem() {
			Alignment = BarItemLinkAlignment.Right;
			CheckBoxVisibility = CheckBoxVisibility.BeforeText;
		}
		protected override void UpdateItemGlyphs() { }
	}
	public class DiagramCommandSnapToGridBarCheckItem : DiagramCommandBarCheckItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.SnapToGrid; } }
		public DiagramCommandSnapToGridBarCheckItem() {
			Alignment = BarItemLinkAlignment.Right;
			CheckBoxVisibility = CheckBoxVisibility.BeforeText;
		}
		protected override void UpdateItemGlyphs() { }
	}
}
