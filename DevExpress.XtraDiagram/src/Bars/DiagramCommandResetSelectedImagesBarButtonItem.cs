/*
 * Builds a plain button for the ResetSelectedImages command. It supplies the command id, default
 * images taken from one 32x32 resource for both sizes, and an SVG path. It adds no children,
 * shortcut or custom ribbon style.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandResetSelectedImagesBarButtonItem : DiagramCommandBarButtonItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ResetSelectedImages; } }
        /// <summary>
        /// This path and imagePathLarge are identical, so both sizes load the same resource.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.ResetSelectedImages_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ResetSelectedImages_32x32.png";
        protected override Image LoadDefaultImage() {
            Image img = ImageUtils.LoadImage(imagePath, false);
            // The image is tagged as a default, matching every other loader in this folder.
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        protected override Image LoadDefaultLargeImage() {
            Image img = ImageUtils.LoadImage(imagePathLarge, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        internal override string GetSvgPath() {
            return @"Images/Svg/ResetSelectedImages.svg";
        }
    }
}
