/*
 * Holds the interactive state of one dashboard item: its name, selected layer, range filter,
 * drill-down values and master filter values. It writes that state to an "Item" XML element and
 * reads it back. SaveToXml leaves out a null or empty name, a layer index of zero and an empty
 * range, and LoadFromXml skips any part that is absent, so a member that was not written keeps
 * whatever value the reading instance already held. On load, the existing range object and lists
 * are handed to the loaders rather than replaced.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml.Linq;
using DevExpress.DashboardCommon.Native;

namespace DevExpress.DashboardCommon {
	public class DashboardItemState {
		const string xmlItem = "Item";
		const string xmlItemName = "Name";
		const string xmlSelectedLayerIndex = "LayerIndex";
		const string xmlRangeFilterState = "Range";
		const string xmlDrillDownValues = "DrillDown";
		const string xmlMasterFilterValues = "MasterFilter";
		/// <summary>
		/// Starts non-null, so SaveToXml can read IsEmpty and LoadFromXml can fill it without null
		/// checks, unless a caller assigns null through the setter.
		/// </summary>
		RangeFilterState range = new RangeFilterState();
		List<object> drillDownValues = new List<object>();
		List<object[]> masterFilterValues = new List<object[]>();
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardItemStateItemName"),
		Localizable(false)
		]
		public string ItemName { get; private set; }
		public int SelectedLayerIndex { get; set; }
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardItemStateRangeFilterState"),
		Editor]
		public RangeFilterState RangeFilterState {
			get { return range; }
			set { range = value; }
		}
		[
		Editor,
		DevExpressDashboardCoreLocalizedDescription("DashboardItemStateDrillDownValues")
		]
		public List<object> DrillDownValues {
			get { return drillDownValues; }
			set { drillDownValues = value; }
		}
		[
		DevExpressDashboardCoreLocalizedDescription("DashboardItemStateMasterFilterValues"),
		Editor]
		public List<object[]> MasterFilterValues {
			get { return masterFilterValues; }
			set { masterFilterValues = value; }
		}
		/// <summary>
		/// Leaves ItemName null, so SaveToXml writes no Name attribute until LoadFromXml finds one.
		/// </summary>
		internal DashboardItemState() : this(null) { }
		public DashboardItemState(string itemName) {
			ItemName = itemName;
		}
		public XElement SaveToXml() {
			XElement itemElement = new XElement(xmlItem);
			if(!string.IsNullOrEmpty(ItemName)) {
				itemElement.Add(new XAttribute(xmlItemName, ItemName));
			}
			// Zero is the int default, so it is not written; a later load then finds no attribute
			// and keeps the current index.
			if(SelectedLayerIndex != 0) {
				itemElement.Add(new XAttribute(xmlSelectedLayerIndex, SelectedLayerIndex));
			}
			if(!range.IsEmpty) {
				XElement rangeFilterStateElement = new XElement(xmlRangeFilterState);
				range.SaveToXml(rangeFilterStateElement);
				itemElement.Add(rangeFilterStateElement);
			}
			// Master filter values go out before drill-down values under their own element names,
			// and LoadFromXml reads them back under those same names.
			XmlHelper.SaveValuesToXml(itemElement, masterFilterValues, xmlMasterFilterValues);
			XmlHelper.SaveValuesToXml(itemElement, drillDownValues, xmlDrillDownValues);
			return itemElement;
		}
		public void LoadFromXml(XElement element) {
			string itemNameString = XmlHelper.GetAttributeValue(element, xmlItemName);
			// A blank or whitespace-only attribute is ignored, so a name already set is kept
			// rather than cleared.
			if(!String.IsNullOrWhiteSpace(itemNameString)) {
				ItemName = XmlHelper.FromString<string>(itemNameString);
			}
			string selectedLayerIndexString = XmlHelper.GetAttributeValue(element, xmlSelectedLayerIndex);
			if(!String.IsNullOrWhiteSpace(selectedLayerIndexString)) {
				SelectedLayerIndex = XmlHelper.FromString<int>(selectedLayerIndexString);
			}
			XElement rangeFilterStateElement = element.Element(xmlRangeFilterState);
			if(rangeFilterStateElement != null) {
				// Loads into the existing range instance, so any references to it held elsewhere
				// see the new values.
				range.LoadFromXml(rangeFilterStateElement);
			}
			XmlHelper.LoadValuesFromXml(element, masterFilterValues, xmlMasterFilterValues);
			XmlHelper.LoadValuesFromXml(element, drillDownValues, xmlDrillDownValues);
		}
	}
}
