// Stand-in for the Windows host of DevExpress.ExpressApp.Win: WinApplication (setup, database update, logon, main
// window, message loop), the show-view strategies, the window templates (navigation, actions by category, the
// current view), the Win system module and its controllers, the splash screen, the host's own texts in the program's
// languages, and the small helpers the program calls (Tracing, ModelCacheManager, EditModelPermission, DisposeContainer).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.ExpressApp.Actions;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Editors;
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.Win.SystemModule;
using DevExpress.ExpressApp.Win.Templates;

namespace DevExpress.ExpressApp {
	public class CustomizeLanguageEventArgs : EventArgs {
		public CustomizeLanguageEventArgs(string languageName) { LanguageName = languageName; }
		public string LanguageName { get; set; }
	}
	public class WindowCreatedEventArgs : EventArgs {
		public WindowCreatedEventArgs(Window window) { Window = window; }
		public Window Window { get; }
	}
	public interface ISplashScreen {
		void Start();
		void Stop();
	}
	public static class ModelCacheManager {
		public static bool UseMultithreadedLoading { get; set; }
		public static bool SkipEmptyNodes { get; set; }
	}

	public abstract partial class XafApplication {
		List<Type> controllerTypes = new List<Type>();
		public IModelApplication Model { get; protected set; }
		public string Title { get; set; }
		public bool EnableModelCache { get; set; }
		public bool DelayedViewItemsInitialization { get; set; }
		public string CurrentLanguage { get; private set; }
		public Window MainWindow { get; internal set; }
		public ShowViewStrategyBase ShowViewStrategy { get; set; }
		public event EventHandler<CustomizeLanguageEventArgs> CustomizeLanguage;
		/// <summary>Raised when a window and its form exist.</summary>
		public event EventHandler<WindowCreatedEventArgs> WindowCreated;
		public IEnumerable<Type> ControllerTypes { get { return controllerTypes; } }

		/// <summary>After the modules are set up: their controllers and editors, the language and the model.</summary>
		void OnSetupCompleteCore() {
			controllerTypes = Modules.SelectMany(m => m.GetControllerTypes()).Distinct().ToList();
			foreach(var editor in Modules.SelectMany(m => m.GetEditorTypes())) Win.Editors.PropertyEditorFactory.Register(editor);
			var args = new CustomizeLanguageEventArgs(System.Globalization.CultureInfo.CurrentUICulture.Name);
			CustomizeLanguage?.Invoke(this, args);
			SetLanguage(args.LanguageName);
			Model = new ModelApplication(CreateModelOptions(), TypesInfo.PersistentTypes) { Title = Title ?? ApplicationName };
		}
		protected virtual IModelOptions CreateModelOptions() { return new ModelOptionsWin(); }
		/// <summary>Sets the language of the host's own texts (windows opened from now on) and the UI thread's culture.</summary>
		public void SetLanguage(string languageName) {
			CurrentLanguage = languageName;
			System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(HostTexts.SetLanguage(languageName));
		}
		public IList<Controller> CreateControllers() { return controllerTypes.Select(t => (Controller)Activator.CreateInstance(t)).ToList(); }
		public Window CreateWindow(bool isMain) { return new Window(this, isMain, CreateControllers()); }
		internal void OnWindowCreated(Window window) { WindowCreated?.Invoke(this, new WindowCreatedEventArgs(window)); }

		/// <summary>The type a view of this object shows: the domain component of a generated class, else its class.</summary>
		public ITypeInfo GetObjectTypeInfo(object obj) {
			var info = (TypeInfo)TypesInfo.FindTypeInfo(obj.GetType());
			return info.DomainComponent ?? info;
		}
		public ListView CreateListView(IObjectSpace objectSpace, Type objectType) {
			return new ListView(objectSpace, Model.GetListView(objectType), TypesInfo.FindTypeInfo(objectType)) { Application = this };
		}
		public DetailView CreateDetailView(IObjectSpace objectSpace, object obj) {
			var info = GetObjectTypeInfo(obj);
			return new DetailView(objectSpace, Model.GetDetailView(info.Type), info, obj) { Application = this };
		}

