/*
 * Builds the ReLayoutParts drop-down. It lists tree-layout directions for subordinates under two
 * header items, four tree directions and then two tip-over-tree directions, shown in a
 * multi-column menu. The command id, one 32x32 resource for both image sizes and an SVG path are
 * supplied as in the other drop-downs.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandReLayoutPartsBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ReLayoutParts; } }
        /// <summary>
        /// Both image fields name the same ReLayoutParts 32x32 resource.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.ReLayoutParts_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ReLayoutParts_32x32.png";
        public DiagramCommandReLayoutPartsBarDropDownItem(): base() {
            // MultiColumn is turned on after base(), overriding the base value for this menu.
            MultiColumn = DevExpress.Utils.DefaultBoolean.True;
        }
        protected override Image LoadDefaultImage() {
            Image img = ImageUtils.LoadImage(imagePath, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        protected override Image LoadDefaultLargeImage() {
            Image img = ImageUtils.LoadImage(imagePathLarge, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        internal override string GetSvgPath() {
            return @"Images/Svg/ReLayoutParts.svg";
        }
        /// <summary>
        /// Each header item sits in the array directly before the buttons it labels, so reordering
        /// entries would separate a header from its group.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramReLayoutPartsTreeHeaderBarHeaderItem()
                {
                    // The header items carry no command; they only label the group that follows
                    // them.
                    Name = "ReLayoutPartsTree",
                },
                new DiagramCommandTreeLayoutForSubordinates_TopToBottomBarButtonItem()
                {
                    Name = "bReLayoutPartsTreeTopToBottom",
                },
                new DiagramCommandTreeLayoutForSubordinates_BottomToTopBarButtonItem()
                {
                    Name = "bReLayoutPartsTreeBottomToTop",
                },
                new DiagramCommandTreeLayoutForSubordinates_LeftToRightBarButtonItem()
                {
                    Name = "bReLayoutPartsTreeLeftToRight",
                },
                new DiagramCommandTreeLayoutForSubordinates_RightToLeftBarButtonItem()
                {
                    Name = "bReLayoutPartsTreeRightToLeft",
                },
                new DiagramReLayoutPartsTipOverTreeHeaderBarHeaderItem()
                {
                    Name = "ReLayoutPartsTipOverTreeHeader",
                },
                new DiagramCommandTipOverTreeLayoutForSubordinates_LeftToRightBarButtonItem()
                {
                    Name = "ReLayoutPartsTipOverTreeLeftToRight",
                },
                new DiagramCommandTipOverTreeLayoutForSubordinates_RightToLeftBarButtonItem()
                {
                    Name = "ReLayoutPartsTipOverTreeRightToLeft",
                },
            };
        }
    }
}
