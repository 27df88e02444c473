// Stand-in for the object space of DevExpress.ExpressApp (IObjectSpace, and XPObjectSpace over a Session).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.DC;
using DevExpress.Xpo;

namespace DevExpress.ExpressApp {
	public class ObjectChangedEventArgs : EventArgs {
		public ObjectChangedEventArgs(object obj, string propertyName, object oldValue, object newValue) { Object = obj; PropertyName = propertyName; OldValue = oldValue; NewValue = newValue; }
		public object Object { get; }
		public string PropertyName { get; }
		public object OldValue { get; }
		public object NewValue { get; }
	}

	public interface IObjectSpace : IDisposable {
		ITypesInfo TypesInfo { get; }
		T CreateObject<T>();
		object CreateObject(Type type);
		T FindObject<T>(CriteriaOperator criteria);
		object FindObject(Type type, CriteriaOperator criteria);
		IList<T> GetObjects<T>(CriteriaOperator criteria);
		IList<T> GetObjects<T>();
		IList GetObjects(Type type, CriteriaOperator criteria);
		IList GetObjects(Type type);
		T GetObject<T>(T obj);
		object GetObject(object obj);
		T GetObjectByKey<T>(object key);
		object GetObjectByKey(Type type, object key);
		object GetKeyValue(object obj);
		string GetObjectHandle(object obj);
		object GetObjectByHandle(string handle);
		bool Contains(object obj);
		void Delete(object obj);
		void CommitChanges();
		void Rollback();
		void Refresh();
		bool IsModified { get; }
		bool IsNewObject(object obj);
		bool IsDeletedObject(object obj);
		IList ModifiedObjects { get; }
		bool IsDisposed { get; }
		void SetModified(object obj);
		event EventHandler<CancelEventArgs> Committing;
		event EventHandler Committed;
		event EventHandler<CancelEventArgs> RollingBack;
		event EventHandler<CancelEventArgs> Refreshing;
		event EventHandler<ObjectChangedEventArgs> ObjectChanged;
		event EventHandler Disposed;
	}

	public interface IObjectSpaceProvider {
		string ConnectionString { get; }
		IObjectSpace CreateObjectSpace();
		Xpo.EntityStore EntityStore { get; }
		void UpdateSchema();
	}
}