		/// <summary>The security the user logs on through; none grants everything.</summary>
		public Security.ISecurityStrategyBase Security { get; set; }
		/// <summary>Whether the logged-on user may do the operation on the type (a domain component for its generated
		/// class), object or member; "EditModel" asks for the model. All is granted without security.</summary>
		public virtual bool IsGranted(Type type, object obj, string memberName, string operation) {
			if(Security == null) return true;
			if(type != null) type = ((TypeInfo)TypesInfo.FindTypeInfo(type)).DomainComponent?.Type ?? type;
			return Security.IsGranted(type, obj, memberName, operation);
		}
		/// <summary>Whether the logged-on user may see the navigation item.</summary>
		public virtual bool IsNavigationGranted(string itemPath) { return Security == null || Security.IsGranted(new Security.NavigationPermissionRequest(itemPath)); }
		/// <summary>Logs the logon parameters' user on (throws with a message when refused), then adds the navigation
		/// that security brings: the user's own details (Default/MyDetails) and what the modules add.</summary>
		public void Logon() {
			if(Security == null) return;
			Security.Logon(CreateObjectSpace());
			var items = new Model.Core.ModelNode("Items");
			var groups = Model.NavigationItems;
			var defaultGroup = groups.FirstOrDefault(g => g.Id == "Default");
			if(defaultGroup == null) groups.Add(defaultGroup = new ModelNavigationItem("Default", "Default", "Application/NavigationItems/Items/Default", null));
			if(defaultGroup.Items["MyDetails"] == null)
				defaultGroup.Items.Insert(0, new ModelNavigationItem("MyDetails", "My Details", defaultGroup.Path + "/Items/MyDetails", Security.User.GetType()));
			foreach(var group in groups) items.Add(group);
			foreach(var module in Modules) module.UpdateNavigation(items);
		}
	}
}

namespace DevExpress.ExpressApp {
	/// <summary>The texts the host shows itself (menu categories, standard actions, its navigation entries, logon window
	/// and the security's logon refusal) by the program's language names en, cn and cnt; the English text is the key.
	/// An unknown name keeps English.</summary>
	static class HostTexts {
		static readonly string[] languages = { "cn", "cnt" }, cultures = { "zh-Hans", "zh-Hant" };
		static readonly Dictionary<string, string[]> texts = new Dictionary<string, string[]> {
			{ "Save", new[] { "保存", "儲存" } }, { "Edit", new[] { "编辑", "編輯" } }, { "Record Edit", new[] { "记录编辑", "記錄編輯" } },
			{ "View", new[] { "视图", "檢視" } }, { "Tools", new[] { "工具", "工具" } },
			{ "New", new[] { "新建", "新增" } }, { "Delete", new[] { "删除", "刪除" } }, { "Refresh", new[] { "刷新", "重新整理" } },
			{ "You are about to delete the selected record(s). Do you want to proceed?", new[] { "将删除所选记录，是否继续？", "將刪除所選記錄，是否繼續？" } },
			{ "Edit Model", new[] { "编辑模型", "編輯模型" } }, { "The model editor is not part of this build.", new[] { "此版本不含模型编辑器。", "此版本不含模型編輯器。" } },
			{ "Choose Skin", new[] { "选择皮肤", "選擇外觀" } }, { "Logon", new[] { "登录", "登入" } }, { "UserName", new[] { "用户名", "使用者名稱" } },
			{ "Password", new[] { "密码", "密碼" } }, { "Log On", new[] { "登录", "登入" } }, { "Cancel", new[] { "取消", "取消" } },
			{ "Default", new[] { "默认", "預設" } }, { "My Details", new[] { "我的资料", "我的資料" } }, { "Roles", new[] { "角色", "角色" } }, { "Users", new[] { "用户", "使用者" } },
			{ "Login failed for '{0}'. Make sure your user name and password are correct.", new[] { "用户“{0}”登录失败，请检查用户名和密码。", "使用者「{0}」登入失敗，請檢查使用者名稱和密碼。" } },
		};
		static int column = -1;
		/// <summary>Chooses the language; gives back its culture's name.</summary>
		public static string SetLanguage(string languageName) {
			column = Array.IndexOf(languages, languageName);
			return column < 0 ? "en" : cultures[column];
		}
		public static string Get(string english) { return column >= 0 && texts.TryGetValue(english, out var text) ? text[column] : english; }
	}

