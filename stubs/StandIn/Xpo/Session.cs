// Stand-in for the persistence layer of DevExpress.Xpo: persistent objects, collections and the session (unit of work)
// that keeps them in the SQLite file its connection string names (Mono.Data.Sqlite; values always as parameters).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.ExpressApp.DC;
using Mono.Data.Sqlite;

namespace DevExpress.Xpo {
	public abstract class PersistentBase : INotifyPropertyChanged {
		internal readonly Dictionary<string, object> Values = new Dictionary<string, object>();
		protected PersistentBase(Session session) {
			Session = session;
			if(session != null && !session.IsObjectsLoading) {
				session.RegisterNew(this);
				AfterConstruction();
			}
		}
		[Browsable(false)]
		public Session Session { get; }
		[Browsable(false)]
		public bool IsDeleted { get { return Session != null && Session.IsDeletedObject(this); } }
		public event PropertyChangedEventHandler PropertyChanged;
		public virtual void AfterConstruction() { }
		protected internal virtual void OnSaving() { }
		protected internal virtual void OnDeleting() { }
		public object GetMemberValue(string propertyName) { return ExpressionEvaluator.ReadMember(this, propertyName); }
		public void SetMemberValue(string propertyName, object value) { XafTypesInfo.Instance.FindTypeInfo(GetType()).FindMember(propertyName).SetValue(this, value); }
		protected T GetPropertyValue<T>(string propertyName) {
			object value = GetStoredValue(propertyName);
			return value == null ? default(T) : (T)value;
		}
		protected bool SetPropertyValue<T>(string propertyName, T newValue) { return SetStoredValue(propertyName, newValue); }
		internal object GetStoredValue(string name) {
			Values.TryGetValue(name, out object value);
			if(value is PendingReference pending) {
				value = Session?.GetObjectByKey(pending.Type, pending.Key);
				Values[name] = value;
			}
			return value;
		}
		internal bool SetStoredValue(string name, object value) {
			object old = GetStoredValue(name);
			if(Equals(old, value)) return false;
			Values[name] = value;
			Session?.MarkModified(this);
			OnChanged(name, old, value);
			return true;
		}
		protected virtual void OnChanged(string propertyName, object oldValue, object newValue) {
			Session?.RaiseObjectChanged(this, propertyName, oldValue, newValue);
			PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
		}
		protected XPCollection<T> GetCollection<T>(string propertyName) where T : class { return (XPCollection<T>)GetList(propertyName, typeof(T)); }
		internal IList GetList(string propertyName, Type elementType) {
			if(!Values.TryGetValue(propertyName, out object list) || list == null) {
				var member = XafTypesInfo.Instance.FindTypeInfo(GetType()).FindMember(propertyName);
				list = Activator.CreateInstance(typeof(XPCollection<>).MakeGenericType(elementType), this, member);
				Values[propertyName] = list;
			}
			return (IList)list;
		}
		public override string ToString() {
			var member = XafTypesInfo.Instance.FindTypeInfo(GetType()).DefaultMember;
			return member != null ? Convert.ToString(member.GetValue(this)) : base.ToString();
		}
	}

	/// <summary>A reference read from the database, resolved when first read.</summary>
	class PendingReference {
		public Type Type; public Guid Key;
	}

	public class XPBaseObject : PersistentBase { public XPBaseObject(Session session) : base(session) { } }
	/// <summary>
	/// XPCustomObject carries no DeferredDeletion attribute here, so its descendants are deleted
	/// outright unless they declare the attribute themselves. In XPO, XPCustomObject descendants
	/// get deferred deletion by default.
	/// </summary>
	public class XPCustomObject : XPBaseObject { public XPCustomObject(Session session) : base(session) { } }

