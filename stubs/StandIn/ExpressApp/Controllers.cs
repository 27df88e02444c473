// Stand-in for the controllers, actions, frames and views of DevExpress.ExpressApp.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Model;

namespace DevExpress.ExpressApp {
	/// <summary>Named flags; the list is true while no flag is false.</summary>
	public class BoolList {
		readonly Dictionary<string, bool> items = new Dictionary<string, bool>();
		public event EventHandler Changed;
		public bool this[string key] { get { return !items.TryGetValue(key, out bool v) || v; } set { SetItemValue(key, value); } }
		public void SetItemValue(string key, bool value) {
			bool before = ResultValue;
			items[key] = value;
			if(before != ResultValue) Changed?.Invoke(this, EventArgs.Empty);
		}
		public void RemoveItem(string key) {
			bool before = ResultValue;
			items.Remove(key);
			if(before != ResultValue) Changed?.Invoke(this, EventArgs.Empty);
		}
		public bool Contains(string key) { return items.ContainsKey(key); }
		public IEnumerable<string> GetKeys() { return items.Keys.ToList(); }
		public bool ResultValue { get { return items.Values.All(v => v); } }
		public static implicit operator bool(BoolList list) { return list.ResultValue; }
		public override string ToString() { return ResultValue.ToString(); }
	}

	public enum WindowType { Any, Main, Child }
	public enum ViewType { Any, DetailView, ListView }

	public abstract class Controller : Component {
		protected Controller() { Active = new BoolList(); Actions = new List<Actions.ActionBase>(); }
		public BoolList Active { get; }
		public List<Actions.ActionBase> Actions { get; }
		public XafApplication Application { get; private set; }
		public Frame Frame { get; private set; }
		public event EventHandler Activated;
		public event EventHandler Deactivated;
		protected virtual void OnActivated() { Activated?.Invoke(this, EventArgs.Empty); }
		protected virtual void OnDeactivated() { Deactivated?.Invoke(this, EventArgs.Empty); }
		protected virtual void OnFrameAssigned() { }
		internal bool IsActivated { get; private set; }
		internal void SetFrame(Frame frame) {
			Frame = frame; Application = frame.Application;
			foreach(var action in Actions) action.Controller = this;
			OnFrameAssigned();
		}
		/// <summary>Activates or deactivates the controller to match its Active list.</summary>
		internal void UpdateActivity() {
			if(Active && !IsActivated) { IsActivated = true; OnActivated(); }
			else if(!Active && IsActivated) { IsActivated = false; OnDeactivated(); }
		}
		internal virtual void OnViewChangingCore(View view) { }
		internal virtual void OnViewControlsCreatedCore() { }
	}

	public class ViewController : Controller {
		public Type TargetObjectType { get; set; }
		public ViewType TargetViewType { get; set; }
		public string TargetViewId { get; set; }
		public View View { get; private set; }
		protected virtual void OnViewChanging(View view) { }
		protected virtual void OnViewControlsCreated() { }
		protected virtual Type RequiredViewType { get { return typeof(View); } }
		internal override void OnViewChangingCore(View view) {
			if(IsActivated) { Active.SetItemValue("View", false); UpdateActivity(); }
			OnViewChanging(view);
			View = view;
			// TargetViewId is compared as one whole string, so a value such as "A;B" fits neither
			// view A nor view B; XAF accepts several view ids separated by semicolons.
			bool fits = view != null && RequiredViewType.IsInstanceOfType(view)
				&& (TargetViewType == ViewType.Any || TargetViewType == ViewType.DetailView && view is DetailView || TargetViewType == ViewType.ListView && view is ListView)
				&& (TargetObjectType == null || view is ObjectView ov && TargetObjectType.IsAssignableFrom(ov.ObjectTypeInfo.Type))
				&& (string.IsNullOrEmpty(TargetViewId) || TargetViewId == view.Id);
			Active.SetItemValue("View", fits);
		}
		internal override void OnViewControlsCreatedCore() { if(IsActivated) OnViewControlsCreated(); }
	}
	public class ViewController<ViewType> : ViewController where ViewType : View {
		public new ViewType View { get { return base.View as ViewType; } }
		protected override Type RequiredViewType { get { return typeof(ViewType); } }
	}
	public class WindowController : Controller {
		public WindowType TargetWindowType { get; set; }
		public Window Window { get { return Frame as Window; } }
		protected override void OnFrameAssigned() {
			base.OnFrameAssigned();
			Active.SetItemValue("WindowType", TargetWindowType == WindowType.Any || (TargetWindowType == WindowType.Main) == (Window != null && Window.IsMain));
		}
	}

