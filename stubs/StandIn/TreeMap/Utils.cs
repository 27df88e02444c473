// Stand-in for DevExpress.Utils (tool tips, trial licence, About screen, guard, toolbox and design attributes) as the treemap part calls it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.Utils {
	/// <summary>
	/// The tab name is dropped in this stub, while the library's attribute keeps it.
	/// </summary>
	public class ToolboxTabNameAttribute : Attribute { public ToolboxTabNameAttribute(string name) { } }
	public class DXToolboxItemAttribute : Attribute { public DXToolboxItemAttribute(bool visible) { } }
	public static class Guard {
		public static void ArgumentNotNull(object value, string name) { if(value == null) throw new ArgumentNullException(name); }
	}
	public enum DXLicenseType { Trial, Full }
	public class DXLicense : License {
		public DXLicenseType LicType => DXLicenseType.Trial;
		public override string LicenseKey => "Trial";
		public override void Dispose() { }
	}
	/// <summary>Answers every request with a trial licence; there is no full one.</summary>
	public class DXWinLicenseProvider : LicenseProvider {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) => new DXLicense();
	}
	public class ToolTipControlInfo {
		public ToolTipControlInfo(object obj, string text) { Object = obj; Text = text; }
		public object Object { get; }
		public string Text { get; }
	}
	public interface IToolTipControlClient {
		bool ShowToolTips { get; }
		ToolTipControlInfo GetObjectInfo(Point point);
	}
	/// <summary>Shows the text its client controls give for the object under the mouse.</summary>
	public class ToolTipController : Component {
		static ToolTipController defaultController;
		public static ToolTipController DefaultController => defaultController ?? (defaultController = new ToolTipController());
		readonly ToolTip tip = new ToolTip();
		object shown;
		/// <summary>
		/// Only MouseMove is handled, so a shown tip stays up after the pointer leaves the control,
		/// while the library's controller also hides it on leaving.
		/// </summary>
		public void AddClientControl(Control control) => control.MouseMove += OnMouseMove;
		public void RemoveClientControl(Control control) => control.MouseMove -= OnMouseMove;
		void OnMouseMove(object sender, MouseEventArgs e) {
			IToolTipControlClient client = sender as IToolTipControlClient;
			ToolTipControlInfo info = client != null && client.ShowToolTips ? client.GetObjectInfo(e.Location) : null;
			if(Equals(info?.Object, shown)) return;
			shown = info?.Object;
			if(info == null) tip.Hide((Control)sender); else tip.Show(info.Text, (Control)sender, e.X + 12, e.Y + 16);
		}
	}
}
namespace DevExpress.Utils.Design {
	public class NonTestablePropertyAttribute : Attribute { }
	public class CollectionTypeConverter : CollectionConverter { }
	/// <summary>
	/// Both type names are dropped in this stub.
	/// </summary>
	public class DesignerSerializerAttribute : Attribute { public DesignerSerializerAttribute(string serializerTypeName, string baseSerializerTypeName) { } }
}
namespace DevExpress.Utils.About {
	public enum ProductKind { DXperienceWin }
	public class ProductStringInfoWin { public ProductStringInfoWin(string productName) { ProductName = productName; } public string ProductName { get; } }
	public class ProductInfo { public ProductInfo(ProductKind kind, ProductStringInfoWin info) { Info = info; } public ProductStringInfoWin Info { get; } }
	/// <summary>The trial and About screens: a plain window that does not block its caller.</summary>
	public static class AboutHelper {
		public static void ShowStatic(ProductInfo info) => Show(ProductKind.DXperienceWin, info.Info);
		public static void Show(ProductKind kind, ProductStringInfoWin info) {
			Form form = new Form { Text = "About", ClientSize = new Size(320, 120), StartPosition = FormStartPosition.CenterScreen, TopMost = true };
			form.Controls.Add(new Label { Text = info.ProductName + "\n\nTrial version", Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter });
			form.Show();
		}
	}
}
