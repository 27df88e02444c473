/*
 * Builds the ImageToolsStretchMode drop-down, offering three check items that set the stretch mode
 * of selected images to Stretch, Uniform or UniformToFill. The sub-item is bound to its command id
 * and gets a single 32x32 resource for both image sizes, plus an SVG path.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandImageToolsStretchModeBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsStretchMode; } }
        /// <summary>
        /// This path and imagePathLarge are the same resource, so both default images are the 32x32
        /// Image_StretchMode file.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.Image_StretchMode_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.Image_StretchMode_32x32.png";
        protected override Image LoadDefaultImage() {
            // The resource is loaded on demand, and the bitmap is tagged as a default before being
            // returned.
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
            return @"Images/Svg/Image_StretchMode.svg";
        }
        /// <summary>
        /// Each call returns three new check items, named after the mode each sets.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandSetSelectedImagesStretchMode_StretchBarCheckItem()
                {
                    Name = "bImageToolsStretchModeStretch",
                },
                new DiagramCommandSetSelectedImagesStretchMode_UniformBarCheckItem()
                {
                    Name = "bImageToolsStretchModeUniform",
                },
                new DiagramCommandSetSelectedImagesStretchMode_UniformToFillBarCheckItem()
                {
                    Name = "bImageToolsStretchModeUniformToFill",
                },
            };
        }
    }
}
