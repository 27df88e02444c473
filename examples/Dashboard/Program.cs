/*
 * Runs two separate demos in order from Main, with Describe formatting each layout element. The
 * layout part walks the rows that the template's GetLayout returns after the sparkline slot is
 * made visible. The XML part saves one options object into a single XElement and loads that same
 * element into a fresh object. What is printed after "Read back" therefore comes only from what
 * SaveToXml wrote.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using DevExpress.DashboardCommon;

// Builds a compact card layout and prints its rows, then writes extract source options to XML, reads them
// back into a new instance and prints what was read.
static class Program {
	static void Main() {
		var template = new CardCompactLayoutTemplate();
		template.Sparkline.Visible = true;
		Console.WriteLine("Card layout ({0}, width {1}..{2}):", template.Name, template.MinWidth, template.MaxWidth);
		// Incremented before printing, so the first row is shown as row 1.
		int rowNumber = 0;
		foreach(CardRowBase row in template.GetLayout().Rows) {
			Console.WriteLine("  row {0}: {1}, {2}", ++rowNumber, row.GetType().Name, row.VerticalAlignment);
			// Rows that are not CardRow, such as a sparkline row, fall back to an empty sequence,
			// so only their heading line is printed.
			foreach(CardRowElement element in (row as CardRow)?.Elements ?? Enumerable.Empty<CardRowElement>())
				Console.WriteLine("    " + Describe(element));
		}

		var options = new ExtractSourceOptions { DataMember = "SalesPerson", Filter = "[Quantity] > 10", DataFields = new[] { "Country", "Sales" }, RowCount = 100 };
		options.Parameters.Add(new DashboardParameter { Name = "Year", Type = typeof(int), Value = 2017, Description = "Sales year" });
		var xml = new XElement("DataSource");
		options.SaveToXml(xml);
		Console.WriteLine();
		Console.WriteLine("ExtractSourceOptions as XML:");
		Console.WriteLine(xml);

		var loaded = new ExtractSourceOptions();
		loaded.LoadFromXml(xml);
		Console.WriteLine();
		Console.WriteLine("Read back:");
		Console.WriteLine("  DataMember = {0}", loaded.DataMember);
		Console.WriteLine("  Filter     = {0}", loaded.Filter);
		Console.WriteLine("  DataFields = {0}", string.Join(", ", loaded.DataFields));
		Console.WriteLine("  RowCount   = {0}", loaded.RowCount);
		foreach(DashboardParameter parameter in loaded.Parameters)
			Console.WriteLine("  Parameter  = {0} ({1}) = {2}, \"{3}\"", parameter.Name, parameter.Type.Name, parameter.Value, parameter.Description);
	}
	/// <summary>
	/// Data elements are tested before text elements; anything that is neither, such as an
	/// indicator, reaches the last line and shows only its alignment.
	/// </summary>
	static string Describe(CardRowElement element) {
		var data = element as CardRowDataElement;
		var text = element as CardRowTextElement;
		if(data != null)
			return string.Format("{0} {1}, size {2}, {3} colour", data.ValueType, data.HorizontalAlignment, data.FontSize, data.PredefinedForeColor);
		if(text != null)
			return string.Format("text \"{0}\" {1}, size {2}, {3} colour", text.Text, text.HorizontalAlignment, text.FontSize, text.PredefinedForeColor);
		return "indicator " + element.HorizontalAlignment;
	}
}
