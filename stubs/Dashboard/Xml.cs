// Stand-in for the dashboard library's XML plumbing: value conversion, the change-reporting and named item
// collections, the repository that saves and recreates data sources by element name, and the range state.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using DevExpress.DashboardCommon.Native;

namespace DevExpress.DashboardCommon.Native {
	public static class XmlHelper {
		const string xmlValue = "Value";
		const string xmlValues = "Values";
		const string xmlType = "Type";
		public static string GetAttributeValue(XElement element, string name) {
			return (string)element.Attribute(name);
		}
		public static string ToString(object value) {
			return value is DateTime ? ((DateTime)value).ToString("o", CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
		}
		public static T FromString<T>(string text) {
			return (T)FromString(typeof(T), text);
		}
		public static object FromString(Type type, string text) {
			if(type.IsEnum)
				return Enum.Parse(type, text);
			if(type == typeof(DateTime))
				return DateTime.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
			return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
		}
		// A value with its type, so it reads back as the same type: <name Type="System.Int32" Value="5"/>.
		public static XElement ValueToXml(string name, object value) {
			var element = new XElement(name);
			if(value != null)
				element.Add(new XAttribute(xmlType, value.GetType().FullName), new XAttribute(xmlValue, ToString(value)));
			return element;
		}
		public static object ValueFromXml(XElement element) {
			string type = GetAttributeValue(element, xmlType);
			return type == null ? null : FromString(Type.GetType(type, true), GetAttributeValue(element, xmlValue));
		}
		public static void SaveValuesToXml(XElement owner, List<object> values, string name) {
			if(values.Count > 0)
				owner.Add(new XElement(name, values.Select(value => ValueToXml(xmlValue, value))));
		}
		public static void SaveValuesToXml(XElement owner, List<object[]> values, string name) {
			if(values.Count > 0)
				owner.Add(new XElement(name, values.Select(row => new XElement(xmlValues, row.Select(value => ValueToXml(xmlValue, value))))));
		}
		public static void LoadValuesFromXml(XElement owner, List<object> values, string name) {
			XElement element = owner.Element(name);
			if(element != null)
				values.AddRange(element.Elements(xmlValue).Select(ValueFromXml));
		}
		public static void LoadValuesFromXml(XElement owner, List<object[]> values, string name) {
			XElement element = owner.Element(name);
			if(element != null)
				values.AddRange(element.Elements(xmlValues).Select(row => row.Elements(xmlValue).Select(ValueFromXml).ToArray()));
		}
	}

	public class NotifyingCollectionChangedEventArgs<T> : EventArgs {
		public IEnumerable<T> AddedItems { get; private set; }
		public IEnumerable<T> RemovedItems { get; private set; }
		public NotifyingCollectionChangedEventArgs(IEnumerable<T> added, IEnumerable<T> removed) {
			AddedItems = added;
			RemovedItems = removed;
		}
	}
	// A collection that reports the items each change adds and removes.
	public class NotifyingCollection<T> : Collection<T> {
		public event EventHandler<NotifyingCollectionChangedEventArgs<T>> CollectionChanged;
		public void AddRange(IEnumerable<T> items) {
			foreach(T item in items.ToList())
				Add(item);
		}
		public void ForEach(Action<T> action) {
			foreach(T item in this.ToList())
				action(item);
		}
		protected override void InsertItem(int index, T item) {
			base.InsertItem(index, item);
			RaiseChanged(new[] { item }, new T[0]);
		}
		protected override void SetItem(int index, T item) {
			T old = this[index];
			base.SetItem(index, item);
			RaiseChanged(new[] { item }, new[] { old });
		}
		protected override void RemoveItem(int index) {
			T old = this[index];
			base.RemoveItem(index);
			RaiseChanged(new T[0], new[] { old });
		}
		protected override void ClearItems() {
			T[] old = this.ToArray();
			base.ClearItems();
			RaiseChanged(new T[0], old);
		}
		void RaiseChanged(T[] added, T[] removed) {
			CollectionChanged?.Invoke(this, new NotifyingCollectionChangedEventArgs<T>(added, removed));
		}
	}

