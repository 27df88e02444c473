/*
 * Builds a check item that toggles the ShowPageBreaks command. It is left-aligned, draws its check
 * box before the text and uses the small-with-text ribbon style.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Commands;
using DevExpress.XtraDiagram.Native.Toolbox;
using DevExpress.XtraDiagram.Utils;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandShowPageBreaksBarCheckItem : DiagramCommandBarCheckItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ShowPageBreaks; } }
        public DiagramCommandShowPageBreaksBarCheckItem() : base(){
            // BeforeCtorInit is called only after the base constructor has returned, and
            // RibbonStyle is assigned after it.
            BeforeCtorInit();
            RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText;
        }
        void BeforeCtorInit() {
            Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText;
        }
    }
}
