/*
 * Returns the name of the font family held by the settings.
 */
namespace DevExpress.XtraDiagram.Extensions {
	using DevExpress.Diagram.Core;
	public static class DiagramFontSettingsExtensions {
		public static string GetFontFamily(this DiagramFontSettings fontSettings) {
			return fontSettings.FontFamily.Name;
		}
	}
}
