// Stand-in for the standard controllers of DevExpress.ExpressApp.SystemModule: New, Save, Delete and Refresh, each
// offered while the logged-on user may do it.
using System;
using System.Linq;
using System.Windows.Forms;
using DevExpress.ExpressApp.Actions;
using DevExpress.ExpressApp.Security;
using DevExpress.ExpressApp.Win;

namespace DevExpress.ExpressApp.SystemModule {
	public class NewObjectViewController : ViewController<ListView> {
		public NewObjectViewController() {
			NewObjectAction = new SimpleAction(this, "New", "ObjectsCreation") { Caption = HostTexts.Get("New") };
			NewObjectAction.Execute += (s, e) => {
				var objectSpace = Application.CreateObjectSpace();
				var obj = objectSpace.CreateObject(View.ObjectTypeInfo.Type);
				((WinApplication)Application).ShowViewStrategy.ShowView(Application.CreateDetailView(objectSpace, obj));
			};
		}
		/// <summary>
		/// A SimpleAction that creates only the list view's own type, whereas XAF's NewObjectAction
		/// is a SingleChoiceAction with an item for each type that can be created.
		/// </summary>
		public SimpleAction NewObjectAction { get; }
		protected override void OnActivated() {
			base.OnActivated();
			NewObjectAction.Active.SetItemValue("Security", Application.IsGranted(View.ObjectTypeInfo.Type, null, null, SecurityOperations.Create));
		}
	}

	/// <summary>Saves the detail view's object; broken rules are shown and nothing is saved.</summary>
	public class ModificationsController : ViewController<DetailView> {
		public ModificationsController() {
			SaveAction = new SimpleAction(this, "Save", "Save") { Caption = HostTexts.Get("Save") };
			SaveAction.Execute += (s, e) => Save();
		}
		public SimpleAction SaveAction { get; }
		public bool Save() {
			try {
				View.ObjectSpace.CommitChanges();
				return true;
			} catch(Persistent.Validation.ValidationException e) {
				MessageBox.Show(e.Message, SaveAction.Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}
		}
		protected override void OnActivated() {
			base.OnActivated();
			var obj = View.CurrentObject;
			SaveAction.Active.SetItemValue("Security", View.ObjectSpace.IsNewObject(obj)
				? Application.IsGranted(obj.GetType(), null, null, SecurityOperations.Create) : Application.IsGranted(obj.GetType(), obj, null, SecurityOperations.Write));
		}
	}

	/// <summary>Deletes the selected objects of a list, or the object of a detail view (closing its window).</summary>
	public class DeleteObjectsViewController : ViewController<ObjectView> {
		public DeleteObjectsViewController() {
			DeleteAction = new SimpleAction(this, "Delete", "Edit") { Caption = HostTexts.Get("Delete"), ConfirmationMessage = HostTexts.Get("You are about to delete the selected record(s). Do you want to proceed?") };
			DeleteAction.Execute += (s, e) => {
				var objects = View is ListView list ? list.SelectedObjects.ToList() : new[] { ((DetailView)View).CurrentObject }.ToList();
				foreach(var obj in objects) View.ObjectSpace.Delete(obj);
				View.ObjectSpace.CommitChanges();
				if(View is DetailView) ((Window)Frame).Close(); else View.Refresh();
			};
		}
		public SimpleAction DeleteAction { get; }
		protected override void OnActivated() {
			base.OnActivated();
			DeleteAction.Active.SetItemValue("Security", Application.IsGranted(View.ObjectTypeInfo.Type, View is DetailView d ? d.CurrentObject : null, null, SecurityOperations.Delete));
		}
	}

	public class RefreshController : ViewController<ListView> {
		public RefreshController() {
			RefreshAction = new SimpleAction(this, "Refresh", "View") { Caption = HostTexts.Get("Refresh") };
			RefreshAction.Execute += (s, e) => View.Refresh();
		}
		public SimpleAction RefreshAction { get; }
	}
}