	/// <summary>Opens windows: the main window with the navigation, and a window per detail view.</summary>
	public abstract class ShowViewStrategyBase {
		readonly List<Window> windows = new List<Window>();
		bool closingAll;
		protected ShowViewStrategyBase(XafApplication application) { Application = application; }
		public XafApplication Application { get; }
		public IList<Window> Windows { get { return windows; } }
		public Window MainWindow { get { return windows.FirstOrDefault(w => w.IsMain); } }
		/// <summary>Opens the main window showing the first navigation item.</summary>
		public void ShowStartupWindow() {
			var window = OpenWindow(true);
			Application.MainWindow = window;
			var first = Application.Model.NavigationItems.SelectMany(g => g.Items).FirstOrDefault(i => Application.IsNavigationGranted(i.Path));
			if(first != null) ((WindowTemplate)window.Template).ShowNavigationItem(first);
		}
		Window OpenWindow(bool isMain) {
			var window = Application.CreateWindow(isMain);
			var template = new WindowTemplate(window);
			window.Template = template;
			window.ViewChanged += (s, e) => {
				if(window.View is ListView list) list.ProcessSelectedItem += (o, a) => {
					var opener = window.GetController<SystemModule.ListViewProcessCurrentObjectController>();
					if(opener != null && opener.Active) opener.ProcessSelectedItem(a.Object); else ShowObject(a.Object, list.ObjectSpace);
				};
			};
			template.FormClosed += (s, e) => {
				windows.Remove(window);
				if(Application.MainWindow == window) Application.MainWindow = null;
				window.Dispose();
				if(isMain && !closingAll) (Application as Win.WinApplication)?.ExitMessageLoop();
			};
			windows.Add(window);
			template.Show();
			Application.OnWindowCreated(window);
			return window;
		}
		/// <summary>Opens an object of a list in a detail view of its own object space and window.</summary>
		public Window ShowObject(object obj, IObjectSpace from) {
			var objectSpace = Application.CreateObjectSpace();
			return ShowView(Application.CreateDetailView(objectSpace, objectSpace.GetObject(obj)));
		}
		/// <summary>Shows a view in a new window; when its object space commits, the other windows' lists reload.</summary>
		public Window ShowView(View view) {
			var window = OpenWindow(false);
			view.ObjectSpace.Committed += (s, e) => { foreach(var other in windows.Where(w => w != window)) if(other.View is ListView) other.View.Refresh(); };
			window.SetView(view);
			return window;
		}
		public void CloseAllWindows() {
			closingAll = true;
			try { foreach(var window in windows.ToList()) window.Close(); } finally { closingAll = false; }
		}
	}
}

namespace DevExpress.ExpressApp.Security {
	public static class EditModelPermission {
		/// <summary>When true, the model editor is offered whatever the user's permissions.</summary>
		public static bool AlwaysGranted { get; set; } = true;
	}
}

namespace DevExpress.Persistent.Base {
	/// <summary>Writes the application's log (eXpressAppFramework.log) under LocalUserAppDataPath.</summary>
	public partial class Tracing {
		public static string LocalUserAppDataPath { get; set; }
		public static string LogFileName { get; private set; }
		public static void Initialize() {
			string folder = LocalUserAppDataPath ?? Path.GetTempPath();
			Directory.CreateDirectory(folder);
			LogFileName = Path.Combine(folder, "eXpressAppFramework.log");
			LogText("Started " + DateTime.Now.ToString("s"));
		}
		public static void LogText(string text) { if(LogFileName != null) File.AppendAllText(LogFileName, text + Environment.NewLine); }
	}
}

