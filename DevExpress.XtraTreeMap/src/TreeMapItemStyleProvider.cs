/*
 * Two IDefaultStyleProvider implementations supply default leaf and group styles. One builds them
 * from the fixed constants declared here, which are shared as static members; the other fills
 * fresh styles from a skin provider once, when it is constructed.
 */
using System.Windows.Forms;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.Skins;
using DevExpress.XtraTreeMap.Native;
namespace DevExpress.XtraTreeMap
{
	public class TreeMapItemStyleProvider : IDefaultStyleProvider
	{
		internal const int SelectedCustomElementAlpha = 128;
		/// <summary>
		/// Derived alpha: 128 - 38 = 90.
		/// </summary>
		internal const int HighlightedCustomElementAlpha = SelectedCustomElementAlpha - 38;
		internal const int SelectedItemStrokeAlpha = 200;
		/// <summary>
		/// Derived alpha: 200 - 80 = 120.
		/// </summary>
		internal const int HighlightedItemStrokeAlpha = SelectedItemStrokeAlpha - 80;
		internal const byte BorderColorAlpha = 100;
		internal const int DefaultBorderThickness = 1;
		internal const int AlphaGroupTextColor = 180;
		internal const int AlphaLeafGlowTextColor = 120;
		internal const int AlphaItemBorderColor = 64;
		/// <summary>
		/// Both fonts are bold versions of AppearanceObject.DefaultFont, created once and shared by
		/// every style built from them.
		/// </summary>
		internal static readonly Font DefaultLeafFont = new Font(AppearanceObject.DefaultFont, FontStyle.Bold);
		internal static readonly Font DefaultGroupFont = new Font(AppearanceObject.DefaultFont, FontStyle.Bold);
		internal const StringAlignment DefaultLabelAlignment = StringAlignment.Near;
		internal static readonly Color DefaultLeafTextColor = Color.White;
		internal static readonly Color DefaultRootGroupTextColor = Color.FromArgb(AlphaGroupTextColor, Color.Black);
		internal static readonly Color DefaultSubGroupTextColor = Color.FromArgb(AlphaGroupTextColor, Color.Black);
		internal static readonly Color DefaultLeafTextGlowColor = Color.FromArgb(AlphaLeafGlowTextColor, Color.Black);
		/// <summary>
		/// Static, shared border instances: thickness 1 for both, a translucent black for leaves
		/// and LightGray for groups.
		/// </summary>
		internal static readonly InsideRectangularBorder DefaultLeafBorderOptions = new InsideRectangularBorder(Color.FromArgb(BorderColorAlpha, Color.Black), null) { Visible = true, Thickness = DefaultBorderThickness };
		internal static readonly InsideRectangularBorder DefaultGroupBorderOptions = new InsideRectangularBorder(Color.LightGray, null) { Visible = true, Thickness = DefaultBorderThickness };
		internal static readonly Padding DefaultLeafPadding = new Padding(4);
		internal static readonly Padding DefaultGroupPadding = new Padding(4);
		internal static readonly Padding DefaultHeaderPadding = new Padding(4);
		/// <summary>
		/// Leaves default to Color.Empty, root groups to Transparent and sub-groups to White.
		/// </summary>
		internal static readonly Color DefaultLeafFill = Color.Empty;
		internal static readonly Color DefaultRootGroupFill = Color.Transparent;
		internal static readonly Color DefaultSubGroupFill = Color.White;
		/// <summary>
		/// Built anew on every read: alpha 200 - 90 = 110 for selection and 120 - 70 = 50 for
		/// highlight, both over white.
		/// </summary>
		internal static Color DefaultSelectedHatch { get { return Color.FromArgb(SelectedItemStrokeAlpha - 90, Color.White); } }
		internal static Color DefaultHighlightedHatch { get { return Color.FromArgb(HighlightedItemStrokeAlpha - 70, Color.White); } }
		internal static Color DefaultTreeMapBorderColor { get { return Color.FromArgb(50, Color.Black); } }
		internal static Color DefaultItemBorderColor { get { return Color.FromArgb(AlphaItemBorderColor, Color.Black); } }
		internal static readonly Palette DefaultPalette = Palette.Office2016Palette;
		/// <summary>
		/// Declared after every static it depends on. Static initializers run in textual order, and
		/// building Default runs the instance initializers below, which read DefaultLeafFont,
		/// DefaultLeafPadding and the other statics; placed earlier, it would see null fonts and
		/// zero-valued colors and paddings.
		/// </summary>
		internal static readonly TreeMapItemStyleProvider Default = new TreeMapItemStyleProvider();
		/// <summary>
		/// The same object is returned on every read, so changes to it affect every user of this
		/// provider.
		/// </summary>
		readonly TreeMapItemLeafStyle leafStyle = new TreeMapItemLeafStyle() { Fill = DefaultLeafFill, Font = DefaultLeafFont, TextColor = DefaultLeafTextColor, TextGlowColor = DefaultLeafTextGlowColor, Padding = DefaultLeafPadding };
		/// <summary>
		/// Root groups and sub-groups keep separate fill, text color, header padding and border
		/// color but share the same bold font.
		/// </summary>
		readonly TreeMapItemGroupStyle groupStyle = new TreeMapItemGroupStyle() { Fill = DefaultRootGroupFill, SubGroupFill = DefaultSubGroupFill, Font = DefaultGroupFont, SubGroupFont = DefaultGroupFont, TextColor = DefaultRootGroupTextColor, SubGroupTextColor = DefaultSubGroupTextColor, Padding = DefaultGroupPadding, HeaderPadding = DefaultHeaderPadding, SubGroupHeaderPadding = DefaultHeaderPadding, BorderColor = DefaultItemBorderColor, SubGroupBorderColor = DefaultItemBorderColor };
		public TreeMapItemLeafStyle DefaultLeafStyle { get { return leafStyle; } }
		public TreeMapItemGroupStyle DefaultGroupStyle { get { return groupStyle; } }
	}
	public class SkinMapItemStyleProvider : IDefaultStyleProvider
	{
		ISkinProvider skinProvider;
		TreeMapItemLeafStyle leafStyle;
		TreeMapItemGroupStyle groupStyle;
		/// <summary>
		/// Rejects a null skin provider and fills both styles once. UpdateStyles is private and
		/// called only here, so later skin changes need a new provider.
		/// </summary>
		public SkinMapItemStyleProvider(ISkinProvider skinProvider)
		{
			Guard.ArgumentNotNull(skinProvider, "skinProvider");
			this.skinProvider = skinProvider;
			this.leafStyle = new TreeMapItemLeafStyle();
			this.groupStyle = new TreeMapItemGroupStyle();
			UpdateStyles();
		}
		void UpdateStyles()
		{
			SkinPainterHelper.UpdateLeafStyle(this.leafStyle, skinProvider);
			SkinPainterHelper.UpdateGroupStyle(groupStyle, skinProvider);
		}
		#region IDefaultStyleProvider Members
		public TreeMapItemLeafStyle DefaultLeafStyle { get { return leafStyle; } }
		public TreeMapItemGroupStyle DefaultGroupStyle { get { return groupStyle; } }
		#endregion
	}
}
