/*
 * Builds the ImageToolsRotate drop-down. It groups four buttons, rotate right 90, rotate left 90,
 * flip vertical and flip horizontal, under one sub-item whose caption and supertip are localized
 * through DiagramControlLocalizer. The default images for both sizes come from the Rotate_Right90
 * 32x32 resource, and the SVG path uses the same base name.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandImageToolsRotateBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsRotate; } }
        /// <summary>
        /// Both path fields name the same 32x32 resource, so small and large images are identical.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.Rotate_Right90_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.Rotate_Right90_32x32.png";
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
            return @"Images/Svg/Rotate_Right90.svg";
        }
        /// <summary>
        /// The four children are generic rotate and flip command items, renamed with an ImageTools
        /// prefix so their Names stay unique. They are listed with the rotations first and the
        /// flips after.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandRotate_Right90BarButtonItem()
                {
                    Name = "bImageToolsRotateRight90",
                },
                new DiagramCommandRotate_Left90BarButtonItem()
                {
                    Name = "bImageToolsRotateLeft90",
                },
                new DiagramCommandFlipImage_VerticalBarButtonItem()
                {
                    Name = "bImageToolsFlipVertical",
                },
                new DiagramCommandFlipImage_HorizontalBarButtonItem()
                {
                    Name = "bImageToolsFlipHorizontal",
                },
            };
        }
        /// <summary>
        /// The caption is taken from the localizer rather than left to the base default, and it
        /// uses the same ImageToolsRotate id as the supertip title.
        /// </summary>
        protected override string GetDefaultCaption() {
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsRotate);
        }
        protected override string GetDefaultSuperTipTitle() {
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsRotate);
        }
        protected override string GetDefaultSuperTipDescription() {
            // The supertip description uses the distinct ImageToolsRotateDescription id, so its
            // text can differ from the title.
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsRotateDescription);
        }
    }
}
