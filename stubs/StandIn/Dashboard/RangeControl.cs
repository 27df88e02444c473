// Stand-in for the range control's client contract (DevExpress.XtraEditors): what a client answers to the
// control and the arguments the control passes it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraEditors {
	/// <summary>
	/// IRangeControl and RangeControlHitInfo are empty in this stub, unlike the library, where both
	/// carry members, so a client gets nothing about the control or a hit through them.
	/// </summary>
	public interface IRangeControl { }
	public class RangeControlHitInfo { }
	public class RulerInfoArgs {
		public object MinValue { get; private set; }
		public object MaxValue { get; private set; }
		public double RulerWidthInPixels { get; private set; }
		public RulerInfoArgs(object minValue, object maxValue, double rulerWidthInPixels) {
			MinValue = minValue;
			MaxValue = maxValue;
			RulerWidthInPixels = rulerWidthInPixels;
		}
	}
	// A selected range in 0..1 positions, which a client may adjust.
	public class NormalizedRangeInfo {
		public double Minimum { get; set; }
		public double Maximum { get; set; }
	}
	public class RangeControlPaintEventArgs : EventArgs {
		public Graphics Graphics { get; set; }
		public Rectangle ContentBounds { get; set; }
	}
	public class RangeControlClientRangeEventArgs : EventArgs {
		public object Minimum { get; set; }
		public object Maximum { get; set; }
	}
	public delegate void ClientRangeChangedEventHandler(object sender, RangeControlClientRangeEventArgs e);
	public interface IRangeControlClient {
		int RangeBoxTopIndent { get; }
		int RangeBoxBottomIndent { get; }
		bool IsValid { get; }
		bool IsCustomRuler { get; }
		object RulerDelta { get; }
		double NormalizedRulerDelta { get; }
		string InvalidText { get; }
		event ClientRangeChangedEventHandler RangeChanged;
		double GetNormalizedValue(object value);
		object GetValue(double normalizedValue);
		string ValueToString(double normalizedValue);
		List<object> GetRuler(RulerInfoArgs e);
		string RulerToString(int ruleIndex);
		void ValidateRange(NormalizedRangeInfo info);
		bool IsValidType(Type type);
		object GetOptions();
		double ValidateScale(double newScale);
		bool SupportOrientation(Orientation orientation);
		bool DrawRuler(RangeControlPaintEventArgs e);
		void DrawContent(RangeControlPaintEventArgs e);
		void Calculate(Rectangle contentRect);
		void UpdateHotInfo(RangeControlHitInfo hitInfo);
		void UpdatePressedInfo(RangeControlHitInfo hitInfo);
		void OnRangeControlChanged(IRangeControl rangeControl);
		void OnRangeChanged(object rangeMinimum, object rangeMaximum);
		void OnResize();
		void OnClick(RangeControlHitInfo hitInfo);
	}
	public interface IRangeControlDiscreteClient : IRangeControlClient {
		double GetNormalizedMinValue(object minValue);
		double GetNormalizedMaxValue(object maxValue);
		object GetMinValue(double normalizedMinValue);
		object GetMaxValue(double normalizedMaxValue);
	}
}
