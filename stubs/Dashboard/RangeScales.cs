// Stand-in for the dashboard viewer's range scales: the data a range filter client is built from and the
// twelve scales that map argument values to the range control's 0..1 positions and back (the scale data
// only tells the client which scale to take).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using DevExpress.DashboardCommon.Native;
using DevExpress.DashboardCommon.ViewModel;
using DevExpress.XtraEditors;

namespace DevExpress.DashboardCommon.Native {
	public enum DescriptorValueType { String, Integer, UInteger, Short, UShort, Long, ULong }
}
namespace DevExpress.DashboardCommon.Viewer {
	public interface IDashboardRangeClientPainter {
		void DrawContent(Graphics graphics, Rectangle bounds);
	}
	public class RangeClientScaleData {
		public bool IsTimeSpanValues { get; set; }
	}
	public class RangeControlClientData {
		public bool IsValid { get; set; }
		public RangeFilterArgumentViewModel ArgumentViewModel { get; set; }
		public RangeClientScaleData ScaleData { get; set; }
		public DescriptorValueType DataType { get; set; }
	}
	public interface IRangeClientScale {
		bool IsDiscrete { get; }
		void Initialize(object min, object max);
		List<object> GetRuler(double width);
		double GetNormalizedValue(object value);
		double GetNormalizedMinValue(object value);
		double GetNormalizedMaxValue(object value);
		object GetValue(double normalizedValue);
		object GetMinValue(double normalizedValue);
		object GetMaxValue(double normalizedValue);
		string ValueToString(double normalizedValue);
		string RulerToString(int index);
		void ValidateRange(NormalizedRangeInfo info);
		bool IsValidType(Type type);
	}

