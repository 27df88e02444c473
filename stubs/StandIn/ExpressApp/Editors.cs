// Stand-in for the view items and property editors of DevExpress.ExpressApp.Editors and ...Win.Editors: the base
// classes that the program's editors derive from, and plain WinForms editors for the member types the views show.
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Model;
using DevExpress.Persistent.Base;

namespace DevExpress.ExpressApp.Editors {
	public abstract class ViewItem : IDisposable {
		protected ViewItem(Type objectType, string id) { ObjectType = objectType; Id = id; }
		public string Id { get; }
		public Type ObjectType { get; }
		public View View { get; internal set; }
		public object Control { get; private set; }
		public event EventHandler ControlCreated;
		public void CreateControl() {
			if(Control != null) return;
			Control = CreateControlCore();
			OnControlCreated();
		}
		protected abstract object CreateControlCore();
		protected virtual void OnControlCreated() { ControlCreated?.Invoke(this, EventArgs.Empty); }
		public virtual void BreakLinksToControl(bool unwireEventsOnly) { }
		protected virtual void Dispose(bool disposing) { if(disposing) (Control as IDisposable)?.Dispose(); }
		public void Dispose() { BreakLinksToControl(false); Dispose(true); }
	}

	/// <summary>Shows one member of the current object: reads the member's value into its control and writes the
	/// control's value back.</summary>
	public abstract class PropertyEditor : ViewItem {
		object currentObject;
		protected PropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model.PropertyName) {
			Model = model;
			AllowEdit = new BoolList();
		}
		public IModelMemberViewItem Model { get; }
		public string PropertyName { get { return Model.PropertyName; } }
		public string Caption { get { return Model.Caption; } }
		public IMemberInfo MemberInfo { get { return XafTypesInfo.Instance.FindTypeInfo(ObjectType).FindMember(PropertyName); } }
		public BoolList AllowEdit { get; }
		public event EventHandler ControlValueChanged;
		protected bool IsValueReading { get; private set; }
		public object CurrentObject {
			get { return currentObject; }
			set { currentObject = value; ReadValue(); }
		}
		public virtual object PropertyValue {
			get { return currentObject == null ? null : MemberInfo.GetValue(currentObject); }
			set { if(currentObject != null) MemberInfo.SetValue(currentObject, value); }
		}
		public object ControlValue { get { return GetControlValueCore(); } }
		public void ReadValue() {
			if(Control == null) return;
			IsValueReading = true;
			try { ReadValueCore(); } finally { IsValueReading = false; }
		}
		protected abstract void ReadValueCore();
		protected abstract object GetControlValueCore();
		public void WriteValue() {
			if(currentObject == null || !AllowEdit || MemberInfo.IsReadOnly) return;
			WriteValueCore();
		}
		protected virtual void WriteValueCore() { PropertyValue = ControlValue; }
		protected virtual void OnControlValueChanged() { ControlValueChanged?.Invoke(this, EventArgs.Empty); }
		public virtual void Refresh() { ReadValue(); }
	}
}

namespace DevExpress.ExpressApp.Win.Editors {
	using DevExpress.ExpressApp.Editors;

	/// <summary>A property editor whose control is a WinForms control; it writes the value back as the control changes.</summary>
	public abstract class WinPropertyEditor : PropertyEditor {
		protected WinPropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		public new Control Control { get { return (Control)base.Control; } }
		protected override void ReadValueCore() { }
		protected override object GetControlValueCore() { return PropertyValue; }
		/// <summary>Called by the editors' control events: writes the value unless it is being read.</summary>
		protected void ControlChanged() {
			if(IsValueReading) return;
			WriteValue();
			OnControlValueChanged();
		}
	}

