// Stand-in for the application host of DevExpress.ExpressApp: modules, module updaters and the application's
// Setup (modules, entities, types info, object spaces) and database update; plus the plain module stand-ins.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Updating;
using DevExpress.ExpressApp.Xpo;

namespace DevExpress.ExpressApp {
	public enum DatabaseUpdateMode { Never, UpdateDatabaseAlways, UpdateOldDatabase }

	public class ModuleBase : Component {
		public ModuleBase() {
			RequiredModuleTypes = new List<Type>();
			AdditionalExportedTypes = new List<Type>();
			AdditionalControllerTypes = new List<Type>();
		}
		public List<Type> RequiredModuleTypes { get; }
		public List<Type> AdditionalExportedTypes { get; }
		public List<Type> AdditionalControllerTypes { get; }
		public XafApplication Application { get; private set; }
		public virtual Version Version { get { return GetType().Assembly.GetName().Version; } }
		/// <summary>Registers the module's exported persistent types.</summary>
		public virtual void Setup(XafApplication application) {
			Application = application;
			foreach(var type in AdditionalExportedTypes) XafTypesInfo.Instance.FindTypeInfo(type);
			foreach(var type in GetType().Assembly.GetExportedTypes().Where(t => typeof(DevExpress.Xpo.PersistentBase).IsAssignableFrom(t) && !t.IsAbstract))
				XafTypesInfo.Instance.FindTypeInfo(type);
		}
		public virtual void CustomizeTypesInfo(ITypesInfo typesInfo) { }
		/// <summary>Changes the navigation (the groups under items) once the user is logged on.</summary>
		public virtual void UpdateNavigation(Model.Core.ModelNode items) { }
		public virtual IEnumerable<ModuleUpdater> GetModuleUpdaters(IObjectSpace objectSpace, Version versionFromDB) { return new ModuleUpdater[0]; }
		/// <summary>The public controllers of the module's assembly, and those it adds.</summary>
		public virtual IEnumerable<Type> GetControllerTypes() {
			return GetType().Assembly.GetExportedTypes().Where(t => typeof(Controller).IsAssignableFrom(t) && !t.IsAbstract && !t.ContainsGenericParameters
				&& t.GetConstructor(Type.EmptyTypes) != null).Concat(AdditionalControllerTypes).Distinct();
		}
		/// <summary>Property editors of the module's assembly, registered for an alias or a member type.</summary>
		public virtual IEnumerable<Type> GetEditorTypes() {
			return GetType().Assembly.GetExportedTypes().Where(t => t.IsDefined(typeof(Editors.PropertyEditorAttribute), false));
		}
	}

	public class ObjectSpaceCreatedEventArgs : EventArgs {
		public ObjectSpaceCreatedEventArgs(IObjectSpace objectSpace) { ObjectSpace = objectSpace; }
		public IObjectSpace ObjectSpace { get; }
	}

	public abstract partial class XafApplication : Component {
		readonly List<ModuleBase> modules = new List<ModuleBase>();
		bool isSetup;
		protected XafApplication() { DatabaseUpdateMode = DatabaseUpdateMode.UpdateOldDatabase; }
		public IList<ModuleBase> Modules { get { return modules; } }
		public string ApplicationName { get; set; }
		public string ConnectionString { get; set; }
		public DatabaseUpdateMode DatabaseUpdateMode { get; set; }
		public ITypesInfo TypesInfo { get { return XafTypesInfo.Instance; } }
		public IObjectSpaceProvider ObjectSpaceProvider { get; private set; }
		public event EventHandler<ObjectSpaceCreatedEventArgs> ObjectSpaceCreated;
		public event EventHandler SetupComplete;

