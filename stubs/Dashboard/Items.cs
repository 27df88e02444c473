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
		public ChangeReason Reason { get; private set; }
		public ChangedEventArgs(ChangeReason reason) { Reason = reason; }
	}
	public abstract class DataItem {
		public string DataMember { get; set; }
		public string UniqueName { get; internal set; }
		protected DataItem(string dataMember) { DataMember = dataMember; }
		internal XElement SaveToXml() {
			var element = new XElement(GetType().Name, new XAttribute("UniqueName", UniqueName));
			if(DataMember != null)
				element.Add(new XAttribute("DataMember", DataMember));
			return element;
		}
	}
	public class Dimension : DataItem {
		public Dimension() : this(null) { }
		public Dimension(string dataMember) : base(dataMember) { }
	}
	public class Measure : DataItem {
		public Measure() : this(null) { }
		public Measure(string dataMember) : base(dataMember) { }
	}
	// The item's data items by unique name; collections refer to them by that name in the XML.
	public class DataItemRepository {
		const string xmlDataItems = "DataItems";
		readonly Dictionary<string, DataItem> items = new Dictionary<string, DataItem>();
		public DataItem this[string uniqueName] {
			get { DataItem item; return uniqueName != null && items.TryGetValue(uniqueName, out item) ? item : null; }
		}
		public void Add(DataItem item) {
			if(items.ContainsValue(item))
				return;
			if(item.UniqueName == null || items.ContainsKey(item.UniqueName)) {
				int index = 0;
				while(items.ContainsKey("DataItem" + index))
					index++;
				item.UniqueName = "DataItem" + index;
			}
			items.Add(item.UniqueName, item);
		}
		public void Remove(DataItem item) {
			if(this[item.UniqueName] == item)
				items.Remove(item.UniqueName);
		}
		public void SaveToXml(XElement owner) {
			if(items.Count > 0)
				owner.Add(new XElement(xmlDataItems, items.Values.Select(item => item.SaveToXml())));
		}
		public void LoadFromXml(XElement owner) {
			XElement element = owner.Element(xmlDataItems);
			if(element == null)
				return;
			foreach(XElement itemElement in element.Elements()) {
				string dataMember = (string)itemElement.Attribute("DataMember");
				DataItem item = itemElement.Name.LocalName == "Measure" ? (DataItem)new Measure(dataMember) : new Dimension(dataMember);
				item.UniqueName = (string)itemElement.Attribute("UniqueName");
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
			XElement element = owner.Element(collectionName);
			if(element != null)
				loadedNames.AddRange(element.Elements(itemName).Select(item => (string)item.Attribute("UniqueName")));
		}
		internal void OnEndLoading(DataItemRepository repository, DataDashboardItem owner) {
			AddRange(loadedNames.Select(name => repository[name]).OfType<T>());
			loadedNames.Clear();
		}
	}
	public class FilterableDashboardItemInteractivityOptions {
		public bool IgnoreMasterFilters { get; set; }
		public FilterableDashboardItemInteractivityOptions(bool ignoreMasterFilters) { IgnoreMasterFilters = ignoreMasterFilters; }
	}
	public class DataDashboardItemDescription {
		public string Name { get; private set; }
		public string ItemName { get; private set; }
		public ItemKind ItemKind { get; private set; }
		public IEnumerable Items { get; private set; }
		public DataDashboardItemDescription(string name, string itemName, ItemKind itemKind, IEnumerable items) {
			Name = name;
			ItemName = itemName;
			ItemKind = itemKind;
			Items = items;
		}
	}
	// The data items of an item by role, used to carry them over when one kind of item becomes another.
	public class DashboardItemDataDescription {
		public Dimension Latitude { get; set; }
		public Dimension Longitude { get; set; }
		public Dimension SparklineArgument { get; set; }
		public Dimension ImageDimension { get; set; }
		public List<Dimension> MainDimensions { get; } = new List<Dimension>();
		public List<Dimension> AdditionalDimensions { get; } = new List<Dimension>();
		public List<Dimension> TooltipDimensions { get; } = new List<Dimension>();
		public List<Measure> TooltipMeasures { get; } = new List<Measure>();
		public List<Measure> Measures { get; } = new List<Measure>();
		public void AddMeasure(Measure measure) { Measures.Add(measure); }
	}

	public abstract class DashboardItem {
		string name;
		public event EventHandler<ChangedEventArgs> Changed;
		public string ComponentName { get; set; }
		public string Name { get { return name ?? CaptionPrefix; } set { name = value; } }
		protected internal abstract string CaptionPrefix { get; }
		protected void OnChanged(ChangeReason reason) {
			Changed?.Invoke(this, new ChangedEventArgs(reason));
		}
		protected internal abstract DashboardItemViewModel CreateViewModel();
		protected internal virtual void SaveToXml(XElement element) {
			if(ComponentName != null)
				element.Add(new XAttribute("ComponentName", ComponentName));
			if(name != null)
				element.Add(new XAttribute("Name", name));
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
		public DimensionCollection HiddenDimensions { get; } = new DimensionCollection();
		public MeasureCollection HiddenMeasures { get; } = new MeasureCollection();
		internal DataItemRepository DataItemRepository { get; } = new DataItemRepository();
		protected FilterableDashboardItemInteractivityOptions InteractivityOptionsBase {
			get { return interactivityOptions ?? (interactivityOptions = CreateInteractivityOptions()); }
		}
		protected internal virtual bool HasDataItems { get { return HiddenDimensions.Count > 0 || HiddenMeasures.Count > 0; } }
		protected abstract IEnumerable<DataDashboardItemDescription> ItemDescriptions { get; }
		protected DataDashboardItem() {
			HiddenDimensions.CollectionChanged += (sender, e) => OnDataItemsChanged(e.AddedItems, e.RemovedItems);
			HiddenMeasures.CollectionChanged += (sender, e) => OnDataItemsChanged(e.AddedItems, e.RemovedItems);
		}
		protected abstract FilterableDashboardItemInteractivityOptions CreateInteractivityOptions();
		protected void OnDataItemsChanged(IEnumerable<DataItem> addedItems, IEnumerable<DataItem> removedItems) {
			foreach(DataItem item in removedItems)
				DataItemRepository.Remove(item);
			foreach(DataItem item in addedItems)
				DataItemRepository.Add(item);
			OnChanged(ChangeReason.DataItems);
		}
		internal virtual bool IsCalculationSupported() { return true; }
		internal DashboardItemDataDescription CreateDashboardItemDataDescription() {
			var description = new DashboardItemDataDescription();
			ConfigureDashboardItemDataDescription(description);
			return description;
		}
		protected virtual void ConfigureDashboardItemDataDescription(DashboardItemDataDescription description) {
			description.TooltipDimensions.AddRange(HiddenDimensions);
			description.TooltipMeasures.AddRange(HiddenMeasures);
		}
		internal void AssignDashboardItemDataDescription(DashboardItemDataDescription description) {
			AssignDashboardItemDataDescriptionCore(description);
		}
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
			foreach(Dimension dimension in HiddenDimensions)
				builder.AddDimension(dimension);
			foreach(Measure measure in HiddenMeasures)
				builder.AddMeasure(measure);
		}
		protected virtual SummaryTypeInfo GetSummaryTypeInfo(Measure measure) { return SummaryTypeInfo.Number; }
		protected internal override void SaveToXml(XElement element) {
			base.SaveToXml(element);
			DataItemRepository.SaveToXml(element);
			HiddenDimensions.SaveToXml(element, "HiddenDimensions", "Dimension");
			HiddenMeasures.SaveToXml(element, "HiddenMeasures", "Measure");
		}
		protected internal override void LoadFromXmlInternal(XElement element) {
			base.LoadFromXmlInternal(element);
			DataItemRepository.LoadFromXml(element);
			HiddenDimensions.LoadFromXml(element, "HiddenDimensions", "Dimension");
			HiddenMeasures.LoadFromXml(element, "HiddenMeasures", "Measure");
		}
		protected override void OnEndLoading() {
			base.OnEndLoading();
			HiddenDimensions.OnEndLoading(DataItemRepository, this);
			HiddenMeasures.OnEndLoading(DataItemRepository, this);
		}
	}
}

