/*
 * Defines two insert commands for the diagram ribbon. The container split button fills an
 * in-drop-down gallery with one item per shape registered in DiagramContainerGalleryRegistrator,
 * all in a single uncaptioned group. It paints each item's glyph itself by passing a ContainerTool
 * built from the item's value to GalleryUtils. Row, column and scroll bar settings are read back
 * from the drop-down gallery. The image button only sets a large ribbon style and its default
 * images.
 */
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Shapes;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.Gallery.Internal;
using DevExpress.XtraBars.Ribbon.ViewInfo;
using DevExpress.XtraBars.Utils;
using DevExpress.XtraDiagram.Utils;
using System;
using System.Drawing;
using System.Linq;
namespace DevExpress.XtraDiagram.Bars {
	public class DiagramCommandInsertContainerBarSplitButtonItem : DiagramCommandBarButtonGalleryDropDownItem<ContainerShapeDescription> {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.InsertContainer; } }
		string imagePath = "DevExpress.Diagram.Core.Images.Menu.InsertContainer_16x16.png";
		string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.InsertContainer_32x32.png";
		public DiagramCommandInsertContainerBarSplitButtonItem() {
			// Shows the button large on the ribbon and draws its drop-down menu with large images
			// plus text.
			RibbonStyle = RibbonItemStyles.Large;
			MenuDrawMode = MenuDrawMode.LargeImagesText;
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
			return "Images/Svg/InsertContainer.svg";
		}
		protected override string GetDefaultCaption() {
			return DevExpress.Diagram.Core.Localization.DiagramControlLocalizer.GetString(DevExpress.Diagram.Core.Localization.DiagramControlStringId.InsertContainer);
		}
		protected override string GetDefaultSuperTipTitle() {
			return DevExpress.Diagram.Core.Localization.DiagramControlLocalizer.GetString(DevExpress.Diagram.Core.Localization.DiagramControlStringId.InsertContainer);
		}
		protected override string GetDefaultSuperTipDescription() {
			return DevExpress.Diagram.Core.Localization.DiagramControlLocalizer.GetString(DevExpress.Diagram.Core.Localization.DiagramControlStringId.PropertyDescription_InsertContainer);
		}
		/// <summary>
		/// The gallery holds only one group, so its caption is hidden.
		/// </summary>
		protected override bool ShowGroupCaption { get { return false; } }
		internal override void InitializeGallery(InDropDownGallery gallery) {
			// Base initialization runs first; a new group is then filled from the registered
			// shapes, each item keyed by the shape's Name, and attached to the gallery last.
			base.InitializeGallery(gallery);
			GalleryItemGroup group = new GalleryItemGroup();
			GalleryItemHelper.InitFromCollection<ContainerShapeDescription>((galleryItem) => { group.Items.Add(galleryItem); }, DiagramContainerGalleryRegistrator.Shapes,
				(item) => { return item.Name; });
			gallery.Groups.Add(group);
		}
		internal override int DefaultColumnCount {
			get { return 4; }
		}
		internal override int ItemsCount {
			// Converting the count to double and taking the ceiling yields the count unchanged;
			// for example, 7 shapes give 7.0 and then 7.
			get { return (int)Math.Ceiling((double)DiagramContainerGalleryRegistrator.Shapes.Count()); }
		}
		protected override int GalleryRowCount {
			// These overrides forward whatever the drop-down gallery currently has instead of
			// fixed values, so changes made to GalleryDropDown.Gallery are reflected here.
			get { return GalleryDropDown.Gallery.RowCount; }
		}
		protected override int GalleryColumnCount {
			get { return GalleryDropDown.Gallery.ColumnCount; }
		}
		protected override ShowScrollBar ShowScrollBar { get { return GalleryDropDown.Gallery.ShowScrollBar; } }
		protected override void OnGalleryCustomDrawItemImage(GalleryItemCustomDrawEventArgs e) {
			base.OnGalleryCustomDrawItemImage(e);
			var galleryItem = e.Item as DiagramGalleryItem<ContainerShapeDescription>;
			// Items of other types are left to the base drawing; only diagram container items get
			// the custom glyph.
			if(galleryItem == null)
				return;
			var itemValue = (ContainerShapeDescription)galleryItem.Value;
			XtraDiagram.Native.GalleryUtils.DrawGalleryItemGlyph(Diagram, e, new ContainerTool(itemValue));
			// Handled suppresses the default image painting for this item once the glyph is drawn.
			e.Handled = true;
		}
	}
	/// <summary>
	/// Plain command button with no submenu, shown large on the ribbon.
	/// </summary>
	public class DiagramCommandInsertImageBarButtonItem : DiagramCommandBarButtonItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.InsertImage; } }
		string imagePath = "DevExpress.Diagram.Core.Images.Menu.InsertImage_16x16.png";
		string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.InsertImage_32x32.png";
		public DiagramCommandInsertImageBarButtonItem() {
			RibbonStyle = RibbonItemStyles.Large;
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
			return "Images/Svg/InsertImage.svg";
		}
	}
}
