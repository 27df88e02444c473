// Stand-in for outside DevExpress types the dashboard part uses: Utils (DefaultBoolean, DXColor, the options
// text), Data (IParameter), DataAccess (ParameterList, the wait form activator).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace DevExpress.Utils {
	public enum DefaultBoolean { True, False, Default }
	public static class DXColor {
		public static readonly Color White = Color.White;
		public static readonly Color Black = Color.Black;
		public static bool IsEmpty(Color color) { return color.IsEmpty; }
	}
}
namespace DevExpress.Utils.Controls {
	public static class OptionsHelper {
		// The text a property grid shows for a collapsed options object: its settings that differ from the default.
		public static string GetObjectText(object options) {
			var changed = TypeDescriptor.GetProperties(options).Cast<PropertyDescriptor>()
				.Where(property => property.ShouldSerializeValue(options))
				.Select(property => property.Name + " = " + property.GetValue(options));
			return string.Join(", ", changed);
		}
	}
}
namespace DevExpress.Data {
	public interface IParameter {
		string Name { get; }
		Type Type { get; }
		object Value { get; }
	}
}
namespace DevExpress.DataAccess.ObjectBinding {
	public class ParameterList : System.Collections.Generic.List<DevExpress.Data.IParameter> { }
}
namespace DevExpress.DataAccess.Native {
	public interface IWaitFormActivator {
		void ShowWaitForm();
		void CloseWaitForm();
	}
	// Shows nothing: for callers that need an activator where no wait form is wanted.
	public class EmptyWaitFormActivator : IWaitFormActivator {
		public void ShowWaitForm() { }
		public void CloseWaitForm() { }
	}
}