	/// <summary>The objects at one end of an association: the elements whose reference points at the owner
	/// (one-to-many), or the owner's links (many-to-many). Adding and removing sets the reference or the link.</summary>
	public class XPCollection<T> : IList<T>, IList, IBindingList where T : class {
		readonly PersistentBase owner;
		readonly IMemberInfo member;
		public XPCollection(PersistentBase owner, IMemberInfo member) { this.owner = owner; this.member = member; }
		/// <summary>
		/// The contents are queried from the session again on every access, so Count, the indexer,
		/// Contains and enumeration each reload the objects or links. XPO's XPCollection instead
		/// loads its contents once and keeps them until it is reloaded.
		/// </summary>
		List<T> Items {
			get {
				if(owner.Session == null) return new List<T>();
				var other = member.AssociatedMemberInfo;
				if(other == null) return new List<T>();
				if(member.IsManyToMany) return owner.Session.GetLinked(owner, member).Cast<T>().ToList();
				return owner.Session.GetObjects(typeof(T), new BinaryOperator(other.Name, owner)).Cast<T>().ToList();
			}
		}
		public int Count { get { return Items.Count; } }
		public T this[int index] { get { return Items[index]; } set { throw new NotSupportedException(); } }
		public bool IsReadOnly { get { return false; } }
		public void Add(T item) {
			if(item == null || Contains(item)) return;
			if(member.IsManyToMany) owner.Session.Link(owner, member, item, true);
			else member.AssociatedMemberInfo.SetValue(item, owner);
			ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
		}
		public bool Remove(T item) {
			if(!Contains(item)) return false;
			if(member.IsManyToMany) owner.Session.Link(owner, member, item, false);
			else member.AssociatedMemberInfo.SetValue(item, null);
			ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
			return true;
		}
		public void AddRange(IEnumerable<T> items) { foreach(var item in items) Add(item); }
		public void Clear() { foreach(var item in Items) Remove(item); }
		public bool Contains(T item) { return Items.Contains(item); }
		public int IndexOf(T item) { return Items.IndexOf(item); }
		public void Insert(int index, T item) { Add(item); }
		public void RemoveAt(int index) { Remove(Items[index]); }
		public void CopyTo(T[] array, int arrayIndex) { Items.CopyTo(array, arrayIndex); }
		public IEnumerator<T> GetEnumerator() { return Items.GetEnumerator(); }
		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		object IList.this[int index] { get { return this[index]; } set { throw new NotSupportedException(); } }
		bool IList.IsFixedSize { get { return false; } }
		int IList.Add(object value) { Add((T)value); return IndexOf((T)value); }
		bool IList.Contains(object value) { return value is T t && Contains(t); }
		int IList.IndexOf(object value) { return value is T t ? IndexOf(t) : -1; }
		void IList.Insert(int index, object value) { Add((T)value); }
		void IList.Remove(object value) { if(value is T t) Remove(t); }
		bool ICollection.IsSynchronized { get { return false; } }
		object ICollection.SyncRoot { get { return this; } }
		void ICollection.CopyTo(Array array, int index) { ((ICollection)Items).CopyTo(array, index); }
		public event ListChangedEventHandler ListChanged;
		bool IBindingList.AllowNew { get { return false; } }
		bool IBindingList.AllowEdit { get { return true; } }
		bool IBindingList.AllowRemove { get { return true; } }
		bool IBindingList.SupportsChangeNotification { get { return true; } }
		bool IBindingList.SupportsSearching { get { return false; } }
		/// <summary>
		/// This stub has no sorting, and ApplySort throws NotSupportedException. XPO's XPCollection
		/// can sort, through its Sorting property and through IBindingList.
		/// </summary>
		bool IBindingList.SupportsSorting { get { return false; } }
		bool IBindingList.IsSorted { get { return false; } }
		PropertyDescriptor IBindingList.SortProperty { get { return null; } }
		ListSortDirection IBindingList.SortDirection { get { return ListSortDirection.Ascending; } }
		object IBindingList.AddNew() { throw new NotSupportedException(); }
		void IBindingList.AddIndex(PropertyDescriptor property) { }
		void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction) { throw new NotSupportedException(); }
		int IBindingList.Find(PropertyDescriptor property, object key) { return -1; }
		void IBindingList.RemoveIndex(PropertyDescriptor property) { }
		void IBindingList.RemoveSort() { }
	}

	public class ObjectChangeEventArgs : EventArgs {
		public ObjectChangeEventArgs(object obj, string propertyName, object oldValue, object newValue) { Object = obj; PropertyName = propertyName; OldValue = oldValue; NewValue = newValue; }
		public object Object { get; }
		public string PropertyName { get; }
		public object OldValue { get; }
		public object NewValue { get; }
	}

	/// <summary>A unit of work over one SQLite file: an identity map of loaded objects, new, modified and deleted
	/// objects, link changes, and CommitChanges that writes them in one transaction.</summary>
	public class Session : IDisposable {
		readonly string connectionString;
		readonly Dictionary<Guid, PersistentBase> loaded = new Dictionary<Guid, PersistentBase>();
		readonly List<PersistentBase> created = new List<PersistentBase>();
		readonly HashSet<PersistentBase> modified = new HashSet<PersistentBase>();
		readonly HashSet<PersistentBase> deleted = new HashSet<PersistentBase>();
		readonly List<Tuple<string, Guid, Guid, bool>> linkChanges = new List<Tuple<string, Guid, Guid, bool>>();
		static readonly HashSet<string> knownTables = new HashSet<string>();

		public Session(string connectionString) { this.connectionString = connectionString; }
		public bool IsObjectsLoading { get; private set; }
		public event EventHandler<ObjectChangeEventArgs> ObjectChanged;
		public string ConnectionString { get { return connectionString; } }

		internal void RegisterNew(PersistentBase obj) { created.Add(obj); }
		internal void MarkModified(PersistentBase obj) { if(!IsObjectsLoading) modified.Add(obj); }
		internal void RaiseObjectChanged(object obj, string name, object oldValue, object newValue) {
			if(!IsObjectsLoading) ObjectChanged?.Invoke(this, new ObjectChangeEventArgs(obj, name, oldValue, newValue));
		}
		public bool IsNewObject(object obj) { return obj is PersistentBase p && created.Contains(p); }
		public bool IsDeletedObject(object obj) { return obj is PersistentBase p && deleted.Contains(p); }
		public bool IsObjectModified(object obj) { return obj is PersistentBase p && (modified.Contains(p) || created.Contains(p) || deleted.Contains(p)); }
		public IEnumerable<object> GetObjectsToSave() { return created.Concat(modified).Concat(deleted).Distinct().Cast<object>().ToList(); }
		public bool HasChanges { get { return created.Count > 0 || modified.Count > 0 || deleted.Count > 0 || linkChanges.Count > 0; } }

		public static object GetKeyValue(object obj) { return obj == null ? null : ExpressionEvaluator.FindProperty(obj.GetType(), "Oid")?.GetValue(obj, null); }

		public object CreateObject(Type type) {
			var entity = XafTypesInfo.Instance.FindTypeInfo(type).EntityType ?? type;
			return Activator.CreateInstance(entity, this);
		}
		public void Delete(object obj) {
			var p = (PersistentBase)obj;
			p.OnDeleting();
			var info = XafTypesInfo.Instance.FindTypeInfo(p.GetType());
			// Aggregated persistent objects go with their owner; an aggregated value (an image) is only a column.
			foreach(var member in info.Members.Where(m => m.IsAggregated).ToList()) {
				var value = member.GetValue(p);
				foreach(var item in (value as IEnumerable ?? new[] { value }).OfType<PersistentBase>().ToList()) Delete(item);
			}
			foreach(var member in info.Members.Where(m => m.IsManyToMany).ToList())
				foreach(var item in ((IEnumerable)member.GetValue(p)).Cast<object>().ToList()) Link(p, member, item, false);
			if(created.Remove(p)) return;
			deleted.Add(p);
		}

		/// <summary>The objects of a type and its persistent descendants that fit the criteria: stored ones, as loaded
		/// into this session, and new ones not yet committed; deleted ones are left out.</summary>
		public IList GetObjects(Type type, CriteriaOperator criteria) {
			// Every stored row of each table is read, and the criteria are then checked in memory
			// against the objects. XPO turns the criteria into a SQL query instead.
			var result = new List<object>();
			foreach(var table in ConcreteTypes(type)) result.AddRange(LoadAll(table));
			result.AddRange(created.Where(type.IsInstanceOfType));
			var evaluator = new ExpressionEvaluator(criteria) { JoinSource = name => GetObjects(XafTypesInfo.Instance.FindTypeInfo(name).Type, null) };
			return result.Distinct().Where(o => !deleted.Contains((PersistentBase)o) && evaluator.Fit(o)).ToList();
		}
		public object FindObject(Type type, CriteriaOperator criteria) { return GetObjects(type, criteria).Cast<object>().FirstOrDefault(); }
		public object GetObjectByKey(Type type, object key) {
			// Every key is taken to be a Guid held in a member named Oid. XPO also allows keys of
			// other types and names.
			var guid = key is Guid g ? g : Guid.Parse(Convert.ToString(key));
			if(loaded.TryGetValue(guid, out var known)) return type.IsInstanceOfType(known) ? known : null;
			var fresh = created.FirstOrDefault(c => Equals(GetKeyValue(c), guid));
			if(fresh != null) return fresh;
			return GetObjects(type, new BinaryOperator("Oid", guid)).Cast<object>().FirstOrDefault();
		}

		/// <summary>Registered persistent classes (generated ones for domain components) that are of the type.</summary>
		static IEnumerable<ITypeInfo> ConcreteTypes(Type type) {
			var info = XafTypesInfo.Instance.FindTypeInfo(type);
			var list = XafTypesInfo.Instance.PersistentTypes.Where(t => !t.IsInterface || t.EntityType != null).Select(t => t.IsInterface ? XafTypesInfo.Instance.FindTypeInfo(t.EntityType) : t)
				.Where(t => type.IsAssignableFrom(t.Type) && !t.Type.IsAbstract).ToList();
			if(!type.IsInterface && !type.IsAbstract && info.IsPersistent && !list.Contains(info)) list.Add(info);
			return list.Distinct();
		}

		/// <summary>
		/// Only Data Source is read from the connection string, with data.db used when it is
		/// absent, and the file is always opened through Mono.Data.Sqlite. XPO chooses the data
		/// store provider named by XpoProvider.
		/// </summary>
		SqliteConnection Open() {
			var builder = new System.Data.Common.DbConnectionStringBuilder { ConnectionString = connectionString };
			string file = builder.ContainsKey("Data Source") ? Convert.ToString(builder["Data Source"]) : "data.db";
			var connection = new SqliteConnection("Data Source=" + file + ";Version=3");
			connection.Open();
			return connection;
		}
		static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }
		static IEnumerable<IMemberInfo> Columns(ITypeInfo info) { return info.Members.Where(m => m.IsPersistent && !m.IsKey); }
		static bool Deferred(ITypeInfo info) { return info.FindAttribute<DeferredDeletionAttribute>()?.Enabled == true; }

		/// <summary>Creates the table of a persistent class, and the columns it lacks.</summary>
		public void UpdateSchema(params ITypeInfo[] infos) {
			using(var connection = Open()) foreach(var info in infos) EnsureTable(connection, info);
		}
		void EnsureTable(SqliteConnection connection, ITypeInfo info) {
			string key = connectionString + "|" + info.TableName;
			lock(knownTables) if(knownTables.Contains(key)) return;
			// Each table gets only Oid, GCRecord and the member columns. XPO also adds an
			// OptimisticLockField column to classes that use optimistic locking, which is on by
			// default.
			Execute(connection, "CREATE TABLE IF NOT EXISTS " + Quote(info.TableName) + " (\"Oid\" TEXT PRIMARY KEY, \"GCRecord\" INTEGER)");
			var existing = new HashSet<string>();
			using(var command = new SqliteCommand("PRAGMA table_info(" + Quote(info.TableName) + ")", connection))
			using(var reader = command.ExecuteReader()) while(reader.Read()) existing.Add(reader.GetString(1));
			foreach(var member in Columns(info).Where(m => !existing.Contains(m.Name)))
				Execute(connection, "ALTER TABLE " + Quote(info.TableName) + " ADD COLUMN " + Quote(member.Name) + " " + SqlType(member));
			foreach(var member in info.Members.Where(m => m.IsManyToMany))
				Execute(connection, "CREATE TABLE IF NOT EXISTS " + Quote(LinkTable(member)) + " (\"Left\" TEXT, \"Right\" TEXT, PRIMARY KEY(\"Left\", \"Right\"))");
			lock(knownTables) knownTables.Add(key);
		}
		static string SqlType(IMemberInfo member) {
			var type = member.Converter?.StorageType ?? Nullable.GetUnderlyingType(member.MemberType) ?? member.MemberType;
			if(type == typeof(byte[])) return "BLOB";
			if(type == typeof(bool) || type.IsEnum || type == typeof(int) || type == typeof(long) || type == typeof(short) || type == typeof(byte)) return "INTEGER";
			if(type == typeof(double) || type == typeof(float)) return "REAL";
			return "TEXT";
		}
		static void Execute(SqliteConnection connection, string sql, params object[] parameters) {
			using(var command = new SqliteCommand(sql, connection)) {
				for(int i = 0; i < parameters.Length; i++) command.Parameters.AddWithValue("@p" + i, parameters[i] ?? DBNull.Value);
				command.ExecuteNonQuery();
			}
		}

		IEnumerable<PersistentBase> LoadAll(ITypeInfo info) {
			var result = new List<PersistentBase>();
			using(var connection = Open()) {
				EnsureTable(connection, info);
				var columns = Columns(info).ToList();
				string sql = "SELECT \"Oid\"" + string.Concat(columns.Select(c => ", " + Quote(c.Name))) + " FROM " + Quote(info.TableName) + " WHERE \"GCRecord\" IS NULL";
				using(var command = new SqliteCommand(sql, connection))
				using(var reader = command.ExecuteReader()) {
					while(reader.Read()) {
						var oid = Guid.Parse(reader.GetString(0));
						if(loaded.TryGetValue(oid, out var known)) { result.Add(known); continue; }
						IsObjectsLoading = true;
						try {
							var obj = (PersistentBase)Activator.CreateInstance(info.Type, this);
							obj.Values["Oid"] = oid;
							for(int i = 0; i < columns.Count; i++) obj.Values[columns[i].Name] = FromDb(columns[i], reader.IsDBNull(i + 1) ? null : reader.GetValue(i + 1));
							loaded[oid] = obj;
							result.Add(obj);
						} finally { IsObjectsLoading = false; }
					}
				}
			}
			return result;
		}
		static object FromDb(IMemberInfo member, object value) {
			var converter = member.Converter;
			if(converter != null) return converter.ConvertFromStorageType(value == null ? null : ChangeType(value, converter.StorageType));
			if(value == null) return null;
			if(member.MemberTypeInfo != null && (member.MemberTypeInfo.IsPersistent || member.MemberTypeInfo.IsInterface))
				return new PendingReference { Type = member.MemberType, Key = Guid.Parse(Convert.ToString(value)) };
			return ChangeType(value, member.MemberType);
		}
		static object ChangeType(object value, Type type) {
			type = Nullable.GetUnderlyingType(type) ?? type;
			if(type.IsInstanceOfType(value)) return value;
			if(type == typeof(Guid)) return Guid.Parse(Convert.ToString(value));
			if(type == typeof(Type)) return XafTypesInfo.Instance.FindTypeInfo(Convert.ToString(value))?.Type;
			if(type.IsEnum) return Enum.ToObject(type, Convert.ToInt64(value));
			if(type == typeof(DateTime)) return DateTime.Parse(Convert.ToString(value), CultureInfo.InvariantCulture);
			if(type == typeof(decimal)) return decimal.Parse(Convert.ToString(value, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
			return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
		}
		static object ToDb(IMemberInfo member, PersistentBase obj) {
			object value = obj.Values.TryGetValue(member.Name, out var v) ? v : null;
			if(value is PendingReference pending) return pending.Key.ToString();
			var converter = member.Converter;
			if(converter != null) value = converter.ConvertToStorageType(value);
			switch(value) {
				case null: return null;
				case PersistentBase reference: return Convert.ToString(GetKeyValue(reference));
				case Guid g: return g.ToString();
				case Type t: return t.FullName;
				case Enum e: return Convert.ToInt64(e);
				case DateTime d: return d.ToString("o", CultureInfo.InvariantCulture);
				case decimal m: return m.ToString(CultureInfo.InvariantCulture);
				default: return value;
			}
		}

		static string LinkTable(IMemberInfo member) {
			var other = member.AssociatedMemberInfo;
			string a = member.Owner.TableName + "." + member.Name, b = other.Owner.TableName + "." + other.Name;
			return string.CompareOrdinal(a, b) <= 0 ? a + "|" + b : b + "|" + a;
		}
		static bool IsLeft(IMemberInfo member) {
			var other = member.AssociatedMemberInfo;
			return string.CompareOrdinal(member.Owner.TableName + "." + member.Name, other.Owner.TableName + "." + other.Name) <= 0;
		}
		static IMemberInfo EntityMember(object owner, IMemberInfo member) { return XafTypesInfo.Instance.FindTypeInfo(owner.GetType()).FindMember(member.Name); }
		internal IEnumerable<object> GetLinked(PersistentBase owner, IMemberInfo member) {
			member = EntityMember(owner, member);
			string table = LinkTable(member);
			bool left = IsLeft(member);
			var ownerKey = (Guid)GetKeyValue(owner);
			var keys = new List<Guid>();
			if(!created.Contains(owner)) {
				using(var connection = Open()) {
					EnsureTable(connection, XafTypesInfo.Instance.FindTypeInfo(owner.GetType()));
					using(var command = new SqliteCommand("SELECT " + (left ? "\"Right\"" : "\"Left\"") + " FROM " + Quote(table) + " WHERE " + (left ? "\"Left\"" : "\"Right\"") + " = @p0", connection)) {
						command.Parameters.AddWithValue("@p0", ownerKey.ToString());
						using(var reader = command.ExecuteReader()) while(reader.Read()) keys.Add(Guid.Parse(reader.GetString(0)));
					}
				}
			}
			foreach(var change in linkChanges.Where(c => c.Item1 == table)) {
				Guid mine = left ? change.Item2 : change.Item3, theirs = left ? change.Item3 : change.Item2;
				if(mine != ownerKey) continue;
				if(change.Item4) { if(!keys.Contains(theirs)) keys.Add(theirs); } else keys.Remove(theirs);
			}
			return keys.Select(k => GetObjectByKey(member.ListElementType, k)).Where(o => o != null && !deleted.Contains((PersistentBase)o)).ToList();
		}
		internal void Link(PersistentBase owner, IMemberInfo member, object item, bool add) {
			member = EntityMember(owner, member);
			Guid a = (Guid)GetKeyValue(owner), b = (Guid)GetKeyValue(item);
			linkChanges.Add(Tuple.Create(LinkTable(member), IsLeft(member) ? a : b, IsLeft(member) ? b : a, add));
			MarkModified(owner);
		}

		/// <summary>Writes new, modified and deleted objects and link changes in one transaction.</summary>
		public virtual void CommitChanges() {
			foreach(var obj in created.Concat(modified).Where(o => !deleted.Contains(o)).ToList()) obj.OnSaving();
			using(var connection = Open())
			using(var transaction = connection.BeginTransaction()) {
				foreach(var obj in created.Concat(modified).Concat(deleted).Distinct())
					EnsureTable(connection, XafTypesInfo.Instance.FindTypeInfo(obj.GetType()));
				foreach(var obj in deleted) {
					var info = XafTypesInfo.Instance.FindTypeInfo(obj.GetType());
					string key = Convert.ToString(GetKeyValue(obj));
					if(Deferred(info)) Execute(connection, "UPDATE " + Quote(info.TableName) + " SET \"GCRecord\" = @p0 WHERE \"Oid\" = @p1", new Random().Next(1, int.MaxValue), key);
					else Execute(connection, "DELETE FROM " + Quote(info.TableName) + " WHERE \"Oid\" = @p0", key);
				}
				foreach(var obj in created.Concat(modified).Distinct().Where(o => !deleted.Contains(o))) {
					var info = XafTypesInfo.Instance.FindTypeInfo(obj.GetType());
					var columns = Columns(info).ToList();
					var values = new object[] { Convert.ToString(GetKeyValue(obj)) }.Concat(columns.Select(c => ToDb(c, obj))).ToArray();
					Execute(connection, "INSERT OR REPLACE INTO " + Quote(info.TableName) + " (\"Oid\"" + string.Concat(columns.Select(c => ", " + Quote(c.Name)))
						+ ") VALUES (@p0" + string.Concat(columns.Select((c, i) => ", @p" + (i + 1))) + ")", values);
				}
				foreach(var change in linkChanges) {
					if(change.Item4) Execute(connection, "INSERT OR IGNORE INTO " + Quote(change.Item1) + " (\"Left\", \"Right\") VALUES (@p0, @p1)", change.Item2.ToString(), change.Item3.ToString());
					else Execute(connection, "DELETE FROM " + Quote(change.Item1) + " WHERE \"Left\" = @p0 AND \"Right\" = @p1", change.Item2.ToString(), change.Item3.ToString());
				}
				transaction.Commit();
			}
			foreach(var obj in created) loaded[(Guid)GetKeyValue(obj)] = obj;
			foreach(var obj in deleted) loaded.Remove((Guid)GetKeyValue(obj));
			created.Clear(); modified.Clear(); deleted.Clear(); linkChanges.Clear();
		}
		/// <summary>Forgets every change and every loaded object.</summary>
		public void RollbackTransaction() {
			created.Clear(); modified.Clear(); deleted.Clear(); linkChanges.Clear(); loaded.Clear();
		}
		/// <summary>
		/// Dispose does nothing here, so the session and its objects stay usable afterwards. XPO's
		/// Session cannot be used once it has been disposed.
		/// </summary>
		public void Dispose() { }
	}

	/// <summary>
	/// UnitOfWork adds nothing here because Session itself holds every change until CommitChanges.
	/// In XPO, a plain Session writes an object when Save is called on it.
	/// </summary>
	public class UnitOfWork : Session {
		public UnitOfWork(string connectionString) : base(connectionString) { }
	}
}
