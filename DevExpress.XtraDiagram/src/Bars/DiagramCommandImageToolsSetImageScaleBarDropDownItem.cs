/*
 * Builds the ImageToolsSetImageScale drop-down of seven scale-preset check items, with 16x16 and
 * 32x32 default images and an SVG path. Beyond the usual setup, it recomputes Enabled whenever the
 * control raises its update-UI notification, using DiagramControlActions to test the current
 * selection of image items in the Diagram.
 */
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandImageToolsSetImageScaleBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale; } }
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.ImageToolsSetImageScale_16x16.png";
        /// <summary>
        /// The large image uses its own 32x32 resource, separate from the 16x16 one.
        /// </summary>
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ImageToolsSetImageScale_32x32.png";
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
            return @"Images/Svg/ImageToolsSetImageScale.svg";
        }
        /// <summary>
        /// The presets run in ascending order, from the 0_25 class through 0_5, 0_75, 1, 1_5 and 2
        /// to the 4 class. Names end in 1 to 7, matching array position.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandImageToolsSetImageScale_0_25BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem1",
                },
                new DiagramCommandImageToolsSetImageScale_0_5BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem2",
                },
                new DiagramCommandImageToolsSetImageScale_0_75BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem3",
                },
                new DiagramCommandImageToolsSetImageScale_1BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem4",
                },
                new DiagramCommandImageToolsSetImageScale_1_5BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem5",
                },
                new DiagramCommandImageToolsSetImageScale_2BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem6",
                },
                new DiagramCommandImageToolsSetImageScale_4BarCheckItem()
                {
                    Name = "bImageToolsSetImageScaleImageToolsSetImageScaleBarCheckItem7",
                },
            };
        }
        /// <summary>
        /// The base handler runs first, so the Enabled value assigned afterwards here is what
        /// remains after each update. Reversing the two calls would let the base overwrite this
        /// check.
        /// </summary>
        protected override void OnControlUpdateUI(object sender, EventArgs e) {
            base.OnControlUpdateUI(sender, e);
            // CanSetSelectedItemsParameter is evaluated over IDiagramImage items of the Diagram
            // with a predicate that rejects items whose Image is null. Its boolean result directly
            // becomes the item's enabled state.
            Enabled = DiagramControlActions.CanSetSelectedItemsParameter<IDiagramImage>(Diagram, item => item.Image != null);
        }
    }
}
