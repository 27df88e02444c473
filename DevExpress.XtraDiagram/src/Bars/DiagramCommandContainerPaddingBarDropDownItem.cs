/*
 * Builds the ContainerPadding drop-down in the same way as the header-padding one. It sets the
 * command id, 16x16 and 32x32 default images and an SVG path, and adds seven padding-preset check
 * items. Only the command, the resource names and the child classes differ from that sibling.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandContainerPaddingBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding; } }
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.ContainerPadding_16x16.png";
        /// <summary>
        /// The large image has its own 32x32 resource, separate from the 16x16 one above.
        /// </summary>
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ContainerPadding_32x32.png";
        protected override Image LoadDefaultImage() {
            Image img = ImageUtils.LoadImage(imagePath, false);
            // The loaded bitmap is marked with BarCollectorBase.DefaultImageTag, so it carries the
            // same default marker as every other image loaded in this folder.
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        protected override Image LoadDefaultLargeImage() {
            Image img = ImageUtils.LoadImage(imagePathLarge, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        internal override string GetSvgPath() {
            return @"Images/Svg/ContainerPadding.svg";
        }
        /// <summary>
        /// Seven check items run from the P0 class to the P32 class in ascending order, and each
        /// call returns newly constructed instances.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandContainerPadding_P0BarCheckItem()
                {
                    // The suffixes 1 to 7 follow array position. Reordering or adding presets
                    // requires adjusting the names so that none collide.
                    Name = "bContainerPaddingContainerPaddingBarCheckItem1",
                },
                new DiagramCommandContainerPadding_P4BarCheckItem()
                {
                    Name = "bContainerPaddingContainerPaddingBarCheckItem2",
                },
                new DiagramCommandContainerPadding_P8BarCheckItem()
                {
                    Name = "bContainerPaddingContainerPaddingBarCheckItem3",
                },
                new DiagramCommandContainerPadding_P12BarCheckItem()
                {
                    Name = "bContainerPaddingContainerPaddingBarCheckItem4",
                },
                new DiagramCommandContainerPadding_P16BarCheckItem()
                {
                    Name = "bContainerPaddingContainerPaddingBarCheckItem5",
                },
                new DiagramCommandContainerPadding_P24BarCheckItem()
                {
                    Name = "bContainerPaddingContainerPaddingBarCheckItem6",
                },
                new DiagramCommandContainerPadding_P32BarCheckItem()
                {
                    Name = "bContainerPaddingContainerPaddingBarCheckItem7",
                },
            };
        }
    }
}
