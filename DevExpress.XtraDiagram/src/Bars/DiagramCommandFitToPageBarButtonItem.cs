/*
 * Builds a single button for the FitToPage command. It appears as a small ribbon item with text,
 * loads 16x16 and 32x32 default images from resources, points to an SVG, and registers
 * Ctrl+Shift+W as a shortcut that it opts in to assigning.
 */
using DevExpress.Diagram.Core.Localization;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.XtraDiagram.Bars {
    public class DiagramCommandFitToPageBarButtonItem : DiagramCommandBarButtonItem {
        protected override DiagramCommandId CommandId { get { return DiagramCommandId.FitToPage; } }
        string imagePath = "DevExpress.Diagram.Core.Images.Menu.FitToPage_16x16.png";
        string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.FitToPage_32x32.png";
        public DiagramCommandFitToPageBarButtonItem() : base() {
            // This assignment runs after base() has finished, so SmallWithText replaces whatever
            // ribbon style the base constructor left behind.
            RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText;
        }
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
            return @"Images/Svg/FitToPage.svg";
        }
        protected override Keys GetDefaultShortcutKeys() {
            // Control, Shift and W are combined with bitwise OR into one Keys value, giving
            // Ctrl+Shift+W.
            return Keys.Control | Keys.Shift | Keys.W;
        }
        /// <summary>
        /// The getter always returns true, which opts this item in to receiving the shortcut keys
        /// returned by GetDefaultShortcutKeys.
        /// </summary>
        protected override bool ShouldAssignItemShortcut {
            get {
                return true;
            }
        }
    }
}
