/*
 * Builds a check item that toggles the ShowGrid command. It is left-aligned, shows its check box
 * before the text and uses the small-with-text ribbon style.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Commands;
using DevExpress.XtraDiagram.Native.Toolbox;
using DevExpress.XtraDiagram.Utils;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandShowGridBarCheckItem : DiagramCommandBarCheckItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ShowGrid; } }
        public DiagramCommandShowGridBarCheckItem() : base(){
            // Despite its name, BeforeCtorInit runs after base() has finished; RibbonStyle is then
            // set last.
            BeforeCtorInit();
            RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText;
        }
        void BeforeCtorInit() {
            Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText;
        }
    }
}
