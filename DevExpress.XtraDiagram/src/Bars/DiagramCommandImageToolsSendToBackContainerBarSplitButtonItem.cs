/*
 * Builds a split button for the ImageToolsSendToBackContainer command. Its drop-down offers
 * send-backward and send-to-back, and its caption and supertip come from localized ImageTools
 * strings. It mirrors the bring-to-front split button in structure and differs only in the
 * command, the resources and the children.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandImageToolsSendToBackContainerBarSplitButtonItem : DiagramCommandDropDownButtonItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSendToBackContainer; } }
        /// <summary>
        /// The small and large fields point at the same 32x32 SendToBack resource.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.SendToBack_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.SendToBack_32x32.png";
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
            return @"Images/Svg/SendToBack.svg";
        }
        /// <summary>
        /// The general send-backward and send-to-back command items are reused here, with
        /// ImageTools-prefixed names so they keep identifiers separate from other instances of
        /// those classes.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandSendBackwardBarButtonItem()
                {
                    Name = "bImageToolsSendBackward",
                },
                new DiagramCommandSendToBackBarButtonItem()
                {
                    Name = "bImageToolsSendToBack",
                },
            };
        }
        /// <summary>
        /// The caption and the supertip title share the ImageToolsSendToBackContainer string id, so
        /// one localized value sets both.
        /// </summary>
        protected override string GetDefaultCaption() {
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsSendToBackContainer);
        }
        protected override string GetDefaultSuperTipTitle() {
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsSendToBackContainer);
        }
        protected override string GetDefaultSuperTipDescription() {
            // The description is read from its own ...Description id rather than reusing the title
            // string.
            return DiagramControlLocalizer.GetString(DiagramControlStringId.ImageToolsSendToBackContainerDescription);
        }
    }
}
