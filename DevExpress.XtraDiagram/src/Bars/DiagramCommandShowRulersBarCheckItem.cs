/*
 * Builds a check item that toggles the ShowRulers command. It is left-aligned, draws its check box
 * before the text and uses the small-with-text ribbon style.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Commands;
using DevExpress.XtraDiagram.Native.Toolbox;
using DevExpress.XtraDiagram.Utils;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandShowRulersBarCheckItem : DiagramCommandBarCheckItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ShowRulers; } }
        public DiagramCommandShowRulersBarCheckItem() : base(){
            // BeforeCtorInit executes after base() completes, and the ribbon style is assigned
            // last.
            BeforeCtorInit();
            RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText;
        }
        void BeforeCtorInit() {
            Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText;
        }
    }
}