	public interface ISupportXmlSerialization {
		void SaveToXml(XElement element);
		void LoadFromXml(XElement element);
	}
	// Items are saved under the element name their type was registered with and recreated from it.
	public class XmlRepository<T> where T : class, ISupportXmlSerialization {
		readonly Dictionary<string, Func<T>> creators = new Dictionary<string, Func<T>>();
		readonly Dictionary<Type, string> names = new Dictionary<Type, string>();
		public void Register<TItem>(string xmlName) where TItem : T, new() {
			creators[xmlName] = () => new TItem();
			names[typeof(TItem)] = xmlName;
		}
		public XElement SaveToXml(T item) {
			var element = new XElement(names[item.GetType()]);
			item.SaveToXml(element);
			return element;
		}
		public T LoadFromXml(XElement element) {
			T item = creators[element.Name.LocalName]();
			item.LoadFromXml(element);
			return item;
		}
	}
	public static class XmlRepository {
		public static readonly XmlRepository<IDashboardDataSource> DataSourceRepository = new XmlRepository<IDashboardDataSource>();
	}
	public class RepositoryItemListXmlSerializer<T> where T : class, ISupportXmlSerialization {
		readonly string xmlName;
		readonly XmlRepository<T> repository;
		public RepositoryItemListXmlSerializer(string xmlName, XmlRepository<T> repository) {
			this.xmlName = xmlName;
			this.repository = repository;
		}
		public void SaveToXml(XElement owner, IEnumerable<T> items) {
			owner.Add(new XElement(xmlName, items.Select(repository.SaveToXml)));
		}
		public IEnumerable<T> LoadFromXml(XElement owner) {
			XElement element = owner.Element(xmlName);
			return element == null ? Enumerable.Empty<T>() : element.Elements().Select(repository.LoadFromXml).ToList();
		}
	}
	// Items found by their name; the derived collection says which name.
	public abstract class NamedItemCollection<T> : NotifyingCollection<T> where T : class, ISupportXmlSerialization {
		protected RepositoryItemListXmlSerializer<T> XmlSerializer { get; set; }
		protected abstract string GetName(T item);
		public T this[string name] { get { return this.FirstOrDefault(item => GetName(item) == name); } }
		public void SaveToXml(XElement owner) { XmlSerializer.SaveToXml(owner, this); }
		public void LoadFromXml(XElement owner) { AddRange(XmlSerializer.LoadFromXml(owner)); }
	}
	public static class ExtractDataSourceHelper {
		public static XElement SerializeDataSource(IDashboardDataSource dataSource) {
			return XmlRepository.DataSourceRepository.SaveToXml(dataSource);
		}
		public static IDashboardDataSource DeserializeDataSource(XElement element) {
			return XmlRepository.DataSourceRepository.LoadFromXml(element);
		}
	}
}

namespace DevExpress.DashboardCommon {
	public interface IDashboardDataSource : ISupportXmlSerialization {
		string ComponentName { get; set; }
	}
	// The selected range of a range filter; empty while neither end is set.
	public class RangeFilterState {
		const string xmlMinimum = "Minimum";
		const string xmlMaximum = "Maximum";
		public object Minimum { get; set; }
		public object Maximum { get; set; }
		public bool IsEmpty { get { return Minimum == null && Maximum == null; } }
		public void SaveToXml(XElement element) {
			element.Add(XmlHelper.ValueToXml(xmlMinimum, Minimum), XmlHelper.ValueToXml(xmlMaximum, Maximum));
		}
		public void LoadFromXml(XElement element) {
			XElement minimum = element.Element(xmlMinimum), maximum = element.Element(xmlMaximum);
			Minimum = minimum == null ? null : XmlHelper.ValueFromXml(minimum);
			Maximum = maximum == null ? null : XmlHelper.ValueFromXml(maximum);
		}
	}
}
