/*
 * Checks the text box dashboard item in four areas. The first is how plain text and RTF are stored
 * and read back. The second is how the item's XML saving and loading treats line endings and
 * measures. The third is how its RTF becomes the view model's HTML, covering document-variable
 * placeholders, hyperlink filtering and automatic text colour. The last is how its measures turn
 * into a data query. The Html helper is shared by the HTML tests.
 */
using System;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using DevExpress.DashboardCommon;
using DevExpress.DashboardCommon.DataProcessing;
using DevExpress.DashboardCommon.ViewModel;
using Xunit;

public class TextBoxDashboardItemTests {
	/// <summary>
	/// Sets Rtf on a fresh item and returns the HTML of its view model; the cast throws if the view
	/// model is of another type.
	/// </summary>
	static string Html(string rtf) {
		var item = new TextBoxDashboardItem { Rtf = rtf };
		return ((TextBoxDashboardItemViewModel)item.CreateViewModel()).Html;
	}

	[Fact]
	public void PlainTextIsStoredAsRtfAndRtfVerbatim() {
		var item = new TextBoxDashboardItem();
		// Counts Changed events so the test can prove that only real changes raise one.
		int changes = 0;
		item.Changed += (sender, e) => changes++;
		// Text with braces and a CRLF is stored as RTF (InnerRtf starts with {\rtf), yet Text
		// reads back unchanged, so the braces survive the conversion.
		item.Text = "Sales {total}\r\nby region";
		Assert.StartsWith(@"{\rtf", item.InnerRtf);
		Assert.Equal("Sales {total}\r\nby region", item.Text);
		// Setting the same text again leaves the count at 1: an equal value raises no Changed.
		item.Text = "Sales {total}\r\nby region";
		Assert.Equal(1, changes);

		// An RTF string set through Rtf is kept verbatim, while Text drops the control words and
		// gives "Hello world".
		const string rtf = @"{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Hello \b world\b0\par}";
		item.Rtf = rtf;
		Assert.Equal(rtf, item.InnerRtf);
		Assert.Equal("Hello world", item.Text);
		// Non-RTF text assigned to InnerRtf is also wrapped into RTF.
		item.InnerRtf = "plain";
		Assert.StartsWith(@"{\rtf", item.InnerRtf);
		Assert.Equal("plain", item.Text);

		// Empty RTF clears InnerRtf to null and Text to "". The four changes are the first Text
		// set, the Rtf set, the "plain" InnerRtf set and this one.
		item.Rtf = "";
		Assert.Null(item.InnerRtf);
		Assert.Equal("", item.Text);
		Assert.Equal(4, changes);
	}

	[Fact]
	public void SavedTextAndValuesLoadBackWithCrLf() {
		var item = new TextBoxDashboardItem { ComponentName = "text1", Rtf = @"{\rtf1 a\par b}" };
		item.Values.Add(new Measure("Sales"));
		var xml = new XElement("TextBox");
		item.SaveToXml(xml);
		// Replaces the saved text with mixed line endings. After loading, a lone \n becomes \r\n,
		// while an existing \r\n and a lone \r stay as they are.
		xml.Element("Text").Value = "{\\rtf1 a\nb\r\nc\rd}";

		var loaded = new TextBoxDashboardItem();
		loaded.LoadFromXml(xml);
		Assert.Equal("{\\rtf1 a\r\nb\r\nc\rd}", loaded.InnerRtf);
		Assert.Equal("Sales", loaded.Values.Single().DataMember);

		var legacy = new TextBoxDashboardItem();
		// An element holding the text directly, with no Text child, loads through
		// LoadFromXmlInternal, and its \n is normalised too.
		legacy.LoadFromXmlInternal(new XElement("TextBox", "old\ntext"));
		Assert.Equal("old\r\ntext", legacy.Text);

		var empty = new XElement("TextBox");
		// An item with no RTF writes no Text element at all.
		new TextBoxDashboardItem().SaveToXml(empty);
		Assert.Null(empty.Element("Text"));
	}