namespace DevExpress.ExpressApp.Utils {
	/// <summary>Disposes the objects added to it when it is disposed.</summary>
	public class DisposeContainer : IDisposable {
		readonly List<IDisposable> items = new List<IDisposable>();
		public void Add(params IDisposable[] objects) { items.AddRange(objects.Where(o => o != null)); }
		public void Dispose() {
			foreach(var item in items) item.Dispose();
			items.Clear();
		}
	}
}

namespace DevExpress.XtraSplashForm {
	/// <summary>A borderless window shown while the application starts.</summary>
	public class SplashScreen : Form {
		public SplashScreen() { FormBorderStyle = FormBorderStyle.None; StartPosition = FormStartPosition.CenterScreen; ShowInTaskbar = false; }
	}
}

namespace DevExpress.ExpressApp.Win.Utils {
	/// <summary>Shows a window of the given type from Start until Stop.</summary>
	public class DXSplashScreen : ISplashScreen {
		readonly Type formType;
		Form form;
		public DXSplashScreen(Type splashFormType) { formType = splashFormType; }
		public void Start() {
			form = (Form)Activator.CreateInstance(formType);
			form.Show();
			System.Windows.Forms.Application.DoEvents();
		}
		public void Stop() { form?.Close(); form = null; }
	}
}

namespace DevExpress.ExpressApp.Win.Templates {
	public enum MdiMode { Standard, Tabbed }

