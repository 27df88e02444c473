// Stand-in for DevExpress.ExpressApp.Actions: actions that controllers offer, shown by category in a window.
using System;
using System.ComponentModel;

namespace DevExpress.ExpressApp.Actions {
	public abstract class ActionBase : Component {
		protected ActionBase() { Active = new BoolList(); Enabled = new BoolList(); }
		protected ActionBase(IContainer container) : this() { container?.Add(this); }
		public string Id { get; set; }
		public string Caption { get; set; }
		public string Category { get; set; }
		public string ToolTip { get; set; }
		public string ImageName { get; set; }
		/// <summary>Asked (Yes / No) before the action runs, when set.</summary>
		public string ConfirmationMessage { get; set; }
		public BoolList Active { get; }
		public BoolList Enabled { get; }
		public Controller Controller { get; internal set; }
		/// <summary>Shown while its controller is active and its own Active list holds.</summary>
		public bool Available { get { return Active && Controller != null && Controller.Active; } }
		public override string ToString() { return Caption ?? Id; }
	}

	public class SimpleActionExecuteEventArgs : EventArgs {
		public SimpleActionExecuteEventArgs(ActionBase action) { Action = action; }
		public ActionBase Action { get; }
	}
	public delegate void SimpleActionExecuteEventHandler(object sender, SimpleActionExecuteEventArgs e);

	public class SimpleAction : ActionBase {
		public SimpleAction() { }
		public SimpleAction(IContainer container) : base(container) { }
		public SimpleAction(Controller owner, string id, string category) { Id = id; Category = category; Caption = id; owner?.Actions.Add(this); }
		public event SimpleActionExecuteEventHandler Execute;
		/// <summary>Runs the action's handlers when it is available and enabled.</summary>
		public bool DoExecute() {
			if(!Available || !Enabled) return false;
			Execute?.Invoke(this, new SimpleActionExecuteEventArgs(this));
			return true;
		}
	}
}
