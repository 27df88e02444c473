/*
 * Builds a button for the FitToWidth command. It uses the small-with-text ribbon style, 16x16 and
 * 32x32 default images and an SVG path. Unlike the FitToPage button it overrides no default
 * shortcut.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandFitToWidthBarButtonItem : DiagramCommandBarButtonItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.FitToWidth; } }
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.FitToWidth_16x16.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.FitToWidth_32x32.png";
        public DiagramCommandFitToWidthBarButtonItem() : base() {
            // The style is set after base() returns, so it overrides any ribbon style the base
            // constructor chose.
            RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText;
        }
        protected override Image LoadDefaultImage() {
            // The loaded image is tagged as a default before being returned, matching every other
            // loader in this folder.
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
            return @"Images/Svg/FitToWidth.svg";
        }
    }
}
