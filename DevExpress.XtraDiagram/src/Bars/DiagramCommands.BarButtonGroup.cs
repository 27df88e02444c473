/*
 * Defines drop-down menu items for diagram commands whose submenu is a fixed array of child bar
 * items. The abstract base builds that array once in its constructor by calling the virtual
 * GetBarItems. It keeps the array in Items and passes it to AddItems whenever the menu is updated
 * through IComplexBarItem. It also supplies a default SVG image looked up from GetSvgPath, or
 * clears that image when SVG is not allowed. The three subclasses bind page orientation, page size
 * and auto size commands, each loading small and large raster images tagged as defaults and
 * listing its own child items.
 */
using DevExpress.Utils;
using DevExpress.Utils.DirectXPaint;
using DevExpress.Utils.Paint;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.ViewInfo;
using DevExpress.XtraBars.Utils;
using DevExpress.XtraDiagram.Bars.Native;
using DevExpress.XtraDiagram.Utils;
using System;
using System.ComponentModel;
using System.Drawing;
namespace DevExpress.XtraDiagram.Bars {
	/// <summary>
	/// Subclasses supply CommandId, images and the child list; the base turns off glyph skinning
	/// and owns the cached child array.
	/// </summary>
	public abstract class DiagramCommandBarSubItem : ControlCommandBarSubItem<DiagramControl, DiagramCommandId>, IBarSubItem, IComplexBarItem, IBarItemInitializePropertiesInternal {
		public DiagramCommandBarSubItem() {
			AllowGlyphSkinning = DefaultBoolean.False;
			// GetBarItems is virtual and runs from this base constructor, so an override executes
			// before the derived constructor body. It may rely on derived field initializers,
			// which C# runs first, but not on anything a derived constructor sets.
			Items = GetBarItems();
		}
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public DiagramControl Diagram { get { return Control; } }
		[Obsolete("This method is to be removed in future.")]
		protected virtual DxImageUri GetImageUri() { return null; }
		internal virtual string GetSvgPath() { return string.Empty; }
		void IBarItemInitializePropertiesInternal.InitializeProperties() {
			InitializeDefaultSvgImage();
		}
		/// <summary>
		/// Turning SVG off clears the default SVG image and its size together. A later call with
		/// SVG allowed then finds the image null and loads it again from GetSvgPath.
		/// </summary>
		void IBarItemInitializePropertiesInternal.UpdateDefaultImages(bool isSvgAllowed) {
			if(isSvgAllowed)
				InitializeDefaultSvgImage();
			else {
				ImageOptions.DefaultSvgImage = null;
				ImageOptions.DefaultSvgImageSize = Size.Empty;
			}
		}
		/// <summary>
		/// Loads only when no default SVG image is set yet, so repeated calls keep the first one;
		/// if the lookup for GetSvgPath returns null the property stays null.
		/// </summary>
		internal virtual void InitializeDefaultSvgImage() {
			if(ImageOptions.DefaultSvgImage == null) {
				SvgImage img = SvgImageHelper.GetSvgImage(GetSvgPath());
				if(img != null)
					ImageOptions.DefaultSvgImage = img;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		protected BarItem[] Items { get; private set; }
		/// <summary>
		/// Explicit interface access returns the same cached array, so callers see the instances
		/// created in the constructor rather than a fresh set.
		/// </summary>
		BarItem[] IComplexBarItem.Items { get { return Items; } }
		/// <summary>
		/// Rebuilds the menu from the cached Items without calling GetBarItems again, so the same
		/// child instances are reused on every update.
		/// </summary>
		void IComplexBarItem.UpdateMenu() {
			AddItems(Items);
		}
		/// <summary>
		/// One shared empty array serves every subclass that has no children, so the base default
		/// allocates nothing per instance.
		/// </summary>
		static BarItem[] emptyBarItemCollection = new BarItem[] { };
		protected virtual BarItem[] GetBarItems() {
			return emptyBarItemCollection;
		}
	}
	/// <summary>
	/// Submenu with one check item per page orientation, horizontal first, then vertical.
	/// </summary>
	public class DiagramCommandPageOrientationBarDropDownItem : DiagramCommandBarSubItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageOrientation; } }
		string imagePath = "DevExpress.Diagram.Core.Images.Menu.PageOrientation_16x16.png";
		string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.PageOrientation_32x32.png";
		protected override Image LoadDefaultImage() {
			Image img = ImageUtils.LoadImage(imagePath, false);
			// Tagging with DefaultImageTag marks the bitmap as the built-in default; every raster
			// loader in these files sets the same tag.
			img.Tag = Internal.BarCollectorBase.DefaultImageTag;
			return img;
		}
		protected override Image LoadDefaultLargeImage() {
			Image img = ImageUtils.LoadImage(imagePathLarge, false);
			img.Tag = Internal.BarCollectorBase.DefaultImageTag;
			return img;
		}
		internal override string GetSvgPath() {
			return "Images/Svg/PageOrientation.svg";
		}
		protected override BarItem[] GetBarItems() {
			return new BarItem[] {
				new DiagramCommandPageOrientation_HorizontalBarCheckItem() { Name = "bPageOrientationPageOrientationBarCheckItem1" },
				new DiagramCommandPageOrientation_VerticalBarCheckItem() { Name = "bPageOrientationPageOrientationBarCheckItem2" },
			 };
		}
	}
	public class DiagramCommandPageSizeBarDropDownItem : DiagramCommandBarSubItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize; } }
		string imagePath = "DevExpress.Diagram.Core.Images.Menu.PageSize_16x16.png";
		string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.PageSize_32x32.png";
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
			return "Images/Svg/PageSize.svg";
		}
		/// <summary>
		/// Ten page size check items come first, numbered 1 to 10 in their names, followed by two
		/// plain buttons: fit to drawing and a SetPageParameters button named bMorePageSize.
		/// </summary>
		protected override BarItem[] GetBarItems() {
			return new BarItem[] {
				new DiagramCommandPageSize_LetterBarCheckItem() { Name = "bPageSizePageSizeBarCheckItem1" },
				new DiagramCommandPageSize_TabloidBarCheckItem() { Name = "bPageSizePageSizeBarCheckItem2" },
				new DiagramCommandPageSize_LegalBarCheckItem() { Name = "bPageSizePageSizeBarCheckItem3" },
				new DiagramCommandPageSize_StatementBarCheckItem() { Name = "bPageSizePageSizeBarCheckItem4" },
				new DiagramCommandPageSize_ExecutiveBarCheckItem() { Name = "bPageSizePageSizeBarCheckItem5" },
				new DiagramCommandPageSize_A3BarCheckItem() { Name = "bPageSizePageSizeBarCheckItem6" },
				new DiagramCommandPageSize_A4BarCheckItem() { Name = "bPageSizePageSizeBarCheckItem7" },
				new DiagramCommandPageSize_A5BarCheckItem() { Name = "bPageSizePageSizeBarCheckItem8" },
				new DiagramCommandPageSize_B4BarCheckItem() { Name = "bPageSizePageSizeBarCheckItem9" },
				new DiagramCommandPageSize_B5BarCheckItem() { Name = "bPageSizePageSizeBarCheckItem10" },
				new DiagramCommandFitToDrawingBarButtonItem() { Name = "bFitToDrawing" },
				new DiagramCommandSetPageParameters_PageSizeBarButtonItem() { Name = "bMorePageSize" },
			 };
		}
	}
	public class DiagramCommandAutoSizeBarDropDownItem : DiagramCommandBarSubItem {
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.AutoSize; } }
		string imagePath = "DevExpress.Diagram.Core.Images.Menu.AutoSize_16x16.png";
		string imagePathLarge = "DevExpress.Diagram.Core.Images.Menu.AutoSize_32x32.png";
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
			return "Images/Svg/AutoSize.svg";
		}
		/// <summary>
		/// One check item per auto size mode: none, auto size and fill.
		/// </summary>
		protected override BarItem[] GetBarItems() {
			return new BarItem[] {
				new DiagramCommandAutoSize_NoneBarCheckItem() { Name = "bAutoSizeAutoSizeBarCheckItem1" },
				new DiagramCommandAutoSize_AutoSizeBarCheckItem() { Name = "bAutoSizeAutoSizeBarCheckItem2" },
				new DiagramCommandAutoSize_FillBarCheckItem() { Name = "bAutoSizeAutoSizeBarCheckItem3" },
			 };
		}
	}
}
