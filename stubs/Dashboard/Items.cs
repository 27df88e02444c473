// Stand-in for the dashboard library's item model: the dashboard item and data item bases, dimensions and
// measures with their repository and collections, data descriptions, the data query and metadata builders,
// the view-model bases and the localizer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using DevExpress.DashboardCommon.DataProcessing;
using DevExpress.DashboardCommon.Native;
using DevExpress.DashboardCommon.ViewModel;

namespace DevExpress.DashboardCommon {
	public enum ChangeReason { ClientData, DataItems }
	public enum ItemKind { Dimension, Measure }
	public class ChangedEventArgs : EventArgs {
		public ChangedEventArgs(ChangeReason reason) { Reason = reason; }
		public ChangeReason Reason { get; }
	}
	public abstract class DataItem {
		protected DataItem(string dataMember) { DataMember = dataMember; }
		public string DataMember { get; set; }
		public string UniqueName { get; internal set; }
	}
	public class Dimension : DataItem {
		public Dimension(string dataMember = null) : base(dataMember) { }
	}
	public class Measure : DataItem {
		public Measure(string dataMember = null) : base(dataMember) { }
	}
	// The item's data items by unique name; collections refer to them by that name in the XML.
	public class DataItemRepository {
		readonly Dictionary<string, DataItem> items = new Dictionary<string, DataItem>();
		public DataItem this[string uniqueName] {
			get { DataItem item; return uniqueName != null && items.TryGetValue(uniqueName, out item) ? item : null; }
		}
		public void Add(DataItem item) {
			if(items.ContainsValue(item))
				return;
			for(int index = 0; item.UniqueName == null || items.ContainsKey(item.UniqueName); index++)
				item.UniqueName = "DataItem" + index;
			items.Add(item.UniqueName, item);
		}
		public void Remove(DataItem item) {
			if(this[item.UniqueName] == item)
				items.Remove(item.UniqueName);
		}
		public void SaveToXml(XElement owner) {
			if(items.Count > 0)
				owner.Add(new XElement("DataItems", items.Values.Select(item => new XElement(item.GetType().Name,
					new XAttribute("UniqueName", item.UniqueName), new XAttribute("DataMember", item.DataMember ?? "")))));
		}
		public void LoadFromXml(XElement owner) {
			foreach(XElement element in owner.Elements("DataItems").Elements()) {
				string dataMember = (string)element.Attribute("DataMember");
				DataItem item = element.Name.LocalName == "Measure" ? (DataItem)new Measure(dataMember) : new Dimension(dataMember);
				item.UniqueName = (string)element.Attribute("UniqueName");
				items[item.UniqueName] = item;
			}
		}
	}
	public class DataItemCollection<T> : NotifyingCollection<T> where T : DataItem {
		readonly List<string> loadedNames = new List<string>();
		internal void SaveToXml(XElement owner, string collectionName, string itemName) {
			if(Count > 0)
				owner.Add(new XElement(collectionName, this.Select(item => new XElement(itemName, new XAttribute("UniqueName", item.UniqueName)))));
		}
		// Keeps the names; the items are taken from the repository when loading ends.
		internal void LoadFromXml(XElement owner, string collectionName, string itemName) {
			loadedNames.AddRange(owner.Elements(collectionName).Elements(itemName).Select(item => (string)item.Attribute("UniqueName")));
		}
		internal void OnEndLoading(DataItemRepository repository, DataDashboardItem owner) {
			AddRange(loadedNames.Select(name => repository[name]).OfType<T>());
			loadedNames.Clear();
		}
	}
	public class FilterableDashboardItemInteractivityOptions {
		public FilterableDashboardItemInteractivityOptions(bool ignoreMasterFilters) { IgnoreMasterFilters = ignoreMasterFilters; }
		public bool IgnoreMasterFilters { get; set; }
	}
	public class DataDashboardItemDescription {
		public DataDashboardItemDescription(string name, string itemName, ItemKind itemKind, IEnumerable items) {
			Name = name; ItemName = itemName; ItemKind = itemKind; Items = items;
		}
		public string Name { get; }
		public string ItemName { get; }
		public ItemKind ItemKind { get; }
		public IEnumerable Items { get; }
	}
	// The data items of an item by role, used to carry them over when one kind of item becomes another.
	public class DashboardItemDataDescription {
		public Dimension Latitude, Longitude, SparklineArgument, ImageDimension;
		public readonly List<Dimension> MainDimensions = new List<Dimension>(), AdditionalDimensions = new List<Dimension>(), TooltipDimensions = new List<Dimension>();
		public readonly List<Measure> TooltipMeasures = new List<Measure>(), Measures = new List<Measure>();
		public void AddMeasure(Measure measure) { Measures.Add(measure); }
	}

