/*
 * Builds the ContainerHeaderPadding drop-down. It binds the sub-item to that command id, supplies
 * 16x16 and 32x32 default images plus an SVG path, and fills the menu with seven check items, one
 * per padding preset. Its layout matches the other drop-downs in this folder; only the command,
 * the resources and the children differ.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandContainerHeaderPaddingBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding; } }
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.ContainerHeaderPadding_16x16.png";
        /// <summary>
        /// Here the small and large images come from separate 16x16 and 32x32 resources, unlike the
        /// siblings that reuse one 32x32 file for both.
        /// </summary>
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ContainerHeaderPadding_32x32.png";
        protected override Image LoadDefaultImage() {
            Image img = ImageUtils.LoadImage(imagePath, false);
            // The bitmap is tagged as a default image before it leaves the method, so callers
            // always receive it already marked.
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        protected override Image LoadDefaultLargeImage() {
            Image img = ImageUtils.LoadImage(imagePathLarge, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        internal override string GetSvgPath() {
            return @"Images/Svg/ContainerHeaderPadding.svg";
        }
        /// <summary>
        /// The children are the P0, P4, P8, P12, P16, P24 and P32 check-item classes, in that
        /// order, and a fresh array of new instances is built on each call.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandContainerHeaderPadding_P0BarCheckItem()
                {
                    // The numeric suffix, 1 through 7, follows the item's position in the array.
                    // Inserting a preset means renumbering the later names so that every name
                    // stays distinct.
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem1",
                },
                new DiagramCommandContainerHeaderPadding_P4BarCheckItem()
                {
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem2",
                },
                new DiagramCommandContainerHeaderPadding_P8BarCheckItem()
                {
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem3",
                },
                new DiagramCommandContainerHeaderPadding_P12BarCheckItem()
                {
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem4",
                },
                new DiagramCommandContainerHeaderPadding_P16BarCheckItem()
                {
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem5",
                },
                new DiagramCommandContainerHeaderPadding_P24BarCheckItem()
                {
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem6",
                },
                new DiagramCommandContainerHeaderPadding_P32BarCheckItem()
                {
                    Name = "bContainerHeaderPaddingContainerHeaderPaddingBarCheckItem7",
                },
            };
        }
    }
}