	/// <summary>The form of a window: a menu of the available actions by category, the navigation (main window
	/// only) and the current view.</summary>
	public class WindowTemplate : Form {
		readonly Window window;
		readonly MenuStrip menu = new MenuStrip();
		readonly Panel content = new Panel { Dock = DockStyle.Fill };
		static readonly string[] categoryOrder = { "ObjectsCreation", "Save", "Edit", "RecordEdit", "View", "Tools" },
			categoryCaptions = { "New", "Save", "Edit", "Record Edit", "View", "Tools" };
		public WindowTemplate(Window window) {
			this.window = window;
			Text = window.Application.Model.Title;
			Size = window.IsMain ? new Size(900, 600) : new Size(700, 520);
			StartPosition = FormStartPosition.CenterScreen;
			Controls.Add(content);
			if(window.IsMain) {
				Navigation = new TreeView { Dock = DockStyle.Left, Width = 200, HideSelection = false };
				foreach(var group in window.Application.Model.NavigationItems) {
					var items = group.Items.Where(i => window.Application.IsNavigationGranted(i.Path)).ToList();
					if(items.Count == 0) continue;
					var node = Navigation.Nodes.Add(group.Id, HostTexts.Get(group.Caption));
					foreach(var item in items) node.Nodes.Add(item.Id, HostTexts.Get(item.Caption)).Tag = item;
				}
				Navigation.ExpandAll();
				Navigation.AfterSelect += (s, e) => { if(e.Node.Tag is IModelNavigationItem item) ShowNavigationItem(item); };
				Controls.Add(new Splitter { Dock = DockStyle.Left });
				Controls.Add(Navigation);
			}
			Controls.Add(menu);
			MainMenuStrip = menu;
			window.ViewChanged += (s, e) => ShowView();
			foreach(var controller in window.Controllers) {
				controller.Active.Changed += (s, e) => UpdateActions();
				foreach(var action in controller.Actions) { action.Active.Changed += (s, e) => UpdateActions(); action.Enabled.Changed += (s, e) => UpdateActions(); }
			}
			UpdateActions();
		}
		public TreeView Navigation { get; }
		public MenuStrip ActionsMenu { get { return menu; } }
		public void ShowNavigationItem(IModelNavigationItem item) {
			var node = Navigation?.Nodes.Find(item.Id, true).FirstOrDefault();
			if(node != null && Navigation.SelectedNode != node) { Navigation.SelectedNode = node; return; }
			var objectSpace = window.Application.CreateObjectSpace();
			if(item.Id == "MyDetails") window.SetView(window.Application.CreateDetailView(objectSpace, objectSpace.GetObject(window.Application.Security.User)));
			else window.SetView(window.Application.CreateListView(objectSpace, item.ObjectType));
		}
		void ShowView() {
			content.Controls.Clear();
			if(window.View?.Control is Control control) { control.Dock = DockStyle.Fill; content.Controls.Add(control); }
			if(!window.IsMain && window.View != null) Text = window.View.Caption + " - " + window.Application.Model.Title;
			UpdateActions();
		}
		/// <summary>The available actions, grouped by category.</summary>
		public IEnumerable<ActionBase> AvailableActions { get { return window.Controllers.Where(c => c.Active).SelectMany(c => c.Actions).Where(a => a.Available); } }
		void UpdateActions() {
			if(IsDisposed) return;
			menu.Items.Clear();
			foreach(var category in AvailableActions.GroupBy(a => a.Category ?? "Default").OrderBy(g => Array.IndexOf(categoryOrder, g.Key) < 0 ? 99 : Array.IndexOf(categoryOrder, g.Key))) {
				int index = Array.IndexOf(categoryOrder, category.Key);
				var top = new ToolStripMenuItem(HostTexts.Get(index < 0 ? category.Key : categoryCaptions[index]));
				foreach(var action in category) {
					var item = new ToolStripMenuItem(action.Caption ?? action.Id) { Enabled = action.Enabled, Tag = action };
					item.Click += (s, e) => Execute((ActionBase)((ToolStripItem)s).Tag);
					top.DropDownItems.Add(item);
				}
				menu.Items.Add(top);
			}
		}
		/// <summary>Runs an action as its menu item does: asks its confirmation first, when it has one.</summary>
		public static void Execute(ActionBase action) {
			if(!string.IsNullOrEmpty(action.ConfirmationMessage)
				&& MessageBox.Show(action.ConfirmationMessage, action.Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
			try { (action as SimpleAction)?.DoExecute(); } catch(Exception e) { MessageBox.Show(e.Message, action.Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning); }
		}
	}
}

namespace DevExpress.ExpressApp.Win.SystemModule {
	public interface IModelOptionsWin : IModelOptions {
		UIType UIType { get; set; }
	}
	public class ModelOptionsWin : IModelOptionsWin {
		public UIType UIType { get; set; } = UIType.TabbedMDI;
	}
	public sealed class SystemWindowsFormsModule : ModuleBase {
		public SystemWindowsFormsModule() { RequiredModuleTypes.Add(typeof(ExpressApp.SystemModule.SystemModule)); }
	}
	/// <summary>Offers the model editor, while model editing is granted.</summary>
	public class EditModelController : WindowController {
		public EditModelController() {
			EditModelAction = new SimpleAction(this, "EditModel", "Tools") { Caption = HostTexts.Get("Edit Model") };
			EditModelAction.Execute += (s, e) => MessageBox.Show(HostTexts.Get("The model editor is not part of this build."), EditModelAction.Caption);
		}
		public SimpleAction EditModelAction { get; }
		protected override void OnActivated() {
			base.OnActivated();
			EditModelAction.Active.SetItemValue("EditModelPermission", Security.EditModelPermission.AlwaysGranted || Application.IsGranted(null, null, null, "EditModel"));
		}
	}
	/// <summary>Offers the choice of a skin; the stand-in has the one plain look.</summary>
	public class ChooseSkinController : WindowController {
		public ChooseSkinController() {
			TargetWindowType = WindowType.Main;
			ChooseSkinAction = new SimpleAction(this, "ChooseSkin", "Tools") { Caption = HostTexts.Get("Choose Skin") };
		}
		public SimpleAction ChooseSkinAction { get; }
	}
}

namespace DevExpress.ExpressApp.Win {
	public class WinApplication : XafApplication {
		System.Windows.Forms.ApplicationContext context;
		public ISplashScreen SplashScreen { get; set; }
		/// <summary>Sets up, updates the database, logs on, opens the startup window and runs the message loop until
		/// the main window is closed.</summary>
		public void Start() {
			SplashScreen?.Start();
			try {
				Setup();
				CheckCompatibility();
			} finally { SplashScreen?.Stop(); }
			if(Security != null && !new LogonForm(this).Logon()) return;
			if(ShowViewStrategy == null) ShowViewStrategy = CreateDefaultShowViewStrategy();
			context = new System.Windows.Forms.ApplicationContext();
			ShowViewStrategy.ShowStartupWindow();
			System.Windows.Forms.Application.Run(context);
		}
		internal void ExitMessageLoop() { context?.ExitThread(); }
		public ShowViewStrategyBase CreateDefaultShowViewStrategy() {
			switch((Model?.Options as IModelOptionsWin)?.UIType) {
				case UIType.TabbedMDI: return new MdiShowViewStrategy(this, MdiMode.Tabbed);
				case UIType.StandardMDI: return new MdiShowViewStrategy(this, MdiMode.Standard);
				case UIType.SingleWindowSDI: return new ShowInSingleWindowStrategy(this);
				default: return new ShowInMultipleWindowsStrategy(this);
			}
		}
		public void HandleException(Exception e) {
			Persistent.Base.Tracing.LogText(e.ToString());
			MessageBox.Show(e.Message, Title ?? ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error);
		}
	}