namespace DevExpress.ExpressApp.Xpo {
	public class XPObjectSpace : IObjectSpace {
		static readonly System.Runtime.CompilerServices.ConditionalWeakTable<Session, XPObjectSpace> spaces = new System.Runtime.CompilerServices.ConditionalWeakTable<Session, XPObjectSpace>();
		/// <summary>
		/// The typesInfo and typeInfoSource arguments are ignored, and TypesInfo below always
		/// answers XafTypesInfo.Instance, whereas XAF's XPObjectSpace keeps and uses the types info
		/// it is given; only createUnitOfWork is used, called once to make this space's session.
		/// </summary>
		public XPObjectSpace(ITypesInfo typesInfo, XpoTypeInfoSource typeInfoSource, Func<UnitOfWork> createUnitOfWork) : this(createUnitOfWork()) { }
		public XPObjectSpace(UnitOfWork session) {
			Session = session;
			spaces.Remove(session); spaces.Add(session, this);
			session.ObjectChanged += (s, e) => ObjectChanged?.Invoke(this, new ObjectChangedEventArgs(e.Object, e.PropertyName, e.OldValue, e.NewValue));
		}
		public UnitOfWork Session { get; }
		/// <summary>The object space whose session holds the object.</summary>
		public static IObjectSpace FindObjectSpaceByObject(object obj) {
			return obj is PersistentBase p && p.Session != null && spaces.TryGetValue(p.Session, out var space) ? space : null;
		}
		public ITypesInfo TypesInfo { get { return XafTypesInfo.Instance; } }
		public T CreateObject<T>() { return (T)CreateObject(typeof(T)); }
		public object CreateObject(Type type) { return Session.CreateObject(type); }
		public T FindObject<T>(CriteriaOperator criteria) { return (T)FindObject(typeof(T), criteria); }
		public object FindObject(Type type, CriteriaOperator criteria) { return Session.FindObject(type, criteria); }
		public IList<T> GetObjects<T>(CriteriaOperator criteria) { return GetObjects(typeof(T), criteria).Cast<T>().ToList(); }
		public IList<T> GetObjects<T>() { return GetObjects<T>(null); }
		public IList GetObjects(Type type, CriteriaOperator criteria) { return Session.GetObjects(type, criteria); }
		public IList GetObjects(Type type) { return GetObjects(type, null); }
		public T GetObject<T>(T obj) { return (T)GetObject((object)obj); }
		public object GetObject(object obj) {
			if(obj == null) return null;
			if(obj is PersistentBase p && p.Session == Session) return obj;
			return Session.GetObjectByKey(obj.GetType(), GetKeyValue(obj));
		}
		public T GetObjectByKey<T>(object key) { return (T)GetObjectByKey(typeof(T), key); }
		public object GetObjectByKey(Type type, object key) { return Session.GetObjectByKey(type, key); }
		public object GetKeyValue(object obj) { return DevExpress.Xpo.Session.GetKeyValue(obj); }
		public string GetObjectHandle(object obj) { return XafTypesInfo.Instance.FindTypeInfo(obj.GetType()).TableName + "(" + GetKeyValue(obj) + ")"; }
		public object GetObjectByHandle(string handle) {
			int open = handle.LastIndexOf('(');
			var info = XafTypesInfo.Instance.PersistentTypes.First(t => t.TableName == handle.Substring(0, open));
			return GetObjectByKey(info.EntityType ?? info.Type, handle.Substring(open + 1, handle.Length - open - 2));
		}
		public bool Contains(object obj) { return obj is PersistentBase p && p.Session == Session; }
		public void Delete(object obj) { Session.Delete(obj); }
		public void CommitChanges() {
			var args = new CancelEventArgs();
			Committing?.Invoke(this, args);
			if(args.Cancel) return;
			Session.CommitChanges();
			Committed?.Invoke(this, EventArgs.Empty);
		}
		public void Rollback() {
			var args = new CancelEventArgs();
			RollingBack?.Invoke(this, args);
			if(!args.Cancel) Session.RollbackTransaction();
		}
		/// <summary>
		/// After the Refreshing event this stub only rolls back the unit of work; XAF's Refresh
		/// also reloads the object space's objects from the database, which nothing here does.
		/// </summary>
		public void Refresh() {
			var args = new CancelEventArgs();
			Refreshing?.Invoke(this, args);
			if(!args.Cancel) Session.RollbackTransaction();
		}
		public bool IsModified { get { return Session.HasChanges; } }
		public bool IsNewObject(object obj) { return Session.IsNewObject(obj); }
		public bool IsDeletedObject(object obj) { return Session.IsDeletedObject(obj); }
		public IList ModifiedObjects { get { return Session.GetObjectsToSave().ToList(); } }
		public void SetModified(object obj) { if(obj is PersistentBase p) Session.MarkModified(p); }
		public bool IsDisposed { get; private set; }
		public void Dispose() {
			if(IsDisposed) return;
			IsDisposed = true;
			Session.Dispose();
			Disposed?.Invoke(this, EventArgs.Empty);
		}
		public event EventHandler<CancelEventArgs> Committing;
		public event EventHandler Committed;
		public event EventHandler<CancelEventArgs> RollingBack;
		public event EventHandler<CancelEventArgs> Refreshing;
		public event EventHandler<ObjectChangedEventArgs> ObjectChanged;
		public event EventHandler Disposed;
	}

	public class XPObjectSpaceProvider : IObjectSpaceProvider {
		/// <summary>
		/// The connection argument is dropped, so every object space opens its UnitOfWork from the
		/// connection string alone, whereas XAF's provider works over a connection it is given.
		/// </summary>
		public XPObjectSpaceProvider(string connectionString, System.Data.IDbConnection connection) { ConnectionString = connectionString; }
		public XPObjectSpaceProvider(string connectionString) : this(connectionString, null) { }
		public string ConnectionString { get; }
		public EntityStore EntityStore { get; } = new EntityStore();
		public IObjectSpace CreateObjectSpace() { return new XPObjectSpace(new UnitOfWork(ConnectionString)); }
		/// <summary>Creates the tables of the registered entities and persistent classes.</summary>
		public void UpdateSchema() {
			var infos = XafTypesInfo.Instance.PersistentTypes.Where(t => !t.IsInterface || t.EntityType != null).Select(t => t.IsInterface ? XafTypesInfo.Instance.FindTypeInfo(t.EntityType) : t).Where(t => !t.Type.IsAbstract).ToArray();
			new UnitOfWork(ConnectionString).UpdateSchema(infos);
		}
	}

	/// <summary>The version of each module that last updated the database.</summary>
	public class ModuleInfo : DevExpress.Persistent.BaseImpl.BaseObject {
		public ModuleInfo(Session session) : base(session) { }
		public string Name { get { return GetPropertyValue<string>("Name"); } set { SetPropertyValue("Name", value); } }
		public string Version { get { return GetPropertyValue<string>("Version"); } set { SetPropertyValue("Version", value); } }
	}
}
