/*
 * Builds a split button for the ImageToolsBringToFrontContainer command. Its drop-down holds the
 * general bring-forward and bring-to-front buttons. Its caption and supertip text are fetched from
 * DiagramControlLocalizer under ImageTools string ids, and its small and large images both come
 * from one BringToFront 32x32 resource.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandImageToolsBringToFrontContainerBarSplitButtonItem : DiagramCommandDropDownButtonItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsBringToFrontContainer; } }
        /// <summary>
        /// The small and large paths are identical, so both image sizes load the same 32x32 file.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.BringToFront_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.BringToFront_32x32.png";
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
            return @"Images/Svg/BringToFront.svg";
        }
        /// <summary>
        /// The existing bring-forward and bring-to-front command items are reused here under
        /// ImageTools-specific names, so they do not share a Name with other instances of those
        /// classes.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandBringForwardBarButtonItem()
                {
                    Name = "bImageToolsBringForward",
                },
                new DiagramCommandBringToFrontBarButtonItem()
                {
                    Name = "bImageToolsBringToFront",
                },
            };
        }
        /// <summary>
        /// The caption and the supertip title below both read the ImageToolsBringToFrontContainer
        /// string, so changing that one localized string changes both.
        /// </summary>
        protected override string GetDefaultCaption() {
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsBringToFrontContainer);
        }
        protected override string GetDefaultSuperTipTitle() {
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsBringToFrontContainer);
        }
        protected override string GetDefaultSuperTipDescription() {
            // The description comes from a separate ...Description string id, so it can be
            // localized independently of the title.
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsBringToFrontContainerDescription);
        }
    }
}
