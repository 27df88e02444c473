/*
 * Opens a type permission matrix row for editing by showing its underlying
 * SecuritySystemTypePermissionObject, created in another object space, instead of the row itself.
 * While the list view is active it handles the selected-item event to open that object in a modal
 * popup, and Application.DetailViewCreating to swap it in for any detail view requested for a row.
 * Both paths re-point the row's Source after a commit.
 */
using System;
using DevExpress.ExpressApp.SystemModule;
using DevExpress.ExpressApp.Security.Strategy.PermissionMatrix;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Editors;
using DevExpress.ExpressApp.Actions;

namespace DevExpress.ExpressApp.Security.Strategy.PermissionMatrix {
	public class ListViewProcessMatrixTypePermissionObjectController : ViewController<ListView> {
		public ListViewProcessMatrixTypePermissionObjectController()
			: base() {
			TargetObjectType = typeof(TypePermissionMatrixItem);
		}
		/// <summary>
		/// Runs when the user opens a row; other objects fall through to default processing because
		/// Handled stays false.
		/// </summary>
		void processObjectController_CustomProcessSelectedItem(object sender, CustomProcessListViewSelectedItemEventArgs e) {
			TypePermissionMatrixItem permissionsObject = e.InnerArgs.CurrentObject as TypePermissionMatrixItem;
			if(permissionsObject != null) {
				// A nested space keeps popup edits apart until they are committed into
				// View.ObjectSpace.
				IObjectSpace nestedObjectSpace = View.ObjectSpace.CreateNestedObjectSpace();
				SecuritySystemTypePermissionObject objectForFullEdit = permissionsObject.CreateSourceInSpecificObjectSpace(nestedObjectSpace);
				// Once committed, the row's Source is set to the parent space's copy of the edited
				// object.
				nestedObjectSpace.Committed += new EventHandler(delegate(Object committedOs, EventArgs args) {
					permissionsObject.Source = View.ObjectSpace.GetObject<SecuritySystemTypePermissionObject>(objectForFullEdit);
				});
				DetailView dv = Application.CreateDetailView(nestedObjectSpace, objectForFullEdit, true);
				ShowViewParameters svp = new ShowViewParameters(dv);
				svp.TargetWindow = TargetWindow.NewModalWindow;
				svp.Context = TemplateContext.PopupWindow;
				// DialogController gives the popup its dialog actions.
				DialogController dc = Application.CreateController<DialogController>();
				svp.Controllers.Add(dc);
				Application.ShowViewStrategy.ShowView(svp, new ShowViewSource(Frame, null));
				// Set after ShowView, so the popup opens in edit mode for full editing.
				dv.ViewEditMode = ViewEditMode.Edit;
				// Marks the selection as handled so the default opening of the row does not also
				// run.
				e.Handled = true;
			}
		}
		void Application_DetailViewCreating(object sender, DetailViewCreatingEventArgs e) {
			// The handler is attached to the application, so it sees every detail view created
			// while this controller is active and filters by object type.
			if(e.Obj != null && e.Obj is TypePermissionMatrixItem) {
				TypePermissionMatrixItem permissionsObject = e.Obj as TypePermissionMatrixItem;
				if(permissionsObject != null) {
					SecuritySystemTypePermissionObject objectForFullEdit = permissionsObject.CreateSourceInSpecificObjectSpace(e.ObjectSpace);
					e.View = Application.CreateDetailView(e.ObjectSpace, objectForFullEdit, true);
					e.ObjectSpace.Committed += new EventHandler(delegate(Object committedOs, EventArgs args) {
						// Source is re-pointed to the copy of the committed object in the list's
						// space, because objectForFullEdit belongs to e.ObjectSpace.
						permissionsObject.Source = View.ObjectSpace.GetObject<SecuritySystemTypePermissionObject>(objectForFullEdit);
					});
				}
			}
		}
		protected override void OnActivated() {
			base.OnActivated();
			ListViewProcessCurrentObjectController processObjectController = Frame.GetController<ListViewProcessCurrentObjectController>();
			// Both handlers are attached only when the frame has
			// ListViewProcessCurrentObjectController, matching the check in OnDeactivated.
			if(processObjectController != null) {
				processObjectController.CustomProcessSelectedItem += new EventHandler<CustomProcessListViewSelectedItemEventArgs>(processObjectController_CustomProcessSelectedItem);
				Application.DetailViewCreating += new EventHandler<DetailViewCreatingEventArgs>(Application_DetailViewCreating);
			}
		}
		protected override void OnDeactivated() {
			base.OnDeactivated();
			ListViewProcessCurrentObjectController processObjectController = Frame.GetController<ListViewProcessCurrentObjectController>();
			if(processObjectController != null) {
				// A new delegate for the same method detaches the handler added in OnActivated,
				// since delegates compare by target and method.
				processObjectController.CustomProcessSelectedItem -= new EventHandler<CustomProcessListViewSelectedItemEventArgs>(processObjectController_CustomProcessSelectedItem);
				Application.DetailViewCreating -= new EventHandler<DetailViewCreatingEventArgs>(Application_DetailViewCreating);
			}
		}
	}
}