	/// <summary>Holds a view and the controllers that act on it.</summary>
	public class Frame : IDisposable {
		readonly List<Controller> controllers = new List<Controller>();
		public Frame(XafApplication application, IEnumerable<Controller> controllers) : this(application, controllers, false) { }
		protected Frame(XafApplication application, IEnumerable<Controller> controllers, bool isMain) {
			Application = application;
			IsMainFrame = isMain;
			this.controllers.AddRange(controllers);
			foreach(var controller in this.controllers) controller.SetFrame(this);
			foreach(var controller in this.controllers) controller.Active.Changed += (s, e) => controller.UpdateActivity();
		}
		internal bool IsMainFrame { get; }
		public XafApplication Application { get; }
		public View View { get; private set; }
		public IEnumerable<Controller> Controllers { get { return controllers; } }
		public T GetController<T>() where T : Controller { return controllers.OfType<T>().FirstOrDefault(); }
		public event EventHandler ViewChanged;
		/// <summary>Shows a view: the controllers learn of the change, activate as they fit, and hear when its controls exist.</summary>
		public virtual void SetView(View view) {
			foreach(var controller in controllers) controller.OnViewChangingCore(view);
			var old = View;
			View = view;
			foreach(var controller in controllers) controller.UpdateActivity();
			if(view != null) {
				view.CreateControls();
				foreach(var controller in controllers) controller.OnViewControlsCreatedCore();
			}
			if(old != null && old != view) old.Dispose();
			ViewChanged?.Invoke(this, EventArgs.Empty);
		}
		/// <summary>True while the frame is being disposed: its controllers deactivate for good, not for a view switch.</summary>
		public bool IsDisposing { get; private set; }
		public virtual void Dispose() {
			IsDisposing = true;
			SetView(null);
			foreach(var controller in controllers) { controller.Active.SetItemValue("Frame", false); controller.Dispose(); }
		}
	}
	public class Window : Frame {
		public Window(XafApplication application, bool isMain, IEnumerable<Controller> controllers) : base(application, controllers, isMain) { }
		public bool IsMain { get { return IsMainFrame; } }
		public System.Windows.Forms.Form Template { get; set; }
		public event EventHandler Closed;
		public void Close() {
			Template?.Close();
			Closed?.Invoke(this, EventArgs.Empty);
		}
	}

	public abstract class View : IDisposable {
		protected View(IObjectSpace objectSpace, IModelView model) { ObjectSpace = objectSpace; Model = model; }
		public IObjectSpace ObjectSpace { get; }
		public IModelView Model { get; }
		public string Id { get { return Model?.Id; } }
		public string Caption { get { return Model?.Caption; } }
		public object Control { get; private set; }
		public bool IsControlCreated { get { return Control != null; } }
		public event EventHandler ControlsCreated;
		public bool IsDisposed { get; private set; }
		public void CreateControls() {
			if(Control != null) return;
			Control = CreateControlsCore();
			ControlsCreated?.Invoke(this, EventArgs.Empty);
		}
		protected abstract object CreateControlsCore();
		/// <summary>
		/// Refresh does nothing in this stub, while XAF's views reload their contents when
		/// refreshed.
		/// </summary>
		public virtual void Refresh() { }
		public virtual void Dispose() {
			if(IsDisposed) return;
			IsDisposed = true;
			(Control as IDisposable)?.Dispose();
		}
	}
	public abstract class ObjectView : View {
		protected ObjectView(IObjectSpace objectSpace, IModelObjectView model, ITypeInfo objectTypeInfo) : base(objectSpace, model) { ObjectTypeInfo = objectTypeInfo; }
		public ITypeInfo ObjectTypeInfo { get; }
		public new IModelObjectView Model { get { return (IModelObjectView)base.Model; } }
	}
}

namespace DevExpress.ExpressApp.Editors {
	public enum ViewEditMode { View, Edit }
	/// <summary>Registers a property editor for a member type, or for an EditorAlias; isDefault makes it the editor of that type.</summary>
	[AttributeUsage(AttributeTargets.Class)]
	public sealed class PropertyEditorAttribute : Attribute {
		public PropertyEditorAttribute(Type propertyType, string alias, bool isDefaultEditor) { PropertyType = propertyType; Alias = alias; IsDefaultEditor = isDefaultEditor; }
		public PropertyEditorAttribute(Type propertyType, bool isDefaultEditor) : this(propertyType, null, isDefaultEditor) { }
		public Type PropertyType { get; }
		public string Alias { get; }
		public bool IsDefaultEditor { get; }
	}
}