	// Works on a number per value. A discrete scale gives each value an equal cell of the 0..1 range, so a
	// selection snaps to whole cells; a continuous one maps min..max straight onto 0..1.
	public abstract class RangeClientScale : IRangeClientScale {
		const double Epsilon = 1e-9;
		double min, max;
		bool initialized;
		List<object> ruler = new List<object>();
		public virtual bool IsDiscrete { get { return false; } }
		protected abstract Type ValueType { get; }
		protected abstract double ToNumber(object value);
		protected abstract object FromNumber(double number);
		protected virtual string Format(object value) { return Convert.ToString(value, CultureInfo.CurrentCulture); }
		double Length { get { return IsDiscrete ? max - min + 1 : max - min; } }
		double Normalize(double number) { return Length <= 0 ? 0 : (number - min) / Length; }
		double Denormalize(double normalizedValue) { return min + normalizedValue * Length; }
		double Clamp(double number) { return Math.Max(min, Math.Min(max, number)); }
		public void Initialize(object minValue, object maxValue) {
			min = ToNumber(minValue);
			max = ToNumber(maxValue);
			initialized = true;
		}
		public List<object> GetRuler(double width) {
			ruler = new List<object>();
			if(!initialized)
				return ruler;
			int steps = Math.Max(1, (int)(width / 100));
			if(IsDiscrete) {
				double step = Math.Max(1, Math.Ceiling(Length / steps));
				for(double number = min; number <= max; number += step)
					ruler.Add(FromNumber(number));
			} else {
				for(int i = 0; i <= steps; i++)
					ruler.Add(FromNumber(min + i * (max - min) / steps));
			}
			return ruler;
		}
		public double GetNormalizedValue(object value) { return Normalize(ToNumber(value)); }
		public double GetNormalizedMinValue(object value) { return Normalize(ToNumber(value)); }
		public double GetNormalizedMaxValue(object value) { return Normalize(ToNumber(value) + (IsDiscrete ? 1 : 0)); }
		public object GetValue(double normalizedValue) { return GetMinValue(normalizedValue); }
		public object GetMinValue(double normalizedValue) {
			double number = Denormalize(normalizedValue);
			return FromNumber(IsDiscrete ? Clamp(Math.Floor(number + Epsilon)) : number);
		}
		public object GetMaxValue(double normalizedValue) {
			double number = Denormalize(normalizedValue);
			return FromNumber(IsDiscrete ? Clamp(Math.Ceiling(number - Epsilon) - 1) : number);
		}
		public string ValueToString(double normalizedValue) { return Format(GetValue(normalizedValue)); }
		public string RulerToString(int index) { return index >= 0 && index < ruler.Count ? Format(ruler[index]) : string.Empty; }
		public void ValidateRange(NormalizedRangeInfo info) {
			double from = Math.Max(0, info.Minimum), to = Math.Min(1, info.Maximum);
			if(IsDiscrete) {
				from = Normalize(Math.Floor(Denormalize(from) + Epsilon));
				to = Normalize(Math.Max(Denormalize(from) + 1, Math.Ceiling(Denormalize(to) - Epsilon)));
			}
			info.Minimum = from;
			info.Maximum = to;
		}
		public bool IsValidType(Type type) { return type == ValueType; }
	}
	public abstract class NumericRangeClientScale : RangeClientScale {
		readonly Type type;
		protected NumericRangeClientScale(Type type) { this.type = type; }
		protected override Type ValueType { get { return type; } }
		protected override double ToNumber(object value) { return Convert.ToDouble(value, CultureInfo.InvariantCulture); }
		protected override object FromNumber(double number) {
			bool integral = type == typeof(int) || type == typeof(short) || type == typeof(long);
			return Convert.ChangeType(integral ? Math.Round(number) : number, type, CultureInfo.InvariantCulture);
		}
	}
	public class IntRangeClientScale : NumericRangeClientScale { public IntRangeClientScale(RangeClientScaleData d) : base(typeof(int)) { } }
	public class ShortRangeClientScale : NumericRangeClientScale { public ShortRangeClientScale(RangeClientScaleData d) : base(typeof(short)) { } }
	public class LongRangeClientScale : NumericRangeClientScale { public LongRangeClientScale(RangeClientScaleData d) : base(typeof(long)) { } }
	public class DecimalRangeClientScale : NumericRangeClientScale { public DecimalRangeClientScale(RangeClientScaleData d) : base(typeof(decimal)) { } }
	public class DoubleRangeClientScale : NumericRangeClientScale { public DoubleRangeClientScale(RangeClientScaleData d) : base(typeof(double)) { } }
	public class FloatRangeClientScale : NumericRangeClientScale { public FloatRangeClientScale(RangeClientScaleData d) : base(typeof(float)) { } }
	public class TimeSpanRangeClientScale : RangeClientScale {
		public TimeSpanRangeClientScale(RangeClientScaleData d) { }
		protected override Type ValueType { get { return typeof(TimeSpan); } }
		protected override double ToNumber(object value) { return ((TimeSpan)value).Ticks; }
		protected override object FromNumber(double number) { return TimeSpan.FromTicks((long)number); }
	}
	public class ExactDateRangeClientScale : RangeClientScale {
		public ExactDateRangeClientScale(RangeClientScaleData d) { }
		protected override Type ValueType { get { return typeof(DateTime); } }
		protected override double ToNumber(object value) { return ((DateTime)value).Ticks; }
		protected override object FromNumber(double number) { return new DateTime((long)number); }
	}
	// Dates grouped into years, quarters, months or days: one discrete cell per group.
	public abstract class DateGroupRangeClientScale : RangeClientScale {
		readonly Func<DateTime, int> toIndex;
		readonly Func<int, DateTime> fromIndex;
		readonly Func<DateTime, string> format;
		protected DateGroupRangeClientScale(Func<DateTime, int> toIndex, Func<int, DateTime> fromIndex, Func<DateTime, string> format) {
			this.toIndex = toIndex;
			this.fromIndex = fromIndex;
			this.format = format;
		}
		public override bool IsDiscrete { get { return true; } }
		protected override Type ValueType { get { return typeof(DateTime); } }
		protected override double ToNumber(object value) { return toIndex((DateTime)value); }
		protected override object FromNumber(double number) { return fromIndex((int)number); }
		protected override string Format(object value) { return format((DateTime)value); }
	}
	public class YearRangeClientScale : DateGroupRangeClientScale {
		public YearRangeClientScale(RangeClientScaleData d) : base(date => date.Year, index => new DateTime(index, 1, 1), date => date.ToString("yyyy")) { }
	}
	public class QuarterYearRangeClientScale : DateGroupRangeClientScale {
		public QuarterYearRangeClientScale(RangeClientScaleData d) : base(date => date.Year * 4 + (date.Month - 1) / 3,
			index => new DateTime(index / 4, index % 4 * 3 + 1, 1), date => "Q" + ((date.Month - 1) / 3 + 1) + " " + date.Year) { }
	}
	public class MonthYearRangeClientScale : DateGroupRangeClientScale {
		public MonthYearRangeClientScale(RangeClientScaleData d) : base(date => date.Year * 12 + date.Month - 1,
			index => new DateTime(index / 12, index % 12 + 1, 1), date => date.ToString("MMMM yyyy")) { }
	}
	public class DayMonthYearRangeClientScale : DateGroupRangeClientScale {
		public DayMonthYearRangeClientScale(RangeClientScaleData d) : base(date => (int)(date.Ticks / TimeSpan.TicksPerDay),
			index => new DateTime(index * TimeSpan.TicksPerDay), date => date.ToString("d")) { }
	}
}
