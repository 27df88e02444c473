/*
 * Builds the Panes drop-down, which toggles the shapes panel and the properties panel through two
 * check items. Its constructor switches to a large ribbon button whose menu draws large images
 * with text. Both default image sizes come from one Panes 32x32 resource.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandPanesBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.Panes; } }
        /// <summary>
        /// Small and large fields share the Panes 32x32 resource.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.Panes_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.Panes_32x32.png";
        public DiagramCommandPanesBarDropDownItem(): base() {
            // Large style and LargeImagesText draw mode are applied after base() completes, so
            // they override the base constructor's defaults.
            RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large;
            MenuDrawMode = DevExpress.XtraBars.MenuDrawMode.LargeImagesText;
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
            return @"Images/Svg/Panes.svg";
        }
        /// <summary>
        /// The children are check items, so each can show the on or off state of its panel rather
        /// than acting as a one-shot button.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandShapesPanelBarCheckItem()
                {
                    Name = "bShapesPanel",
                },
                new DiagramCommandPropertiesPanelBarCheckItem()
                {
                    Name = "bPropertiesPanel",
                },
            };
        }
    }
}