	/// <summary>Asks for the logon parameters (each string property; Password hidden) until the user is logged on or
	/// gives up; a refused logon shows its message and the window stays.</summary>
	public class LogonForm : Form {
		readonly XafApplication application;
		public LogonForm(XafApplication application) {
			this.application = application;
			Text = (application.Title ?? application.ApplicationName) + " - " + HostTexts.Get("Logon");
			FormBorderStyle = FormBorderStyle.FixedDialog; StartPosition = FormStartPosition.CenterScreen; MaximizeBox = MinimizeBox = false;
			var table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, Padding = new Padding(10) };
			foreach(var property in application.Security.LogonParameters.GetType().GetProperties().Where(p => p.PropertyType == typeof(string))) {
				table.Controls.Add(new Label { Text = HostTexts.Get(property.Name) + ":", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
				table.Controls.Add(new TextBox { Name = property.Name, Width = 200, UseSystemPasswordChar = property.Name == "Password", Text = (string)property.GetValue(application.Security.LogonParameters, null) });
			}
			var ok = new Button { Text = HostTexts.Get("Log On") };
			var cancel = new Button { Text = HostTexts.Get("Cancel"), DialogResult = DialogResult.Cancel };
			ok.Click += (s, e) => TryLogon();
			table.Controls.Add(ok); table.Controls.Add(cancel);
			Controls.Add(table);
			AcceptButton = ok; CancelButton = cancel;
			ClientSize = new Size(340, 130);
		}
		void TryLogon() {
			var parameters = application.Security.LogonParameters;
			foreach(var box in Controls[0].Controls.OfType<TextBox>()) parameters.GetType().GetProperty(box.Name).SetValue(parameters, box.Text, null);
			try {
				application.Logon();
				DialogResult = DialogResult.OK;
			} catch(Exception e) { MessageBox.Show(e.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning); }
		}
		public bool Logon() { return ShowDialog() == DialogResult.OK; }
	}
	public class ShowInMultipleWindowsStrategy : ShowViewStrategyBase { public ShowInMultipleWindowsStrategy(XafApplication application) : base(application) { } }
	public class ShowInSingleWindowStrategy : ShowViewStrategyBase { public ShowInSingleWindowStrategy(XafApplication application) : base(application) { } }
	public class MdiShowViewStrategy : ShowViewStrategyBase {
		public MdiShowViewStrategy(XafApplication application, MdiMode mdiMode) : base(application) { MdiMode = mdiMode; }
		public MdiMode MdiMode { get; }
	}
}
