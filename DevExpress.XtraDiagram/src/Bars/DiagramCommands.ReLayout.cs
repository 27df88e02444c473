/*
 * Defines the re-layout drop-down, which lists layout commands in a multi-column menu grouped
 * under header items for tree, tip-over tree, Sugiyama and circular layouts. Like the other sub
 * items, it loads tagged default raster images and names an SVG path, and the base constructor
 * builds its child array.
 */
using DevExpress.XtraBars;
using DevExpress.XtraDiagram.Utils;
using System.Drawing;

namespace DevExpress.XtraDiagram.Bars {
	public class DiagramCommandReLayoutBarDropDownItem : DiagramCommandBarSubItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.ReLayout; } }
		string imagePath = "DevExpress.Diagram.Core.Images.Menu.ReLayout_16x16.png";
		string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.ReLayout_32x32.png";
		public DiagramCommandReLayoutBarDropDownItem() {
			// Runs after the base constructor has already built Items through GetBarItems.
			MultiColumn = DevExpress.Utils.DefaultBoolean.True;
		}
		protected override Image LoadDefaultImage() {
			Image img = ImageUtils.LoadImage(imagePath, false);
			img.Tag = Internal.BarCollectorBase.DefaultImageTag;
			return img;
		}
		protected override Image LoadDefaultLargeImage() {
			Image img = ImageUtils.LoadImage(imagePathLarge, false);
			img.Tag = Internal.BarCollectorBase.DefaultImageTag;
			return img;
		}
		internal override string GetSvgPath() {
			return "Images/Svg/ReLayout.svg";
		}
		/// <summary>
		/// Each header item sits directly before the buttons it titles. The list holds four tree
		/// directions, two tip-over tree directions, four Sugiyama directions and one circular
		/// layout, fifteen entries in all counting the four headers.
		/// </summary>
		protected override BarItem[] GetBarItems() {
			return new BarItem[] {
					new DiagramReLayoutTreeBarHeaderItem() { Name = "ReLayoutTree" },
					new DiagramCommandTreeLayout_DownBarButtonItem() { Name = "bReLayoutTreeTopToBottom" },
					new DiagramCommandTreeLayout_UpBarButtonItem() { Name = "bReLayoutTreeBottomToTop" },
					new DiagramCommandTreeLayout_RightBarButtonItem() { Name = "bReLayoutTreeLeftToRight" },
					new DiagramCommandTreeLayout_LeftBarButtonItem() { Name = "bReLayoutTreeRightToLeft" },
					new DiagramReLayoutTipOverTreeHeaderBarHeaderItem() { Name = "ReLayoutTipOverTreeHeader" },
					new DiagramCommandTipOverTreeLayout_LeftToRightBarButtonItem() { Name = "ReLayoutTipOverTreeLeftToRight" },
					new DiagramCommandTipOverTreeLayout_RightToLeftBarButtonItem() { Name = "ReLayoutTipOverTreeRightToLeft" },
					new DiagramReLayoutSugiyamaBarHeaderItem() { Name = "bReLayoutSugiyama" },
					new DiagramCommandSugiyamaLayout_DownBarButtonItem() { Name = "bReLayoutSugiyamaTopToBottom" },
					new DiagramCommandSugiyamaLayout_UpBarButtonItem() { Name = "bReLayoutSugiyamaBottomToTop" },
					new DiagramCommandSugiyamaLayout_RightBarButtonItem() { Name = "bReLayoutSugiyamaLeftToRight" },
					new DiagramCommandSugiyamaLayout_LeftBarButtonItem() { Name = "bReLayoutSugiyamaRightToLeft" },
					new DiagramReLayoutCircularHeaderBarHeaderItem() { Name = "bReLayoutCircularHeader" },
					new DiagramCommandCircularLayoutBarButtonItem() { Name = "bReLayoutCircular" },
			};
		}
	}
}
