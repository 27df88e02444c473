/*
 * Font.Update builds a new Font, replacing the family name, size and style only where an argument
 * is given. The source font is left as it is and is not disposed.
 */
namespace DevExpress.XtraDiagram.Extensions {
	using System.Drawing;
	static class FontExtensions {
		public static Font Update(this Font font, string fontFamily = null, double? fontSize = null, FontStyle? fontStyle = null) {
			// The size is read as SizeInPoints, and this constructor uses points, so a source font
			// in another unit keeps its physical size.
			return new Font(fontFamily ?? font.FontFamily.Name, (float)(fontSize ?? font.SizeInPoints), fontStyle ?? font.Style);
		}
		/// <summary>
		/// Each non-null flag sets or clears its own bit and leaves the others alone. For example,
		/// Bold|Italic with bold false and underlined true gives Italic|Underline.
		/// </summary>
		public static FontStyle Update(this FontStyle fontStyle, bool? bold = null, bool? italic = null, bool? underlined = null, bool? strikeout = null) {
			if(bold.HasValue)
				fontStyle = bold.Value ? fontStyle | FontStyle.Bold : fontStyle & ~FontStyle.Bold;
			if(italic.HasValue)
				fontStyle = italic.Value ? fontStyle | FontStyle.Italic : fontStyle & ~FontStyle.Italic;
			if(underlined.HasValue)
				fontStyle = underlined.Value ? fontStyle | FontStyle.Underline : fontStyle & ~FontStyle.Underline;
			if(strikeout.HasValue)
				fontStyle = strikeout.Value ? fontStyle | FontStyle.Strikeout : fontStyle & ~FontStyle.Strikeout;
			return fontStyle;
		}
	}
}