	public abstract class DashboardItem {
		string name;
		public event EventHandler<ChangedEventArgs> Changed;
		public string ComponentName { get; set; }
		public string Name { get { return name ?? CaptionPrefix; } set { name = value; } }
		protected internal abstract string CaptionPrefix { get; }
		protected void OnChanged(ChangeReason reason) { Changed?.Invoke(this, new ChangedEventArgs(reason)); }
		protected internal abstract DashboardItemViewModel CreateViewModel();
		protected internal virtual void SaveToXml(XElement element) {
			element.SetAttributeValue("ComponentName", ComponentName);
			element.SetAttributeValue("Name", name);
		}
		public void LoadFromXml(XElement element) {
			LoadFromXmlInternal(element);
			OnEndLoading();
		}
		protected internal virtual void LoadFromXmlInternal(XElement element) {
			ComponentName = (string)element.Attribute("ComponentName") ?? ComponentName;
			name = (string)element.Attribute("Name") ?? name;
		}
		protected virtual void OnEndLoading() { }
	}

	public abstract class DataDashboardItem : DashboardItem {
		FilterableDashboardItemInteractivityOptions interactivityOptions;
		// Data items the item holds without showing them; this stand-in keeps them out of the XML and the query.
		public DimensionCollection HiddenDimensions { get; } = new DimensionCollection();
		public MeasureCollection HiddenMeasures { get; } = new MeasureCollection();
		internal DataItemRepository DataItemRepository { get; } = new DataItemRepository();
		protected FilterableDashboardItemInteractivityOptions InteractivityOptionsBase {
			get { return interactivityOptions ?? (interactivityOptions = CreateInteractivityOptions()); }
		}
		protected internal virtual bool HasDataItems { get { return HiddenDimensions.Count > 0 || HiddenMeasures.Count > 0; } }
		protected abstract IEnumerable<DataDashboardItemDescription> ItemDescriptions { get; }
		protected abstract FilterableDashboardItemInteractivityOptions CreateInteractivityOptions();
		protected void OnDataItemsChanged(IEnumerable<DataItem> addedItems, IEnumerable<DataItem> removedItems) {
			foreach(DataItem item in removedItems)
				DataItemRepository.Remove(item);
			foreach(DataItem item in addedItems)
				DataItemRepository.Add(item);
			OnChanged(ChangeReason.DataItems);
		}
		internal virtual bool IsCalculationSupported() { return true; }
		protected virtual void ConfigureDashboardItemDataDescription(DashboardItemDataDescription description) { }
		internal virtual void AssignDashboardItemDataDescriptionCore(DashboardItemDataDescription description) { }
		protected void AssignDimension(Dimension dimension, DimensionCollection target) {
			if(dimension != null)
				target.Add(dimension);
		}
		protected void AssignMeasure(Measure measure, MeasureCollection target) {
			if(measure != null)
				target.Add(measure);
		}
		internal SliceDataQueryBuilder CreateDataQuery() {
			var builder = new SliceDataQueryBuilder(GetQueryVisibleMeasures());
			CreateDataQueryInternal(builder);
			return builder;
		}
		protected abstract IEnumerable<Measure> GetQueryVisibleMeasures();
		protected abstract void CreateDataQueryInternal(SliceDataQueryBuilder queryBuilder);
		internal MetadataBuilder GetMetadata() {
			var builder = new MetadataBuilder(GetSummaryTypeInfo);
			GetMetadataInternal(builder);
			return builder;
		}
		protected virtual void GetMetadataInternal(MetadataBuilder builder) {
			foreach(Measure measure in HiddenMeasures)
				builder.AddMeasure(measure);
		}
		protected virtual SummaryTypeInfo GetSummaryTypeInfo(Measure measure) { return SummaryTypeInfo.Number; }
		protected internal override void SaveToXml(XElement element) {
			base.SaveToXml(element);
			DataItemRepository.SaveToXml(element);
		}
		protected internal override void LoadFromXmlInternal(XElement element) {
			base.LoadFromXmlInternal(element);
			DataItemRepository.LoadFromXml(element);
		}
	}
}