	[Fact]
	public void DocumentVariablesBecomePlaceholders() {
		// RTF with a DOCVARIABLE field and a non-ASCII character.
		const string rtf = @"{\rtf1 Total: {\field{\*\fldinst DOCVARIABLE Sales}{\fldrslt 0}} é}";
		var item = new TextBoxDashboardItem { Rtf = rtf };
		var viewModel = (TextBoxDashboardItemViewModel)item.CreateViewModel();
		// The field is exported as the variable name in parentheses after the placeholder prefix
		// the test expects.
		Assert.Contains("02539CA4-7628-4F5D-9940-ED09C7EE7414(Sales)", viewModel.Html);
		// Decoding the Base64 bytes as ASCII yields the RTF with é turned into exactly one '?', so
		// é was written as a single byte.
		Assert.Equal(rtf.Replace('é', '?'), Encoding.ASCII.GetString(Convert.FromBase64String(viewModel.Base64Rtf)));
	}

	/// <summary>
	/// The javascript: and data: schemes are blanked even with mixed case, leading spaces or a
	/// space before the colon. "javascript:" inside a query string and a mailto link are kept.
	/// </summary>
	[Theory]
	[InlineData("javascript:alert(1)", "")]
	[InlineData("  JavaScript : alert(1)", "")]
	[InlineData("data:text/html;base64,AAAA", "")]
	[InlineData("http://example.com/?q=javascript:", "http://example.com/?q=javascript:")]
	[InlineData("mailto:a@b.c", "mailto:a@b.c")]
	public void ScriptAndDataLinksAreExportedEmpty(string uri, string expected) {
		// Wraps the URI in quotes inside a HYPERLINK field whose visible text is "link".
		string html = Html(@"{\rtf1 {\field{\*\fldinst HYPERLINK """ + uri + @"""}{\fldrslt link}}}");
		Assert.Contains("<a href=\"" + expected + "\">link</a>", html);
	}

	/// <summary>
	/// The colour table has entry 0 as automatic, 1 as navy (0,0,128) and 2 as yellow (255,255,0).
	/// Automatic text over navy gets white, over yellow black, and with no highlight no style.
	/// </summary>
	[Theory]
	[InlineData(@"\highlight1 ", " style=\"color:#FFFFFF\"")]
	[InlineData(@"\highlight2 ", " style=\"color:#000000\"")]
	[InlineData("", "")]
	public void AutomaticTextColourDependsOnTheBackground(string background, string style) {
		string html = Html(@"{\rtf1{\colortbl;\red0\green0\blue128;\red255\green255\blue0;}" + background + "text}");
		Assert.Equal("<p><span class=\"dx-dashboard-textbox-color-text-auto\"" + style + ">text</span></p>", html);
	}

	[Fact]
	public void ValuesAreQueriedAsGrandTotalsOfTextMeasures() {
		// No measures means no data items.
		var item = new TextBoxDashboardItem();
		Assert.False(item.HasDataItems);
		Measure sales = new Measure("Sales"), count = new Measure("Count");
		item.Values.AddRange(new[] { sales, count });
		item.HiddenMeasures.Add(new Measure("Hidden"));
		// One slice with both measures, no dimensions and empty axes, so only grand totals are
		// asked for.
		SliceDataQueryBuilder query = item.CreateDataQuery();
		Assert.Equal(new[] { sales, count }, query.Slices.Single().Measures);
		Assert.Empty(query.Slices.Single().Dimensions);
		Assert.Empty(query.Axis1);
		Assert.Empty(query.Axis2);
		Assert.Equal(new[] { sales, count }, query.VisibleMeasures);
		Assert.True(item.HasDataItems);
		Assert.False(item.IsCalculationSupported());
		// Value measures are typed Text and the hidden one Number. The hidden one is found by
		// DataMember because its instance was never kept in a variable.
		var metadata = item.GetMetadata().Measures;
		Assert.Equal(SummaryTypeInfo.Text, metadata[sales]);
		Assert.Equal(SummaryTypeInfo.Number, metadata.Single(pair => pair.Key.DataMember == "Hidden").Value);
	}
}
