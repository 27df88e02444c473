/*
 * Checks the stretched, lightweight and compact card templates by flattening each generated layout
 * into one line of text and comparing it with an expected line. The cases cover the default rows,
 * hidden slots, a changed value type, the compact '/' separator, and an XML save and load round
 * trip.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using DevExpress.DashboardCommon;
using Xunit;

public class CardLayoutTests {
	/// <summary>
	/// Joins rows with ' | '. Each row is its vertical alignment followed either by ' sparkline' or
	/// by ': ' and its elements joined by ', '. A row with no elements therefore yields 'Center: '
	/// with a trailing space, which the hidden-slot and compact expectations contain.
	/// </summary>
	static string Describe(CardLayoutTemplate template) {
		return string.Join(" | ", template.GetLayout().Rows.Select(row => row.VerticalAlignment +
			(row is CardSparklineRow ? " sparkline" : ": " + string.Join(", ", ((CardRow)row).Elements.Select(Describe)))));
	}
	/// <summary>
	/// Data elements read as value type, horizontal alignment, font size and fore color, and text
	/// elements the same with their quoted text first. Anything else is reported as an indicator
	/// with its alignment only.
	/// </summary>
	static string Describe(CardRowElement element) {
		var data = element as CardRowDataElement;
		var text = element as CardRowTextElement;
		if(data != null)
			return string.Join(" ", data.ValueType, data.HorizontalAlignment, data.FontSize, data.PredefinedForeColor);
		if(text != null)
			return string.Join(" ", "'" + text.Text + "'", text.HorizontalAlignment, text.FontSize, text.PredefinedForeColor);
		return "Indicator " + element.HorizontalAlignment;
	}

	[Theory]
	[InlineData(typeof(CardStretchedLayoutTemplate), "Top: ActualValue Left 11 Dimension, Indicator Right | Center: Title Center 18 Title | Center: Subtitle Center 11 Dimension | Bottom: PercentVariation Right 11 Indicator | Bottom: AbsoluteVariation Right 20 Indicator | Bottom sparkline")]
	[InlineData(typeof(CardLightweightLayoutTemplate), "Center: ActualValue Center 16 Title | Center: Title Center 9 Dimension | Center: Subtitle Center 9 Dimension")]
	[InlineData(typeof(CardCompactLayoutTemplate), "Center: Title Left 11 Title | Center: Subtitle Left 9 Dimension | Center: ActualValue Left 11 Title, Indicator Left | Center: AbsoluteVariation Left 9 Indicator, '/' Left 9 Neutral, PercentVariation Left 9 Indicator | Center sparkline")]
	public void DefaultLayoutHasTheTemplatesRows(Type templateType, string expected) {
		Assert.Equal(expected, Describe((CardLayoutTemplate)Activator.CreateInstance(templateType)));
	}

	[Fact]
	public void HiddenSlotsLeaveTheirElementOutButKeepTheRow() {
		var stretched = new CardStretchedLayoutTemplate();
		stretched.TopValue.Visible = false;
		stretched.Sparkline.Visible = false;
		stretched.MainValue.ValueType = CardRowDataElementType.PercentVariation;
		// Hiding TopValue leaves the top row with just its indicator, and hiding the sparkline
		// drops its row entirely. The main value keeps size 18 but, now a PercentVariation, takes
		// the Indicator color instead of Title.
		Assert.Equal("Top: Indicator Right | Center: PercentVariation Center 18 Indicator | Center: Subtitle Center 11 Dimension | Bottom: PercentVariation Right 11 Indicator | Bottom: AbsoluteVariation Right 20 Indicator", Describe(stretched));

		var lightweight = new CardLightweightLayoutTemplate();
		lightweight.DeltaIndicator.Visible = true;
		lightweight.Sparkline.Visible = true;
		lightweight.SubValue.Visible = false;
		// Turning on the lightweight indicator and sparkline adds an 'Indicator Center' element
		// and a sparkline row. Hiding SubValue empties the second row to 'Center: ' instead of
		// removing it.
		Assert.Equal("Center: ActualValue Center 16 Title, Indicator Center | Center:  | Center: Subtitle Center 9 Dimension | Center sparkline", Describe(lightweight));
	}

	[Theory]
	[InlineData(true, false, "AbsoluteVariation Left 9 Indicator")]
	[InlineData(false, true, "PercentVariation Left 9 Indicator")]
	[InlineData(false, false, "")]
	public void CompactSlashOnlyBetweenTwoVisibleVariations(bool first, bool second, string expected) {
		var compact = new CardCompactLayoutTemplate();
		compact.BottomSubValue1.Visible = first;
		compact.BottomSubValue2.Visible = second;
		compact.DeltaIndicator.Visible = false;
		compact.Sparkline.Visible = false;
		Assert.Equal("Center: Title Left 11 Title | Center: Subtitle Left 9 Dimension | Center: ActualValue Left 11 Title | Center: " + expected, Describe(compact));
	}

	[Theory]
	[InlineData(typeof(CardStretchedLayoutTemplate), "CardStretchedLayoutTemplate", "TopValue MainValue SubValue BottomValue1 BottomValue2 DeltaIndicator Sparkline")]
	[InlineData(typeof(CardLightweightLayoutTemplate), "CardLightweightLayoutTemplate", "MainValue SubValue BottomValue DeltaIndicator Sparkline")]
	[InlineData(typeof(CardCompactLayoutTemplate), "CardCompactLayoutTemplate", "MainValue SubValue BottomValue BottomSubValue1 BottomSubValue2 DeltaIndicator Sparkline")]
	public void TemplateSavesAndLoadsUnderItsNames(Type templateType, string className, string names) {
		var template = (CardLayoutTemplate)Activator.CreateInstance(templateType);
		var main = (CardLayoutTemplateDataElement)templateType.GetProperty("MainValue").GetValue(template);
		main.ValueType = CardRowDataElementType.AbsoluteVariation;
		main.DimensionIndex = 2;
		var sparkline = (CardLayoutTemplateElement)templateType.GetProperty("Sparkline").GetValue(template);
		// Toggled rather than set, since the lightweight template starts with its sparkline hidden
		// and the others with it shown, so every template departs from its default.
		sparkline.Visible = !sparkline.Visible;
		template.MinWidth = 90;

		XElement xml = template.SaveToXml();
		Assert.Equal(className, xml.Name.LocalName);
		Assert.Equal(names, string.Join(" ", xml.Elements().Select(e => e.Name.LocalName)));

		CardLayoutTemplate loaded = template.CreateInstance();
		loaded.LoadFromXml(xml);
		Assert.Equal(Describe(template), Describe(loaded));
		Assert.Equal(2, ((CardLayoutTemplateDataElement)templateType.GetProperty("MainValue").GetValue(loaded)).DimensionIndex);
		Assert.Equal(90, loaded.MinWidth);
		// A fresh CreateInstance differs from the changed template, so the equal descriptions
		// above come from LoadFromXml and not from CreateInstance copying the template.
		Assert.NotEqual(Describe(template), Describe(template.CreateInstance()));
	}
}
