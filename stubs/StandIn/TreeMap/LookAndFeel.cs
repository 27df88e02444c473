// Stand-in for DevExpress.LookAndFeel and DevExpress.Skins: a style and skin name that raise StyleChanged, and two skins' colours.
using System;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.LookAndFeel {
	public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }
	public class UserLookAndFeel : IDisposable {
		LookAndFeelStyle style = LookAndFeelStyle.Skin;
		public LookAndFeelStyle Style { get => style; set { style = value; StyleChanged?.Invoke(this, EventArgs.Empty); } }
		public string ActiveSkinName { get; private set; } = "DevExpress Style";
		public void SetSkinStyle(string skinName) { ActiveSkinName = skinName; Style = LookAndFeelStyle.Skin; }
		public string SkinName { get => ActiveSkinName; set => SetSkinStyle(value); }
		public bool UseDefaultLookAndFeel { get; set; } = true;
		public event EventHandler StyleChanged;
		public void Dispose() => StyleChanged = null;
	}
	public interface ISupportLookAndFeel {
		bool IgnoreChildren { get; }
		UserLookAndFeel LookAndFeel { get; }
	}
}
namespace DevExpress.LookAndFeel.Helpers {
	/// <summary>
	/// The owner is ignored in this stub, so this look and feel is not tied to the control the way
	/// the library's is.
	/// </summary>
	public class ControlUserLookAndFeel : UserLookAndFeel { public ControlUserLookAndFeel(Control owner) { } }
}
namespace DevExpress.Skins {
	public interface ISkinProvider { string SkinName { get; } }
	public class Skin { public Color Window, WindowText, Border, HighlightText = Color.White; }
	public static class SkinManager {
		static readonly Skin light = new Skin { Window = Color.White, WindowText = Color.FromArgb(32, 31, 53), Border = Color.Silver };
		static readonly Skin dark = new Skin { Window = Color.FromArgb(68, 68, 68), WindowText = Color.FromArgb(240, 240, 240), Border = Color.FromArgb(38, 38, 38) };
		/// <summary>"Office 2016 Black" is the dark skin; any other name gets the light default one.</summary>
		public static Skin GetSkin(ISkinProvider provider) => provider.SkinName == "Office 2016 Black" ? dark : light;
	}
}
