// Stand-in for the detail and list views of DevExpress.ExpressApp: a detail view shows one editor per visible member
// of its object; a list view shows a grid of the objects of its type.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Editors;
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.Win.Editors;

namespace DevExpress.ExpressApp {
	public class DetailView : ObjectView {
		object currentObject;
		public DetailView(IObjectSpace objectSpace, IModelDetailView model, ITypeInfo objectTypeInfo, object currentObject) : base(objectSpace, model, objectTypeInfo) {
			this.currentObject = currentObject;
			ViewEditMode = ViewEditMode.Edit;
			// Items are built from the type's visible members that are not keys and not named Oid,
			// each through PropertyEditorFactory. The IModelDetailView passed in is not used for
			// this, unlike the framework's DetailView, which builds its items and layout from that
			// model.
			Items = objectTypeInfo.Members.Where(m => m.IsVisible && !m.IsKey && m.Name != "Oid").Select(m => PropertyEditorFactory.Create(objectTypeInfo.Type, m)).Cast<ViewItem>().ToList();
			foreach(var item in Items) item.View = this;
		}
		public new IModelDetailView Model { get { return (IModelDetailView)base.Model; } }
		/// <summary>The application that shows this view; it answers permission questions.</summary>
		public XafApplication Application { get; internal set; }
		public IList<ViewItem> Items { get; }
		public IEnumerable<T> GetItems<T>() where T : ViewItem { return Items.OfType<T>(); }
		public PropertyEditor FindItem(string id) { return Items.OfType<PropertyEditor>().FirstOrDefault(i => i.Id == id); }
		public Editors.ViewEditMode ViewEditMode { get; set; }
		public object CurrentObject {
			get { return currentObject; }
			set { currentObject = value; foreach(var editor in GetItems<PropertyEditor>()) editor.CurrentObject = value; }
		}
		protected override object CreateControlsCore() {
			var table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, AutoScroll = true, Padding = new Padding(8) };
			table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
			table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
			foreach(var editor in GetItems<PropertyEditor>()) {
				var type = ObjectTypeInfo.Type;
				if(Application != null && !Application.IsGranted(type, currentObject, editor.PropertyName, Security.SecurityOperations.Read)) continue;
				editor.CreateControl();
				editor.AllowEdit.SetItemValue("ViewEditMode", ViewEditMode == ViewEditMode.Edit);
				editor.AllowEdit.SetItemValue("Security", Application == null || Application.IsGranted(type, currentObject, editor.PropertyName, Security.SecurityOperations.Write));
				if(!editor.AllowEdit && editor.Control is Control c) c.Enabled = false;
				var control = editor.Control as Control;
				if(control == null) continue;
				control.Dock = DockStyle.Fill;
				control.MinimumSize = new Size(0, control is UserControl ? 300 : 0);
				table.Controls.Add(new Label { Text = editor.Caption + ":", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
				table.Controls.Add(control);
				editor.CurrentObject = currentObject;
			}
			ObjectSpace.ObjectChanged += (s, e) => { if(e.Object == currentObject) RefreshOthers(e.PropertyName); };
			return table;
		}
		/// <summary>Shows the values that a change of one member changes in the others (calculated members).</summary>
		void RefreshOthers(string changed) {
			foreach(var editor in GetItems<PropertyEditor>().Where(e => e.PropertyName != changed && !(e.Control is Control c && c.ContainsFocus))) editor.ReadValue();
		}
		public override void Refresh() { foreach(var editor in GetItems<PropertyEditor>()) editor.ReadValue(); }
		public override void Dispose() {
			foreach(var item in Items) item.Dispose();
			base.Dispose();
		}
	}

	public class ListView : ObjectView {
		List<object> objects = new List<object>();
		public ListView(IObjectSpace objectSpace, IModelListView model, ITypeInfo objectTypeInfo) : base(objectSpace, model, objectTypeInfo) { }
		public new IModelListView Model { get { return (IModelListView)base.Model; } }
		/// <summary>Filters the objects the list shows, besides those the user may not read.</summary>
		public CriteriaOperator Criteria { get; set; }
		public IList<object> Objects { get { return objects; } }
		public IList<object> SelectedObjects {
			get {
				var grid = Control as DataGridView;
				return grid == null ? new List<object>() : grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Tag).ToList();
			}
		}
		public object CurrentObject { get { return SelectedObjects.FirstOrDefault(); } }
		/// <summary>Raised when the user opens an object (double click or Enter).</summary>
		public event EventHandler<ObjectEventArgs> ProcessSelectedItem;
		IEnumerable<IMemberInfo> Columns {
			get { return ObjectTypeInfo.Members.Where(m => m.IsVisible && !m.IsList && m.Name != "Oid" && m.MemberType != typeof(byte[]) && !typeof(Persistent.Base.IFileData).IsAssignableFrom(m.MemberType)); }
		}
		protected override object CreateControlsCore() {
			var grid = new DataGridView {
				Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
				SelectionMode = DataGridViewSelectionMode.FullRowSelect, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, RowHeadersVisible = false
			};
			// Columns are taken straight from the type's members and placed in a plain
			// DataGridView. The model's column settings are ignored, unlike the framework's
			// ListView, which shows its objects through a list editor set up from IModelListView.
			foreach(var member in Columns) {
				DataGridViewColumn column = member.MemberType == typeof(Image) ? new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Zoom } : (DataGridViewColumn)new DataGridViewTextBoxColumn();
				column.HeaderText = member.DisplayName; column.Name = member.Name;
				grid.Columns.Add(column);
			}
			grid.CellDoubleClick += (s, e) => { if(e.RowIndex >= 0) OnProcessSelectedItem(grid.Rows[e.RowIndex].Tag); };
			grid.KeyDown += (s, e) => { if(e.KeyCode == Keys.Enter && CurrentObject != null) { e.Handled = true; OnProcessSelectedItem(CurrentObject); } };
			Fill(grid);
			return grid;
		}
		void OnProcessSelectedItem(object obj) { ProcessSelectedItem?.Invoke(this, new ObjectEventArgs(obj)); }
		void Fill(DataGridView grid) {
			objects = ObjectSpace.GetObjects(ObjectTypeInfo.Type, Criteria).Cast<object>().Where(o => Application == null || Application.IsGranted(o.GetType(), o, null, Security.SecurityOperations.Read)).ToList();
			if(grid == null) return;
			grid.Rows.Clear();
			var columns = Columns.ToList();
			foreach(var obj in objects) {
				int index = grid.Rows.Add(columns.Select(c => { var v = c.GetValue(obj); return c.MemberType == typeof(Image) ? v : (object)Convert.ToString(v); }).ToArray());
				grid.Rows[index].Tag = obj;
			}
		}
		/// <summary>Reloads the objects from the database.</summary>
		public override void Refresh() {
			ObjectSpace.Refresh();
			Fill(Control as DataGridView);
		}
		/// <summary>The application that shows this view; it answers permission questions.</summary>
		public XafApplication Application { get; internal set; }
	}

	public class ObjectEventArgs : EventArgs {
		public ObjectEventArgs(object obj) { Object = obj; }
		public object Object { get; }
	}
}
