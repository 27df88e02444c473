// Stand-in for DevExpress.Utils (points, alignments, appearance defaults, options with change events, drawing cache,
// commands with UI states) and DevExpress.Internal helpers, as the diagram part (003) calls them.
// BaseOptions.Assign copies nothing; the layout options take it as it is.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

namespace DevExpress {
	public static class MayBeExtensions {
		public static TR With<T, TR>(this T obj, Func<T, TR> get) where T : class { return obj == null ? default(TR) : get(obj); }
		public static T Do<T>(this T obj, Action<T> action) where T : class { if(obj != null) action(obj); return obj; }
		public static void ForEach<T>(this IEnumerable<T> items, Action<T> action) { if(items == null) return; foreach(var x in items) action(x); }
	}
}
namespace DevExpress.Internal {
	public static class MayBe {
		public static TR Return<T, TR>(T obj, Func<T, TR> get, Func<TR> fallback) where T : class { return obj == null ? fallback() : get(obj); }
	}
	public static class EmptyArray<T> { public static readonly T[] Instance = new T[0]; }
}
namespace DevExpress.Utils {
	public struct PointFloat {
		public PointFloat(float x, float y) : this() { X = x; Y = y; }
		public float X { get; set; }
		public float Y { get; set; }
		public override string ToString() { return string.Format("{0},{1}", X, Y); }
	}
	public enum HorzAlignment { Default, Near, Center, Far }
	public enum VertAlignment { Default, Top, Center, Bottom }
	public class AppearanceDefault {
		public AppearanceDefault(Color foreColor, Color backColor) { ForeColor = foreColor; BackColor = backColor; }
		public Color ForeColor { get; private set; }
		public Color BackColor { get; private set; }
	}
	public class TextOptions {
		public HorzAlignment HAlignment { get; set; }
		public VertAlignment VAlignment { get; set; }
	}
	public class AppearanceObject {
		static Font defaultFont;
		public static Font DefaultFont { get { return defaultFont ?? (defaultFont = new Font("Tahoma", 8.25f)); } }
		public AppearanceObject() { TextOptions = new TextOptions(); }
		public Color ForeColor { get; set; }
		public Color BackColor { get; set; }
		public Color BorderColor { get; set; }
		Font font;
		public Font Font { get { return font ?? DefaultFont; } set { font = value; } }
		public TextOptions TextOptions { get; private set; }
		public HorzAlignment HAlignment { get { return TextOptions.HAlignment; } set { TextOptions.HAlignment = value; } }
	}
	public class HandleEventArgs : EventArgs { public bool Handled { get; set; } }
}
namespace DevExpress.Utils.Controls {
	public class BaseOptionChangedEventArgs : EventArgs {
		public BaseOptionChangedEventArgs(string name, object oldValue, object newValue) { Name = name; OldValue = oldValue; NewValue = newValue; }
		public string Name { get; private set; }
		public object OldValue { get; private set; }
		public object NewValue { get; private set; }
	}
	public class BaseOptionChangingEventArgs : CancelEventArgs {
		public BaseOptionChangingEventArgs(string name, object newValue) { Name = name; NewValue = newValue; }
		public string Name { get; private set; }
		public object NewValue { get; private set; }
	}
	public delegate void BaseOptionChangedEventHandler(object sender, BaseOptionChangedEventArgs e);
	public delegate void BaseOptionChangingEventHandler(object sender, BaseOptionChangingEventArgs e);
	// Options with Changing / Changed events; Changed is held back while an update is open.
	public class BaseOptions {
		int lockCount;
		public event BaseOptionChangingEventHandler Changing;
		public event BaseOptionChangedEventHandler Changed;
		public virtual void BeginUpdate() { lockCount++; }
		public virtual void EndUpdate() { if(--lockCount == 0) OnChanged(new BaseOptionChangedEventArgs(string.Empty, null, null)); }
		public bool IsLockUpdate { get { return lockCount > 0; } }
		protected virtual void OnChanging(BaseOptionChangingEventArgs e) { if(Changing != null) Changing(this, e); }
		protected virtual void OnChanged(BaseOptionChangedEventArgs e) { if(!IsLockUpdate && Changed != null) Changed(this, e); }
		public virtual void Assign(BaseOptions options) { }
	}
}
namespace DevExpress.Utils.Drawing {
	// Keeps the brushes and pens it hands out, and disposes them with itself.
	public class GraphicsCache : IDisposable {
		readonly List<IDisposable> owned = new List<IDisposable>();
		public GraphicsCache(Graphics graphics) { Graphics = graphics; }
		public Graphics Graphics { get; private set; }
		T Own<T>(T x) where T : IDisposable { owned.Add(x); return x; }
		/// <summary>
		/// Each call builds a new brush or pen and keeps it until Dispose, so asking twice for one
		/// color gives two objects. The DevExpress GraphicsCache caches brushes and pens and hands
		/// back the cached one instead.
		/// </summary>
		public Brush GetSolidBrush(Color color) { return Own(new SolidBrush(color)); }
		public Pen GetPen(Color color) { return Own(new Pen(color)); }
		public Pen GetPen(Color color, int width) { return Own(new Pen(color, width)); }
		public void FillRectangle(Brush brush, RectangleF rect) { Graphics.FillRectangle(brush, rect); }
		public void Dispose() { owned.ForEach(x => x.Dispose()); owned.Clear(); }
	}
}
namespace DevExpress.Utils.Commands {
	public interface ICommandUIState {
		bool Enabled { get; set; }
		bool Checked { get; set; }
		bool Visible { get; set; }
		object EditValue { get; set; }
	}
	public interface IValueBasedCommandUIState<T> : ICommandUIState { T Value { get; set; } }
	public class DefaultCommandUIState : ICommandUIState {
		public DefaultCommandUIState() { Enabled = true; Visible = true; }
		public bool Enabled { get; set; }
		public bool Checked { get; set; }
		public bool Visible { get; set; }
		public virtual object EditValue { get; set; }
	}
	public class DefaultValueBasedCommandUIState<T> : DefaultCommandUIState, IValueBasedCommandUIState<T> {
		public T Value { get; set; }
		public override object EditValue { get { return Value; } set { Value = (T)value; } }
	}
	// A command runs on a UI state: Execute asks it for its state first and runs it only when enabled.
	public abstract class Command {
		public abstract string MenuCaption { get; }
		public abstract string Description { get; }
		public virtual ICommandUIState CreateDefaultCommandUIState() { return new DefaultCommandUIState(); }
		public void UpdateUIState(ICommandUIState state) { UpdateUIStateCore(state); }
		protected abstract void UpdateUIStateCore(ICommandUIState state);
		public abstract void ForceExecute(ICommandUIState state);
		public virtual void Execute() {
			var state = CreateDefaultCommandUIState();
			UpdateUIState(state);
			if(state.Enabled && state.Visible) ForceExecute(state);
		}
	}
	public abstract class ControlCommand<TControl, TCommandId, TStringId> : Command where TControl : class where TStringId : struct {
		protected ControlCommand(TControl control) { Control = control; }
		public TControl Control { get; private set; }
		public abstract TCommandId Id { get; }
		public abstract TStringId MenuCaptionStringId { get; }
		public abstract TStringId DescriptionStringId { get; }
		protected abstract string GetLocalizedString(TStringId id);
		public override string MenuCaption { get { return GetLocalizedString(MenuCaptionStringId); } }
		public override string Description { get { return GetLocalizedString(DescriptionStringId); } }
		protected override void UpdateUIStateCore(ICommandUIState state) { }
		public override void ForceExecute(ICommandUIState state) { ExecuteInternal(); }
		protected abstract void ExecuteInternal();
	}
}
namespace DevExpress.Utils.Svg { public class SvgImage { } }
namespace DevExpress.Utils.Menu { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Design { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Serializing { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Localization { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Text.Internal { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.WXPainter { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Paint { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.DirectXPaint { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Gesture { static class DiagramNamespaceMarker { } }
namespace DevExpress.Utils.Extensions { static class DiagramNamespaceMarker { } }
namespace DevExpress.Skins { static class DiagramNamespaceMarker { } }
namespace DevExpress.Data { static class DiagramNamespaceMarker { } }
namespace DevExpress.XtraToolbox { static class DiagramNamespaceMarker { } }