namespace DevExpress.DashboardCommon.DataProcessing {
	public enum SummaryTypeInfo { Number, Text }
	public class DataSlice {
		public DataSlice(IEnumerable<Dimension> dimensions, IEnumerable<Measure> measures) { Dimensions = dimensions.ToArray(); Measures = measures.ToArray(); }
		public Dimension[] Dimensions { get; }
		public Measure[] Measures { get; }
	}
	// What an item asks of the data: slices (dimensions with the measures totalled over them) and two axes.
	public class SliceDataQueryBuilder {
		public SliceDataQueryBuilder(IEnumerable<Measure> visibleMeasures) { VisibleMeasures = visibleMeasures.ToList(); }
		public List<Measure> VisibleMeasures { get; }
		public List<DataSlice> Slices { get; } = new List<DataSlice>();
		public Dimension[] Axis1 { get; private set; }
		public Dimension[] Axis2 { get; private set; }
		public void AddSlice(IEnumerable<Dimension> dimensions, IEnumerable<Measure> measures) { Slices.Add(new DataSlice(dimensions, measures)); }
		public void SetAxes(IEnumerable<Dimension> axis1, IEnumerable<Dimension> axis2) { Axis1 = axis1.ToArray(); Axis2 = axis2.ToArray(); }
	}
	// The measures an item shows, each with the kind of summary the item gives it.
	public class MetadataBuilder {
		readonly Func<Measure, SummaryTypeInfo> getSummaryType;
		public MetadataBuilder(Func<Measure, SummaryTypeInfo> getSummaryType) { this.getSummaryType = getSummaryType; }
		public Dictionary<Measure, SummaryTypeInfo> Measures { get; } = new Dictionary<Measure, SummaryTypeInfo>();
		public void AddMeasure(Measure measure) { Measures[measure] = getSummaryType(measure); }
	}
}

namespace DevExpress.DashboardCommon.ViewModel {
	public enum ChartArgumentType { String, DateTime, Integer, Decimal, Double, Float }
	public class DashboardItemViewModel {
		public DashboardItemViewModel(DashboardItem item) { Name = item.ComponentName; }
		public string Name { get; }
	}
	public class TextBoxDashboardItemViewModel : DashboardItemViewModel {
		public TextBoxDashboardItemViewModel(TextBoxDashboardItem item) : base(item) { }
		public string Base64Rtf { get; set; }
		public string Html { get; set; }
	}
	public class RangeFilterArgumentViewModel {
		public ChartArgumentType Type { get; set; }
		public DateTimeGroupInterval DateTimeGroupInterval { get; set; }
	}
}

namespace DevExpress.DashboardCommon.Localization {
	public enum DashboardStringId { DefaultNameTextBoxItem, DescriptionValues, DescriptionItemValue }
	public static class DashboardLocalizer {
		/// <summary>
		/// This stub gives fixed English text for the three ids, and "Value" for any other id; the
		/// library's localizer gives the text of the active localizer instead, so it can be
		/// translated or replaced.
		/// </summary>
		public static string GetString(DashboardStringId id) {
			return id == DashboardStringId.DefaultNameTextBoxItem ? "Text Box" : id == DashboardStringId.DescriptionValues ? "Values" : "Value";
		}
	}
}
