// Stand-in for the view plumbing of DevExpress.ExpressApp and its SystemModule that the security part's
// permission-matrix controllers use: creating and showing detail views, the list view's "open the selected
// object" controller, the link/unlink and dialog controllers.
using System;
using System.Collections.Generic;
using System.ComponentModel;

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
	public static class ShowViewStrategyExtensions {
		/// <summary>Shows the created view in a window of its own.</summary>
		public static Window ShowView(this ShowViewStrategyBase strategy, ShowViewParameters parameters, ShowViewSource source) { return strategy.ShowView(parameters.CreatedView); }
	}
	public abstract partial class XafApplication {
		public event EventHandler<DetailViewCreatingEventArgs> DetailViewCreating;
		/// <summary>A detail view of the object, as CreateDetailView(objectSpace, obj) makes it unless a DetailViewCreating handler supplies another.</summary>
		public DetailView CreateDetailView(IObjectSpace objectSpace, object obj, bool isRoot) {
			var args = new DetailViewCreatingEventArgs(objectSpace, obj, isRoot);
			DetailViewCreating?.Invoke(this, args);
			return args.View ?? CreateDetailView(objectSpace, obj);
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
			if(!args.Handled) Application.ShowViewStrategy.ShowObject(currentObject, View.ObjectSpace);
		}
	}
	/// <summary>Offers to link and unlink objects of a nested list view.</summary>
	public class LinkUnlinkController : ViewController<ListView> { }
	/// <summary>The OK / Cancel of a popup window.</summary>
	public class DialogController : WindowController { }
}