		/// <summary>Collects the modules with the ones they require (these first), sets each up, lets each customize
		/// the types info, generates the entity classes, and prepares the object space provider.</summary>
		public void Setup() {
			if(isSetup) return;
			var ordered = new List<ModuleBase>();
			foreach(var module in modules.ToList()) AddWithRequired(module, ordered);
			modules.Clear(); modules.AddRange(ordered);
			foreach(var module in modules) module.Setup(this);
			foreach(var module in modules) module.CustomizeTypesInfo(XafTypesInfo.Instance);
			XafTypesInfo.Instance.GenerateEntities();
			ObjectSpaceProvider = new XPObjectSpaceProvider(ConnectionString);
			isSetup = true;
			OnSetupCompleteCore();
			OnSetupComplete();
			SetupComplete?.Invoke(this, EventArgs.Empty);
		}
		protected virtual void OnSetupComplete() { }
		void AddWithRequired(ModuleBase module, List<ModuleBase> ordered) {
			if(ordered.Any(m => m.GetType() == module.GetType())) return;
			foreach(var type in module.RequiredModuleTypes)
				AddWithRequired(modules.FirstOrDefault(m => m.GetType() == type) ?? (ModuleBase)Activator.CreateInstance(type), ordered);
			ordered.Add(module);
		}
		public IObjectSpace CreateObjectSpace() {
			var objectSpace = ObjectSpaceProvider.CreateObjectSpace();
			OnObjectSpaceCreated(objectSpace);
			return objectSpace;
		}
		public IObjectSpace CreateObjectSpace(Type objectType) { return CreateObjectSpace(); }
		protected virtual void OnObjectSpaceCreated(IObjectSpace objectSpace) { ObjectSpaceCreated?.Invoke(this, new ObjectSpaceCreatedEventArgs(objectSpace)); }

		/// <summary>Updates the database as DatabaseUpdateMode says: always, or never.</summary>
		public virtual void CheckCompatibility() {
			// Only UpdateDatabaseAlways does anything. UpdateOldDatabase, which the constructor
			// sets as the default, never updates or checks here, and Never reports nothing. XAF
			// compares the module versions stored in the database and updates an older database in
			// UpdateOldDatabase mode.
			if(DatabaseUpdateMode == DatabaseUpdateMode.UpdateDatabaseAlways) UpdateDatabase();
		}
		/// <summary>Creates the tables, then runs each module's updaters (before and after the schema update) with the
		/// version the database holds for the module, and stores the modules' versions.</summary>
		public void UpdateDatabase() {
			ObjectSpaceProvider.UpdateSchema();
			using(var objectSpace = CreateObjectSpace()) {
				var updaters = new List<ModuleUpdater>();
				foreach(var module in modules) {
					var info = objectSpace.FindObject<ModuleInfo>(new BinaryOperator("Name", module.GetType().FullName));
					updaters.AddRange(module.GetModuleUpdaters(objectSpace, info == null ? new Version(0, 0, 0, 0) : new Version(info.Version)));
				}
				// UpdateDatabaseBeforeUpdateSchema runs here after UpdateSchema has already built
				// the tables. XAF calls it before the schema update.
				foreach(var updater in updaters) updater.UpdateDatabaseBeforeUpdateSchema();
				foreach(var updater in updaters) updater.UpdateDatabaseAfterUpdateSchema();
				foreach(var module in modules) {
					var info = objectSpace.FindObject<ModuleInfo>(new BinaryOperator("Name", module.GetType().FullName)) ?? objectSpace.CreateObject<ModuleInfo>();
					info.Name = module.GetType().FullName;
					info.Version = module.Version.ToString();
				}
				objectSpace.CommitChanges();
			}
		}
	}
}

namespace DevExpress.ExpressApp.Updating {
	public class ModuleUpdater {
		public ModuleUpdater(IObjectSpace objectSpace, Version currentDBVersion) { ObjectSpace = objectSpace; CurrentDBVersion = currentDBVersion; }
		protected IObjectSpace ObjectSpace { get; }
		protected Version CurrentDBVersion { get; }
		public virtual void UpdateDatabaseBeforeUpdateSchema() { }
		public virtual void UpdateDatabaseAfterUpdateSchema() { }
	}
}

namespace DevExpress.ExpressApp.SystemModule {
	public sealed class SystemModule : ModuleBase {
		public SystemModule() {
			AdditionalExportedTypes.Add(typeof(Persistent.BaseImpl.ModelDifference));
			AdditionalExportedTypes.Add(typeof(Persistent.BaseImpl.ModelDifferenceAspect));
		}
	}
}
namespace DevExpress.ExpressApp.AuditTrail {
	public sealed class AuditTrailModule : ModuleBase { }
}
namespace DevExpress.ExpressApp.CloneObject {
	public sealed class CloneObjectModule : ModuleBase { }
}
namespace DevExpress.ExpressApp.ConditionalAppearance {
	public sealed class ConditionalAppearanceModule : ModuleBase { }
}
namespace DevExpress.ExpressApp.ViewVariantsModule {
	public sealed class ViewVariantsModule : ModuleBase { }
}
