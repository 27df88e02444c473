/*
 * Tests saving and loading XML for three objects: extract source options, dashboard item state and
 * the data source collection. A separate test covers the no-op wait form activator. TestDataSource
 * registers itself with the data source repository under "TestDataSource" in its static
 * constructor. The test classes call its empty Register method from their constructors. That call
 * makes the runtime run the static constructor first, so loading can map the TestDataSource
 * element back to the type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using DevExpress.DashboardCommon;
using DevExpress.DashboardCommon.Native;
using Xunit;

// A data source the tests can save and load through the data source repository.
class TestDataSource : IDashboardDataSource {
	/// <summary>
	/// A static constructor runs once, before the type is first used.
	/// </summary>
	static TestDataSource() { XmlRepository.DataSourceRepository.Register<TestDataSource>("TestDataSource"); }
	/// <summary>
	/// Empty on purpose: calling any static member forces the static constructor to run.
	/// </summary>
	public static void Register() { }
	public TestDataSource() { }
	public TestDataSource(string name) { ComponentName = name; }
	public string ComponentName { get; set; }
	/// <summary>
	/// Writes only ComponentName, which must be set: XAttribute rejects a null value.
	/// </summary>
	public void SaveToXml(XElement element) { element.Add(new XAttribute("ComponentName", ComponentName)); }
	/// <summary>
	/// The explicit cast gives null when the attribute is missing.
	/// </summary>
	public void LoadFromXml(XElement element) { ComponentName = (string)element.Attribute("ComponentName"); }
}

public class ExtractSourceOptionsTests {
	public ExtractSourceOptionsTests() { TestDataSource.Register(); }
	/// <summary>
	/// Joins the local names of the child elements with spaces, so the tests can check element
	/// order.
	/// </summary>
	static string Names(XElement element) { return string.Join(" ", element.Elements().Select(e => e.Name.LocalName)); }

	[Fact]
	public void OptionsRoundTripThroughXml() {
		var options = new ExtractSourceOptions { DataMember = "Orders", Filter = "[Qty] > 1", DataFields = new[] { "A", "B" }, RowCount = 100, DataSource = new TestDataSource("sql1") };
		options.Parameters.Add(new DashboardParameter { Name = "Year", Type = typeof(int), Value = 2017 });
		var xml = new XElement("DataSource");
		options.SaveToXml(xml);
		// The saved order is fixed: data member, filter, source, fields, row count, then
		// parameters.
		Assert.Equal("ExtractSourceDataMember ExtractSourceFilter ExtractSource ExtractSourceDataFields NumberOfRows Parameters", Names(xml));

		var loaded = new ExtractSourceOptions();
		loaded.LoadFromXml(xml);
		Assert.Equal("Orders", loaded.DataMember);
		Assert.Equal("[Qty] > 1", loaded.Filter);
		Assert.Equal(new[] { "A", "B" }, loaded.DataFields);
		Assert.Equal(100, loaded.RowCount);
		Assert.Equal("sql1", loaded.DataSource.ComponentName);
		// The int parameter value 2017 comes back as an int, not as a string.
		Assert.Equal(2017, loaded.Parameters.Single().Value);
	}

	[Fact]
	public void DefaultsAreNotWrittenExceptTheParametersElement() {
		var xml = new XElement("DataSource");
		// Default values, including an empty DataFields array, write nothing. The Parameters
		// element is written even when empty.
		new ExtractSourceOptions { DataFields = new string[0] }.SaveToXml(xml);
		Assert.Equal("<DataSource><Parameters /></DataSource>", xml.ToString(SaveOptions.DisableFormatting));
	}

	[Fact]
	public void LoadingKeepsAbsentValuesAndAppendsParameters() {
		var options = new ExtractSourceOptions { DataMember = "Kept", DataFields = new[] { "Old" }, RowCount = 5 };
		options.Parameters.Add(new DashboardParameter { Name = "First" });
		// Loading only overwrites what is present. An empty ExtractSourceDataFields element leaves
		// DataFields as ["Old"]. Loaded parameters are appended after "First". Of the two data
		// sources only the first, "one", is used.
		options.LoadFromXml(XElement.Parse("<DS><ExtractSourceDataFields /><Parameters><Parameter Name=\"Second\" Type=\"System.String\" /></Parameters>" +
			"<ExtractSource><TestDataSource ComponentName=\"one\" /><TestDataSource ComponentName=\"two\" /></ExtractSource></DS>"));
		Assert.Equal("Kept", options.DataMember);
		// Filter was never set and is absent from the XML, so it stays null.
		Assert.Null(options.Filter);
		Assert.Equal(new[] { "Old" }, options.DataFields);
		Assert.Equal(5, options.RowCount);
		Assert.Equal("First Second", string.Join(" ", options.Parameters.Select(p => p.Name)));
		Assert.Equal("one", options.DataSource.ComponentName);
	}
}

public class DashboardItemStateTests {
	[Fact]
	public void StateRoundTripsThroughXml() {
		var state = new DashboardItemState("chart1") { SelectedLayerIndex = 2 };
		state.RangeFilterState.Minimum = new DateTime(2017, 1, 1);
		state.RangeFilterState.Maximum = new DateTime(2017, 6, 30);
		state.MasterFilterValues.Add(new object[] { 1, "a" });
		state.DrillDownValues.AddRange(new object[] { 2017, "Q1" });
		// SaveToXml returns a new Item element whose children come in the order Range,
		// MasterFilter, DrillDown.
		XElement xml = state.SaveToXml();
		Assert.Equal("Item", xml.Name.LocalName);
		Assert.Equal("Range MasterFilter DrillDown", string.Join(" ", xml.Elements().Select(e => e.Name.LocalName)));

		var loaded = new DashboardItemState();
		loaded.LoadFromXml(xml);
		Assert.Equal("chart1", loaded.ItemName);
		Assert.Equal(2, loaded.SelectedLayerIndex);
		Assert.Equal(new DateTime(2017, 6, 30), loaded.RangeFilterState.Maximum);
		// Each master filter entry is an object array compared element by element.
		Assert.Equal(new object[] { 1, "a" }, loaded.MasterFilterValues.Single());
		Assert.Equal(new object[] { 2017, "Q1" }, loaded.DrillDownValues);
	}

	[Fact]
	public void DefaultsAreOmittedAndBlankValuesDoNotOverwrite() {
		// An empty name is omitted, but a name of one space is still written.
		Assert.Equal("<Item />", new DashboardItemState("").SaveToXml().ToString());
		Assert.Equal("<Item Name=\" \" />", new DashboardItemState(" ").SaveToXml().ToString());

		var state = new DashboardItemState("old") { SelectedLayerIndex = 4 };
		state.RangeFilterState.Minimum = 3;
		// A blank Name and an empty LayerIndex leave the old values. The absent Range element
		// leaves Minimum at 3.
		state.LoadFromXml(XElement.Parse("<Item Name=\" \" LayerIndex=\"\" />"));
		Assert.Equal("old", state.ItemName);
		Assert.Equal(4, state.SelectedLayerIndex);
		Assert.Equal(3, state.RangeFilterState.Minimum);
	}
}

public class DataSourceCollectionTests {
	public DataSourceCollectionTests() { TestDataSource.Register(); }
	[Fact]
	public void SourcesAreKeyedByComponentNameAndSavedUnderDataSources() {
		// The string indexer finds a source by ComponentName and returns null for an unknown name.
		var sources = new DataSourceCollection { new TestDataSource("a"), new TestDataSource("b") };
		Assert.Equal("b", sources["b"].ComponentName);
		Assert.Null(sources["c"]);

		var xml = new XElement("Dashboard");
		// Saves one element per source, named after the registered type, under a DataSources
		// element.
		sources.SaveToXml(xml);
		Assert.Equal(2, xml.Element("DataSources").Elements("TestDataSource").Count());
		var loaded = new DataSourceCollection();
		loaded.LoadFromXml(xml);
		// The index 1 and the name "b" return the same loaded instance.
		Assert.Same(loaded[1], loaded["b"]);
	}

	[Fact]
	public void EmptyWaitFormActivatorDoesNothing() {
		// Instance always returns the same object, and its three calls complete without effect or
		// exception.
		IDashboardWaitFormActivator activator = EmptyDashboardWaitFormActivator.Instance;
		Assert.Same(activator, EmptyDashboardWaitFormActivator.Instance);
		activator.ShowWaitForm();
		activator.SendCommand(DayOfWeek.Monday, 1);
		activator.CloseWaitForm();
	}
}
