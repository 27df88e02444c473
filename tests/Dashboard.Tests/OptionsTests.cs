/*
 * Tests the data-loading exception's message, the dashboard parameter equality comparer, and the
 * PDF and print-preview export options. The comparer tests alter one field at a time, and the
 * option tests walk the public properties by reflection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using DevExpress.DashboardCommon;
using DevExpress.DashboardCommon.Native;
using Xunit;

public class DashboardDataLoadingExceptionTests {
	[Theory]
	[InlineData(new[] { "A", "B" }, "\r\nA\r\nB")]
	[InlineData(new string[0], "")]
	public void MessageListsEachErrorOnItsOwnLine(string[] errors, string message) {
		var exception = new DashboardDataLoadingException(errors.Select(e => new DataLoadingError(e)).ToList());
		Assert.Equal(message, exception.Message);
		Assert.Equal(errors, exception.Errors.Select(e => e.Error));
	}
}

public class DashboardParametersEqualityComparerTests {
	/// <summary>
	/// Every call builds a new baseline with the same values and fresh lookup settings, then
	/// applies one change. Two baselines can therefore be equal only if lookup settings are
	/// compared by their values rather than by reference.
	/// </summary>
	static DashboardParameter Parameter(Action<DashboardParameter> change = null) {
		var parameter = new DashboardParameter { Name = "p", Type = typeof(int), Value = 1, Description = "d", LookUpSettings = new StaticListLookUpSettings { Values = new[] { "1", "2" } } };
		change?.Invoke(parameter);
		return parameter;
	}

	/// <summary>
	/// Each entry alters exactly one field of the baseline, including shortening the lookup values
	/// list; Select wraps each in the object[] row MemberData expects.
	/// </summary>
	public static IEnumerable<object[]> Changes = new Action<DashboardParameter>[] {
		p => p.Name = "q", p => p.Type = typeof(long), p => p.Value = 2, p => p.AllowNull = true, p => p.AllowMultiselect = true,
		p => p.SelectAllValues = true, p => p.Description = "e", p => p.Visible = false, p => p.LookUpSettings = null,
		p => p.LookUpSettings = new StaticListLookUpSettings { Values = new[] { "1" } }
	}.Select(change => new object[] { change });

	[Theory]
	[MemberData(nameof(Changes))]
	public void EachComparedFieldMatters(Action<DashboardParameter> change) {
		var comparer = new DashboardParametersEqualityComparer();
		Assert.True(comparer.Equals(Parameter(), Parameter()));
		Assert.False(comparer.Equals(Parameter(), Parameter(change)));
		// Both argument orders are checked, so inequality must hold whichever side carries the
		// changed field.
		Assert.False(comparer.Equals(Parameter(change), Parameter()));
	}

	[Fact]
	public void NullsAndMissingLookUpSettings() {
		var comparer = new DashboardParametersEqualityComparer();
		Assert.True(comparer.Equals(null, null));
		Assert.False(comparer.Equals(Parameter(), null));
		Assert.False(comparer.Equals(null, Parameter()));
		Assert.True(comparer.Equals(Parameter(p => p.LookUpSettings = null), Parameter(p => p.LookUpSettings = null)));
		// Parameters differing only in Value must give the same hash even though Equals tells them
		// apart.
		Assert.Equal(comparer.GetHashCode(Parameter()), comparer.GetHashCode(Parameter(p => p.Value = 5)));
	}
}

public class ExportOptionsTests {
	static PropertyInfo[] Settable(Type type) {
		return type.GetProperties().Where(p => p.GetSetMethod() != null).ToArray();
	}
	/// <summary>
	/// Returns a value different from the current one: bools are negated, enums take their first
	/// other member, and anything else is treated as a number and raised by 2, so 0 becomes 2.
	/// </summary>
	static object OtherValue(Type type, object value) {
		if(type == typeof(bool))
			return !(bool)value;
		if(type.IsEnum)
			return Enum.GetValues(type).Cast<object>().First(v => !v.Equals(value));
		return Convert.ChangeType(Convert.ToInt32(value) + 2, type);
	}

	[Theory]
	[InlineData(typeof(DashboardPdfExportOptions))]
	[InlineData(typeof(DashboardPrintPreviewOptions))]
	public void FreshOptionsHoldTheirDeclaredDefaults(Type type) {
		object options = Activator.CreateInstance(type);
		foreach(PropertyInfo property in type.GetProperties()) {
			var attribute = property.GetCustomAttribute<DefaultValueAttribute>();
			// Only properties carrying a DefaultValue attribute are checked here; page layout and
			// state position are asserted explicitly afterwards.
			if(attribute != null)
				Assert.True(Equals(attribute.Value, property.GetValue(options)), property.Name);
		}
		Assert.Equal(DashboardExportPageLayout.Portrait, (DashboardExportPageLayout)type.GetProperty("PageLayout").GetValue(options));
		Assert.Equal(DashboardStateExportPosition.Below, (DashboardStateExportPosition)type.GetProperty("DashboardStatePosition").GetValue(options));
	}

	[Theory]
	[InlineData(typeof(DashboardPdfExportOptions))]
	[InlineData(typeof(DashboardPrintPreviewOptions))]
	public void AssignCopiesEveryOptionAndIgnoresNull(Type type) {
		object source = Activator.CreateInstance(type), target = Activator.CreateInstance(type);
		foreach(PropertyInfo property in Settable(type))
			property.SetValue(source, OtherValue(property.PropertyType, property.GetValue(source)));
		MethodInfo assign = type.GetMethod("Assign");
		// Assign(null) must leave the target as it was, which the next line confirms by finding
		// every property still different from the changed source.
		assign.Invoke(target, new object[] { null });
		Assert.All(Settable(type), p => Assert.False(Equals(p.GetValue(source), p.GetValue(target)), p.Name));
		assign.Invoke(target, new[] { source });
		Assert.All(Settable(type), p => Assert.True(Equals(p.GetValue(source), p.GetValue(target)), p.Name));
		var sourceFont = (ExportFontInfo)type.GetProperty("FontInfo").GetValue(source);
		var targetFont = (ExportFontInfo)type.GetProperty("FontInfo").GetValue(target);
		sourceFont.Name = "Arial"; sourceFont.GdiCharSet = 134; sourceFont.UseCustomFontInfo = true;
		assign.Invoke(target, new[] { source });
		sourceFont.Name = "SimSun";
		// targetFont was fetched before these Assign calls yet shows Arial, so Assign copies into
		// the target's existing font object, and renaming the source font afterwards does not
		// reach it.
		Assert.Equal("Arial 134 True", string.Join(" ", targetFont.Name, targetFont.GdiCharSet, targetFont.UseCustomFontInfo));
	}

	[Fact]
	public void PdfOptionsAnswerAsPdfExportOptions() {
		var pdf = new DashboardPdfExportOptions();
		IDashboardExportOptions export = pdf;
		// The PDF options object serves as its own PdfOptions, with no Excel or image options.
		Assert.Same(pdf, export.PdfOptions);
		Assert.Null(export.ExcelOptions);
		Assert.Null(export.ImageOptions);
		Assert.Equal(ExtendedExportFormat.Pdf, export.ExtendedExportFormat);
	}

	[Fact]
	public void FontInfoAppliesOnlyWhenCustom() {
		var font = new ExportFontInfo { Name = "Arial", GdiCharSet = 134 };
		// Until UseCustomFontInfo is set, GetDashboardFontInfo reports no name and charset 0,
		// whatever Name and GdiCharSet hold.
		Assert.Null(font.GetDashboardFontInfo().Name);
		Assert.Equal(0, font.GetDashboardFontInfo().GdiCharSet);
		font.UseCustomFontInfo = true;
		Assert.Equal("Arial", font.GetDashboardFontInfo().Name);
		Assert.Equal(134, font.GetDashboardFontInfo().GdiCharSet);
	}
}