	class StringPropertyEditor : WinPropertyEditor {
		public StringPropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		protected override object CreateControlCore() {
			var box = new TextBox { Multiline = Model.RowCount > 1, Height = 20 * Math.Max(1, Model.RowCount), ReadOnly = MemberInfo.IsReadOnly };
			box.TextChanged += (s, e) => ControlChanged();
			return box;
		}
		protected override void ReadValueCore() { Control.Text = Convert.ToString(PropertyValue); }
		protected override object GetControlValueCore() {
			var type = Nullable.GetUnderlyingType(MemberInfo.MemberType) ?? MemberInfo.MemberType;
			if(type == typeof(string) || type == typeof(object)) return Control.Text;
			if(Control.Text.Length == 0) return MemberInfo.MemberType.IsValueType && Nullable.GetUnderlyingType(MemberInfo.MemberType) == null ? Activator.CreateInstance(type) : null;
			try { return Convert.ChangeType(Control.Text, type, System.Globalization.CultureInfo.CurrentCulture); } catch(FormatException) { return PropertyValue; }
		}
	}
	class BooleanPropertyEditor : WinPropertyEditor {
		public BooleanPropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		protected override object CreateControlCore() { var box = new CheckBox(); box.CheckedChanged += (s, e) => ControlChanged(); return box; }
		protected override void ReadValueCore() { ((CheckBox)Control).Checked = Equals(PropertyValue, true); }
		protected override object GetControlValueCore() { return ((CheckBox)Control).Checked; }
	}
	class EnumPropertyEditor : WinPropertyEditor {
		public EnumPropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		Type EnumType { get { return Nullable.GetUnderlyingType(MemberInfo.MemberType) ?? MemberInfo.MemberType; } }
		protected override object CreateControlCore() {
			var box = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
			box.Items.AddRange(Enum.GetValues(EnumType).Cast<object>().ToArray());
			box.SelectedIndexChanged += (s, e) => ControlChanged();
			return box;
		}
		protected override void ReadValueCore() { ((ComboBox)Control).SelectedItem = PropertyValue; }
		protected override object GetControlValueCore() { return ((ComboBox)Control).SelectedItem; }
	}
	class DateTimePropertyEditor : WinPropertyEditor {
		public DateTimePropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		protected override object CreateControlCore() { var picker = new DateTimePicker(); picker.ValueChanged += (s, e) => ControlChanged(); return picker; }
		protected override void ReadValueCore() { if(PropertyValue is DateTime d && d > DateTimePicker.MinimumDateTime) ((DateTimePicker)Control).Value = d; }
		protected override object GetControlValueCore() { return ((DateTimePicker)Control).Value; }
	}
	/// <summary>Picks a referenced object among those the look-up offers (see LookupEditorHelper).</summary>
	class LookupPropertyEditor : WinPropertyEditor {
		const string None = "";
		public LookupPropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		protected override object CreateControlCore() {
			var box = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
			box.SelectedIndexChanged += (s, e) => ControlChanged();
			box.DropDown += (s, e) => Fill();
			return box;
		}
		void Fill() {
			var box = (ComboBox)Control;
			var selected = PropertyValue;
			box.Items.Clear();
			box.Items.Add(None);
			if(View != null) box.Items.AddRange(LookupEditorHelper.GetDataSource(View.ObjectSpace, CurrentObject, MemberInfo).Cast<object>().ToArray());
			if(selected != null && !box.Items.Contains(selected)) box.Items.Add(selected);
			box.SelectedItem = selected ?? None;
		}
		protected override void ReadValueCore() { Fill(); }
		protected override object GetControlValueCore() { var item = ((ComboBox)Control).SelectedItem; return item as string == None ? null : item; }
	}
	/// <summary>Loads a file into the member (a file-data object, a byte array or an image) and saves it out.</summary>
	class FilePropertyEditor : WinPropertyEditor {
		Label label;
		PictureBox picture;
		public FilePropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		protected override object CreateControlCore() {
			var panel = new FlowLayoutPanel { AutoSize = true, WrapContents = false };
			if(MemberInfo.MemberType == typeof(Image)) panel.Controls.Add(picture = new PictureBox { Size = new Size(120, 90), SizeMode = PictureBoxSizeMode.Zoom, BorderStyle = BorderStyle.FixedSingle });
			panel.Controls.Add(label = new Label { AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
			var load = new Button { Text = "Open...", AutoSize = true };
			load.Click += (s, e) => { using(var dialog = new OpenFileDialog { Filter = Filter() }) if(dialog.ShowDialog() == DialogResult.OK) LoadFile(dialog.FileName); };
			var save = new Button { Text = "Save as...", AutoSize = true };
			save.Click += (s, e) => { using(var dialog = new SaveFileDialog { FileName = (PropertyValue as IFileData)?.FileName }) if(dialog.ShowDialog() == DialogResult.OK) SaveFile(dialog.FileName); };
			panel.Controls.Add(load); panel.Controls.Add(save);
			return panel;
		}
		string Filter() {
			var filters = MemberInfo.FindAttributes<FileTypeFilterAttribute>().OrderBy(f => f.Index).Select(f => f.FileTypeFilter).ToList();
			filters.Add("*.*|*.*");
			return string.Join("|", filters);
		}
		/// <summary>Puts the file into the member: a file-data object (created when there is none), the bytes, or the image.</summary>
		public void LoadFile(string path) {
			if(CurrentObject == null) return;
			var type = MemberInfo.MemberType;
			if(typeof(IFileData).IsAssignableFrom(type)) {
				var data = PropertyValue as IFileData ?? (IFileData)View.ObjectSpace.CreateObject(type);
				using(var stream = File.OpenRead(path)) data.LoadFromStream(Path.GetFileName(path), stream);
				PropertyValue = data;
			} else if(type == typeof(Image)) PropertyValue = new Bitmap(Image.FromStream(new MemoryStream(File.ReadAllBytes(path))));
			else PropertyValue = File.ReadAllBytes(path);
			OnControlValueChanged();
			ReadValue();
		}
		public void SaveFile(string path) {
			switch(PropertyValue) {
				case IFileData data: using(var stream = File.Create(path)) data.SaveToStream(stream); break;
				case byte[] bytes: File.WriteAllBytes(path, bytes); break;
				case Image image: image.Save(path); break;
			}
		}
		protected override void ReadValueCore() {
			var value = PropertyValue;
			if(picture != null) picture.Image = value as Image;
			label.Text = value is IFileData data ? data.FileName + " (" + data.Size + ")" : value is byte[] bytes ? bytes.Length + " bytes" : value == null ? "(empty)" : "";
		}
	}
	class ListPropertyEditor : WinPropertyEditor {
		public ListPropertyEditor(Type objectType, IModelMemberViewItem model) : base(objectType, model) { }
		/// <summary>
		/// A collection member is shown as a plain list box that is filled on read and never
		/// written back; XAF shows such a member as a nested list view.
		/// </summary>
		protected override object CreateControlCore() { return new ListBox { Height = 60 }; }
		protected override void ReadValueCore() {
			var box = (ListBox)Control;
			box.Items.Clear();
			if(PropertyValue is IEnumerable items) box.Items.AddRange(items.Cast<object>().ToArray());
		}
	}

	/// <summary>Chooses the editor of a member: the registered editor of its EditorAlias or type, else a plain one.</summary>
	public static class PropertyEditorFactory {
		static readonly System.Collections.Generic.List<Type> registered = new System.Collections.Generic.List<Type>();
		/// <summary>
		/// An editor type is considered only after it is passed to Register; XAF finds classes
		/// marked with PropertyEditorAttribute in the modules' assemblies without such a call.
		/// </summary>
		public static void Register(Type editorType) { lock(registered) if(!registered.Contains(editorType)) registered.Add(editorType); }
		public static PropertyEditor Create(Type objectType, IMemberInfo member) {
			var model = new ModelMemberViewItem(member);
			string alias = member.FindAttribute<EditorAliasAttribute>()?.Alias;
			Type editor;
			lock(registered) editor = registered.FirstOrDefault(t => Attr(t).Alias != null && Attr(t).Alias == alias)
				?? registered.FirstOrDefault(t => Attr(t).IsDefaultEditor && Attr(t).PropertyType == member.MemberType);
			if(editor != null) return (PropertyEditor)Activator.CreateInstance(editor, objectType, model);
			var type = Nullable.GetUnderlyingType(member.MemberType) ?? member.MemberType;
			if(member.IsList) return new ListPropertyEditor(objectType, model);
			if(type == typeof(bool)) return new BooleanPropertyEditor(objectType, model);
			if(type.IsEnum) return new EnumPropertyEditor(objectType, model);
			if(type == typeof(DateTime)) return new DateTimePropertyEditor(objectType, model);
			if(type == typeof(byte[]) || type == typeof(Image) || typeof(IFileData).IsAssignableFrom(type)) return new FilePropertyEditor(objectType, model);
			if(member.MemberTypeInfo != null && (member.MemberTypeInfo.IsPersistent || member.MemberTypeInfo.IsDomainComponent)) return new LookupPropertyEditor(objectType, model);
			// Numeric members also end up here and are edited as text, which is parsed with the
			// current culture; XAF's WinForms editors use separate integer and decimal property
			// editors.
			return new StringPropertyEditor(objectType, model);
		}
		static PropertyEditorAttribute Attr(Type t) { return (PropertyEditorAttribute)Attribute.GetCustomAttribute(t, typeof(PropertyEditorAttribute)); }
	}
}
