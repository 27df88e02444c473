// Stand-in for the view plumbing of DevExpress.ExpressApp and its SystemModule that the security part's
// permission-matrix controllers use: creating and showing detail views, the list view's "open the selected
// object" controller, the link/unlink and dialog controllers.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.ExpressApp.Model;

namespace DevExpress.ExpressApp {
	public class DetailViewCreatingEventArgs : EventArgs {
		public DetailViewCreatingEventArgs(IObjectSpace objectSpace, object obj, bool isRoot) { ObjectSpace = objectSpace; Obj = obj; IsRoot = isRoot; }
		public IObjectSpace ObjectSpace { get; }
		public object Obj { get; }
		public bool IsRoot { get; }
		/// <summary>A handler may set the view to create instead.</summary>
		public DetailView View { get; set; }
	}
	public enum TargetWindow { Default, Current, NewWindow, NewModalWindow }
	public struct TemplateContext {
		readonly string name;
		public TemplateContext(string name) { this.name = name; }
		public static readonly TemplateContext View = new TemplateContext("View");
		public static readonly TemplateContext PopupWindow = new TemplateContext("PopupWindow");
		public override string ToString() { return name; }
	}
	public class ShowViewParameters {
		public ShowViewParameters(View view) { CreatedView = view; }
		public View CreatedView { get; set; }
		public TargetWindow TargetWindow { get; set; }
		public TemplateContext Context { get; set; }
		public List<Controller> Controllers { get; } = new List<Controller>();
	}
	public class ShowViewSource {
		public ShowViewSource(Frame sourceFrame, Actions.ActionBase sourceAction) { SourceFrame = sourceFrame; SourceAction = sourceAction; }
		public Frame SourceFrame { get; }
		public Actions.ActionBase SourceAction { get; }
	}
	/// <summary>Shows a view in a new window frame with the given controllers; a host overrides it to show it on screen.</summary>
	public class ShowViewStrategyBase {
		public ShowViewStrategyBase(XafApplication application) { Application = application; }
		public XafApplication Application { get; }
		public Window LastWindow { get; private set; }
		public virtual void ShowView(ShowViewParameters parameters, ShowViewSource source) {
			LastWindow = new Window(Application, false, parameters.Controllers);
			LastWindow.SetView(parameters.CreatedView);
		}
	}
	public abstract partial class XafApplication {
		ShowViewStrategyBase showViewStrategy;
		public ShowViewStrategyBase ShowViewStrategy { get { return showViewStrategy ?? (showViewStrategy = new ShowViewStrategyBase(this)); } set { showViewStrategy = value; } }
		public event EventHandler<DetailViewCreatingEventArgs> DetailViewCreating;
		/// <summary>A detail view of the object; a DetailViewCreating handler may supply another one.</summary>
		public DetailView CreateDetailView(IObjectSpace objectSpace, object obj, bool isRoot) {
			var args = new DetailViewCreatingEventArgs(objectSpace, obj, isRoot);
			DetailViewCreating?.Invoke(this, args);
			if(args.View != null) return args.View;
			var info = TypesInfo.FindTypeInfo(obj.GetType());
			return new DetailView(objectSpace, new ModelView(info.Name + "_DetailView", info.Type, info.Name), info, obj);
		}
		public T CreateController<T>() where T : Controller, new() { return new T(); }
	}
}

namespace DevExpress.ExpressApp.SystemModule {
	public class ProcessSelectedItemArgs {
		public ProcessSelectedItemArgs(object currentObject) { CurrentObject = currentObject; }
		public object CurrentObject { get; }
	}
	public class CustomProcessListViewSelectedItemEventArgs : HandledEventArgs {
		public CustomProcessListViewSelectedItemEventArgs(ProcessSelectedItemArgs innerArgs) { InnerArgs = innerArgs; }
		public ProcessSelectedItemArgs InnerArgs { get; }
	}
	/// <summary>Opens the object selected in a list view: in a detail view unless a handler does it.</summary>
	public class ListViewProcessCurrentObjectController : ViewController<ListView> {
		public event EventHandler<CustomProcessListViewSelectedItemEventArgs> CustomProcessSelectedItem;
		public void ProcessSelectedItem(object currentObject) {
			var args = new CustomProcessListViewSelectedItemEventArgs(new ProcessSelectedItemArgs(currentObject));
			CustomProcessSelectedItem?.Invoke(this, args);
			if(!args.Handled)
				Application.ShowViewStrategy.ShowView(new ShowViewParameters(Application.CreateDetailView(View.ObjectSpace, currentObject, true)), new ShowViewSource(Frame, null));
		}
	}
	/// <summary>Offers to link and unlink objects of a nested list view.</summary>
	public class LinkUnlinkController : ViewController<ListView> { }
	/// <summary>The OK / Cancel of a popup window.</summary>
	public class DialogController : WindowController { }
}
