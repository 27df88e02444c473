/*
 * Builds the drop-down for the ChangeConnectorType diagram command. Through overrides it gives the
 * base sub-item the command id, default images loaded from embedded resources, an SVG path and
 * three child buttons for right-angle, curved and straight connectors. The only state it holds is
 * the two resource path fields.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandChangeConnectorTypeBarDropDownItem : DiagramCommandBarSubItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.ChangeConnectorType; } }
        /// <summary>
        /// This field and imagePathLarge name the same 32x32 resource, so the small and large
        /// default images come from one file.
        /// </summary>
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.ChangeConnectorType_32x32.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ChangeConnectorType_32x32.png";
        protected override Image LoadDefaultImage() {
            Image img = ImageUtils.LoadImage(imagePath, false);
            // The Tag is set to the shared DefaultImageTag marker before the bitmap is returned,
            // as every image loader in these bar items does.
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        protected override Image LoadDefaultLargeImage() {
            Image img = ImageUtils.LoadImage(imagePathLarge, false);
            img.Tag = BarCollectorBase.DefaultImageTag;
            return img;
        }
        internal override string GetSvgPath() {
            return @"Images/Svg/ChangeConnectorType.svg";
        }
        /// <summary>
        /// New child instances are created on every call, and the three Name values differ so each
        /// child keeps its own identifier.
        /// </summary>
        protected override DevExpress.XtraBars.BarItem[] GetBarItems() {
            return new DevExpress.XtraBars.BarItem[] {
                new DiagramCommandChangeConnectorType_RightAngleBarButtonItem()
                {
                    Name = "bRightAngleConnectorType",
                },
                new DiagramCommandChangeConnectorType_CurvedBarButtonItem()
                {
                    Name = "bCurvedConnectorType",
                },
                new DiagramCommandChangeConnectorType_StraightBarButtonItem()
                {
                    Name = "bStraightConnectorType",
                },
            };
        }
    }
}