namespace DevExpress.DashboardCommon.DataProcessing {
	public enum SummaryTypeInfo { Number, Text }
	public class DataSlice {
		public Dimension[] Dimensions { get; private set; }
		public Measure[] Measures { get; private set; }
		public DataSlice(Dimension[] dimensions, Measure[] measures) { Dimensions = dimensions; Measures = measures; }
	}
	// What an item asks of the data: slices (dimensions with the measures totalled over them) and two axes.
	public class SliceDataQueryBuilder {
		public List<Measure> VisibleMeasures { get; private set; }
		public List<DataSlice> Slices { get; } = new List<DataSlice>();
		public Dimension[] Axis1 { get; private set; }
		public Dimension[] Axis2 { get; private set; }
		public SliceDataQueryBuilder(IEnumerable<Measure> visibleMeasures) { VisibleMeasures = visibleMeasures.ToList(); }
		public void AddSlice(IEnumerable<Dimension> dimensions, IEnumerable<Measure> measures) {
			Slices.Add(new DataSlice(dimensions.ToArray(), measures.ToArray()));
		}
		public void SetAxes(IEnumerable<Dimension> axis1, IEnumerable<Dimension> axis2) {
			Axis1 = axis1.ToArray();
			Axis2 = axis2.ToArray();
		}
	}
	public class MetadataBuilder {
		readonly Func<Measure, SummaryTypeInfo> getSummaryType;
		public List<Dimension> Dimensions { get; } = new List<Dimension>();
		public Dictionary<Measure, SummaryTypeInfo> Measures { get; } = new Dictionary<Measure, SummaryTypeInfo>();
		public MetadataBuilder(Func<Measure, SummaryTypeInfo> getSummaryType) { this.getSummaryType = getSummaryType; }
		public void AddDimension(Dimension dimension) { Dimensions.Add(dimension); }
		public void AddMeasure(Measure measure) { Measures[measure] = getSummaryType(measure); }
	}
}

namespace DevExpress.DashboardCommon.ViewModel {
	public enum ChartArgumentType { String, DateTime, Integer, Decimal, Double, Float }
	public class DashboardItemViewModel {
		public string Name { get; private set; }
		public DashboardItemViewModel(DashboardItem item) { Name = item.ComponentName; }
	}
	public class TextBoxDashboardItemViewModel : DashboardItemViewModel {
		public string Base64Rtf { get; set; }
		public string Html { get; set; }
		public TextBoxDashboardItemViewModel(TextBoxDashboardItem item) : base(item) { }
	}
	public class RangeFilterArgumentViewModel {
		public ChartArgumentType Type { get; set; }
		public DateTimeGroupInterval DateTimeGroupInterval { get; set; }
	}
}

namespace DevExpress.DashboardCommon.Localization {
	public enum DashboardStringId { DefaultNameTextBoxItem, DescriptionValues, DescriptionItemValue }
	public static class DashboardLocalizer {
		public static string GetString(DashboardStringId id) {
			switch(id) {
				case DashboardStringId.DefaultNameTextBoxItem: return "Text Box";
				case DashboardStringId.DescriptionValues: return "Values";
				default: return "Value";
			}
		}
	}
}
