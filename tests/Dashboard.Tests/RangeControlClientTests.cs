/*
 * Tests DashboardRangeControlClient, built from range client data and a painter. The cases cover
 * which scale class it chooses for each argument type, interval and data type, that calls through
 * the range-control interfaces reach that scale, that an invalid client gives neutral answers and
 * never paints, and that the requested scale is capped.
 */
using System;
using System.Drawing;
using System.Reflection;
using DevExpress.DashboardCommon;
using DevExpress.DashboardCommon.Native;
using DevExpress.DashboardCommon.ViewModel;
using DevExpress.DashboardCommon.Viewer;
using DevExpress.XtraEditors;
using Xunit;

public class DashboardRangeControlClientTests {
	/// <summary>
	/// Counts DrawContent calls so tests can tell whether the client forwarded painting.
	/// </summary>
	class Painter : IDashboardRangeClientPainter {
		public int Calls;
		public void DrawContent(Graphics graphics, Rectangle bounds) { Calls++; }
	}
	/// <summary>
	/// Defaults describe valid integer data with a yearly interval; timeSpan marks the scale values
	/// as time spans.
	/// </summary>
	static DashboardRangeControlClient Client(ChartArgumentType type, DateTimeGroupInterval interval = DateTimeGroupInterval.Year,
			DescriptorValueType dataType = DescriptorValueType.Integer, bool timeSpan = false, bool valid = true, Painter painter = null) {
		var data = new RangeControlClientData {
			IsValid = valid, DataType = dataType, ScaleData = new RangeClientScaleData { IsTimeSpanValues = timeSpan },
			ArgumentViewModel = new RangeFilterArgumentViewModel { Type = type, DateTimeGroupInterval = interval }
		};
		return new DashboardRangeControlClient(data, painter ?? new Painter());
	}

	[Theory]
	[InlineData("String Year Long", "Long")]
	[InlineData("String Year Integer", "Year")]
	[InlineData("DateTime MonthYear Integer", "MonthYear")]
	[InlineData("DateTime QuarterYear Integer", "QuarterYear")]
	[InlineData("DateTime DayMonthYear Integer", "DayMonthYear")]
	[InlineData("DateTime Year Integer", "ExactDate")]
	[InlineData("DateTime None Integer", "ExactDate")]
	[InlineData("Integer Year Long TimeSpan", "TimeSpan")]
	[InlineData("Integer Year UInteger", "Int")]
	[InlineData("Integer Year UShort", "Short")]
	[InlineData("Integer Year ULong", "Long")]
	[InlineData("Decimal Year Integer", "Decimal")]
	[InlineData("Double Year Integer", "Double")]
	[InlineData("Float Year Integer", "Float")]
	public void ScaleIsChosenByArgumentAndDataType(string data, string scale) {
		// Each case reads 'argument type, interval, data type' plus an optional fourth word that
		// turns timeSpan on. String arguments with Integer data fall back to Year, and DateTime
		// uses ExactDate for the Year and None intervals. Unsigned types take the signed scale of
		// the same width.
		string[] parts = data.Split(' ');
		DashboardRangeControlClient client = Client((ChartArgumentType)Enum.Parse(typeof(ChartArgumentType), parts[0]),
			(DateTimeGroupInterval)Enum.Parse(typeof(DateTimeGroupInterval), parts[1]), (DescriptorValueType)Enum.Parse(typeof(DescriptorValueType), parts[2]), parts.Length > 3);
		// The chosen scale is read from the private field named scale, so renaming that field
		// breaks this test.
		object chosen = typeof(DashboardRangeControlClient).GetField("scale", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(client);
		Assert.Equal(scale + "RangeClientScale", chosen.GetType().Name);
	}

	[Fact]
	public void CallsAreForwardedToTheScale() {
		var painter = new Painter();
		DashboardRangeControlClient client = Client(ChartArgumentType.Integer, painter: painter);
		IRangeControlDiscreteClient range = client;
		client.Initialize(0, 100, 500);
		Assert.False(client.IsDiscreteScale);
		Assert.True(range.IsValid);
		// Over 0 to 100, 25 normalizes to 0.25, 0.5 maps back to 50, and the ruler has 6 marks.
		Assert.Equal(0.25, range.GetNormalizedValue(25));
		Assert.Equal(50, range.GetValue(0.5));
		Assert.Equal(6, range.GetRuler(new RulerInfoArgs(0, 100, 500)).Count);
		Assert.True(range.IsValidType(typeof(int)));
		Assert.Same(client, range.GetOptions());
		range.DrawContent(new RangeControlPaintEventArgs());
		Assert.Equal(1, painter.Calls);

		DashboardRangeControlClient months = Client(ChartArgumentType.DateTime, DateTimeGroupInterval.MonthYear);
		IRangeControlDiscreteClient monthRange = months;
		months.Initialize(new DateTime(2017, 1, 1), new DateTime(2017, 4, 1), 400);
		Assert.True(months.IsDiscreteScale);
		// Four monthly slots split the width into quarters, so the second month spans 0.25 to 0.5.
		// A minimum of 0.3 falls in the second month and a maximum of 0.7 in the third, and
		// ValidateRange widens 0.3 to 0.6 out to the slot edges 0.25 and 0.75.
		Assert.Equal(0.25, monthRange.GetNormalizedMinValue(new DateTime(2017, 2, 1)));
		Assert.Equal(0.5, monthRange.GetNormalizedMaxValue(new DateTime(2017, 2, 1)));
		Assert.Equal(new DateTime(2017, 2, 1), monthRange.GetMinValue(0.3));
		Assert.Equal(new DateTime(2017, 3, 1), monthRange.GetMaxValue(0.7));
		var info = new NormalizedRangeInfo { Minimum = 0.3, Maximum = 0.6 };
		monthRange.ValidateRange(info);
		Assert.Equal(0.25, info.Minimum);
		Assert.Equal(0.75, info.Maximum);
	}

	[Fact]
	public void InvalidClientAnswersNeutrally() {
		var painter = new Painter();
		DashboardRangeControlClient client = Client(ChartArgumentType.Integer, valid: false, painter: painter);
		IRangeControlDiscreteClient range = client;
		client.Initialize(0, 100, 500);
		Assert.False(client.IsDiscreteScale);
		// With IsValid false, every query returns 0, null, an empty string or false, and
		// DrawContent never reaches the painter.
		Assert.False(range.IsValid);
		Assert.Equal(0, range.GetNormalizedValue(5));
		Assert.Equal(0, range.GetNormalizedMinValue(5));
		Assert.Equal(0, range.GetNormalizedMaxValue(5));
		Assert.Null(range.GetValue(0.5));
		Assert.Null(range.GetMinValue(0.5));
		Assert.Null(range.GetMaxValue(0.5));
		Assert.Equal("", range.ValueToString(0.5));
		Assert.Equal("", range.RulerToString(0));
		Assert.Null(range.GetRuler(new RulerInfoArgs(0, 100, 500)));
		Assert.False(range.IsValidType(typeof(int)));
		range.ValidateRange(new NormalizedRangeInfo());
		range.DrawContent(new RangeControlPaintEventArgs());
		Assert.Equal(0, painter.Calls);
	}

	[Theory]
	[InlineData(25, 10)]
	[InlineData(10, 10)]
	[InlineData(3, 3)]
	public void ScaleIsCappedAtTen(double requested, double expected) {
		Assert.Equal(expected, ((IRangeControlClient)Client(ChartArgumentType.Double)).ValidateScale(requested));
	}
}
