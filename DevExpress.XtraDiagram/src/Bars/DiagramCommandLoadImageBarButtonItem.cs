/*
 * Builds a plain button for the LoadImage command. It supplies the command id, default images
 * loaded from the embedded LoadImage 32x32 resource for both sizes, and an SVG path. It defines no
 * children, shortcut or ribbon style of its own.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandLoadImageBarButtonItem : DiagramCommandBarButtonItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.LoadImage; } }
        /// <summary>
        /// The same 32x32 resource serves as both the small and the large default image.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.LoadImage_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.LoadImage_32x32.png";
        protected override Image LoadDefaultImage() {
            Image img = ImageUtils.LoadImage(imagePath, false);
            // The Tag marks the bitmap with the shared default-image marker used throughout this
            // folder.
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        protected override Image LoadDefaultLargeImage() {
            Image img = ImageUtils.LoadImage(imagePathLarge, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        internal override string GetSvgPath() {
            return @"Images/Svg/LoadImage.svg";
        }
    }
}
