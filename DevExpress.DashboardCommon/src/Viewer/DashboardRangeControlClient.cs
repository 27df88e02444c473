/*
 * Adapts range filter data to the XtraEditors range control by choosing, once in the constructor,
 * a scale object that matches the argument type, the date-time grouping interval and the value
 * descriptor type. Normalization, value lookup, ruler building and string formatting calls are
 * then forwarded to that scale. Each forwarded call first checks the validity flag copied from the
 * client data and returns 0, null or an empty string when the data was invalid, because no scale
 * is created in that case. Content drawing is delegated to an injected painter, while orientation
 * support, custom ruler drawing and interaction hooks are declined or left empty.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.DashboardCommon.Native;
using DevExpress.DashboardCommon.ViewModel;
using DevExpress.XtraEditors;
namespace DevExpress.DashboardCommon.Viewer
{
    public class DashboardRangeControlClient : IRangeControlDiscreteClient
    {
        /// <summary>
        /// Painter for the content area; it is assigned even for invalid data, but it is only
        /// called when the client is valid.
        /// </summary>
        readonly IDashboardRangeClientPainter clientPainter;
        /// <summary>
        /// Assigned once in the constructor and left unset when the client data is invalid, which
        /// is why every member checks isValid before using it.
        /// </summary>
        readonly IRangeClientScale scale;
        bool isValid = false;
        /// <summary>
        /// Tests isValid first, so an invalid client reports a continuous scale without touching
        /// the unset scale.
        /// </summary>
        public bool IsDiscreteScale { get { return isValid && scale.IsDiscrete; } }
        int IRangeControlClient.RangeBoxTopIndent { get { return 0; } }
        int IRangeControlClient.RangeBoxBottomIndent { get { return 0; } } 
        bool IRangeControlClient.IsValid { get { return isValid; } }
        bool IRangeControlClient.IsCustomRuler { get { return false; } }
        object IRangeControlClient.RulerDelta { get { return 0; } }
        double IRangeControlClient.NormalizedRulerDelta { get { return 1; } }
        string IRangeControlClient.InvalidText { get { return null; } }

        /// <summary>
        /// Handlers are accepted and discarded, so subscribers to this event are never called by
        /// this client.
        /// </summary>
        event ClientRangeChangedEventHandler IRangeControlClient.RangeChanged {
            add { }
            remove { }
        }
        public DashboardRangeControlClient(RangeControlClientData clientData, IDashboardRangeClientPainter clientPainter) {
            this.clientPainter = clientPainter;
            // Validity is copied once, so later changes to clientData do not affect this client.
            this.isValid = clientData.IsValid;
            if (!isValid)
                return;
            RangeFilterArgumentViewModel argumentViewModel = clientData.ArgumentViewModel;
            RangeClientScaleData scaleData = clientData.ScaleData;
            DescriptorValueType dataType = clientData.DataType; 
            // String arguments use the long scale when the descriptor type is Long and the year
            // scale for any other descriptor type.
            switch (argumentViewModel.Type) {
                case ChartArgumentType.String:
                    if (dataType == DescriptorValueType.Long)
                        this.scale = new LongRangeClientScale(scaleData);
                    else
                        this.scale = new YearRangeClientScale(scaleData);
                    break;
                case ChartArgumentType.DateTime:
                    // Month-year, quarter-year and day-month-year groupings get their own scales;
                    // every other interval uses the exact-date scale.
                    switch(argumentViewModel.DateTimeGroupInterval) {
                        case DateTimeGroupInterval.MonthYear:
                            this.scale = new MonthYearRangeClientScale(scaleData);
                            break;
                        case DateTimeGroupInterval.QuarterYear:
                            this.scale = new QuarterYearRangeClientScale(scaleData);
                            break;
                        case DateTimeGroupInterval.DayMonthYear:
                            this.scale = new DayMonthYearRangeClientScale(scaleData);
                            break;
                        default:
                            this.scale = new ExactDateRangeClientScale(scaleData);
                            break;
                    }
                    break;
                case ChartArgumentType.Integer:
                    // The time-span check comes before the descriptor type, so flagged values use
                    // the time span scale whatever their dataType; otherwise the signed and
                    // unsigned variants of each width share one scale.
                    if (scaleData.IsTimeSpanValues)
                        this.scale = new TimeSpanRangeClientScale(scaleData);
                    else
                        switch (dataType) { 
                            case DescriptorValueType.Integer:
                            case DescriptorValueType.UInteger:
                                this.scale = new IntRangeClientScale(scaleData);
                                break;
                            case DescriptorValueType.Short:
                            case DescriptorValueType.UShort:
                                this.scale = new ShortRangeClientScale(scaleData);
                                break;
                            case DescriptorValueType.Long:
                            case DescriptorValueType.ULong:
                                this.scale = new LongRangeClientScale(scaleData);
                                break;
                    }
                    break;
                case ChartArgumentType.Decimal:
                    this.scale = new DecimalRangeClientScale(scaleData);
                    break;
                case ChartArgumentType.Double:
                    this.scale = new DoubleRangeClientScale(scaleData);
                    break;
                case ChartArgumentType.Float:
                    this.scale = new FloatRangeClientScale(scaleData);
                    break;
            }
        }
        /// <summary>
        /// The width goes to the scale's ruler builder as pixels before the bounds reach
        /// scale.Initialize; both steps are skipped when the data is invalid.
        /// </summary>
        public void Initialize(object min, object max, double width) {
            GetRuler(new RulerInfoArgs(min, max, width));
            if (isValid)
                scale.Initialize(min, max);
        }
        /// <summary>
        /// Virtual, so a subclass can replace the painter-based drawing; it is reached only through
        /// the validity-checked interface method.
        /// </summary>
        protected virtual void DrawContent(RangeControlPaintEventArgs e) {
            clientPainter.DrawContent(e.Graphics, e.ContentBounds);
        }
        List<object> GetRuler(RulerInfoArgs e) {
            return isValid ? scale.GetRuler(e.RulerWidthInPixels) : null;
        }
        double IRangeControlClient.GetNormalizedValue(object value) {
            return isValid ? scale.GetNormalizedValue(value) : 0;
        }
        /// <summary>
        /// Discrete minimum and maximum bounds are normalized through separate scale methods; when
        /// the data is invalid every value maps to 0.
        /// </summary>
        double IRangeControlDiscreteClient.GetNormalizedMinValue(object minValue) {
            return isValid ? scale.GetNormalizedMinValue(minValue) : 0;
        }
        double IRangeControlDiscreteClient.GetNormalizedMaxValue(object maxValue) {
            return isValid ? scale.GetNormalizedMaxValue(maxValue) : 0;
        }
        /// <summary>
        /// Reverse of GetNormalizedValue, turning a normalized position back into a value; gives
        /// null when the data is invalid.
        /// </summary>
        object IRangeControlClient.GetValue(double normalizedValue) {
            return isValid ? scale.GetValue(normalizedValue) : null;
        }
        object IRangeControlDiscreteClient.GetMinValue(double normalizedMinValue) {
            return isValid ? scale.GetMinValue(normalizedMinValue) : null;
       }
        object IRangeControlDiscreteClient.GetMaxValue(double normalizedMaxValue) {
            return isValid ? scale.GetMaxValue(normalizedMaxValue) : null;
        }
        string IRangeControlClient.ValueToString(double normalizedValue) {
            return isValid ? scale.ValueToString(normalizedValue) : string.Empty;
        }
        /// <summary>
        /// Goes through the private GetRuler, which repeats the validity check and also returns
        /// null when the data is invalid.
        /// </summary>
        List<object> IRangeControlClient.GetRuler(RulerInfoArgs e) {
            return isValid ? GetRuler(e) : null;
        }
        string IRangeControlClient.RulerToString(int ruleIndex) {
            return isValid ? scale.RulerToString(ruleIndex) : string.Empty;
        }
        /// <summary>
        /// Hands the normalized range to the scale for adjustment; does nothing when the data is
        /// invalid.
        /// </summary>
        void IRangeControlClient.ValidateRange(NormalizedRangeInfo info) {
            if (isValid)
                scale.ValidateRange(info);
        }
        bool IRangeControlClient.IsValidType(Type type) {
            return isValid ? scale.IsValidType(type) : false;
        }
        /// <summary>
        /// The client itself serves as its options object.
        /// </summary>
        object IRangeControlClient.GetOptions() {
            return this;
        }
        /// <summary>
        /// Caps the zoom scale at 10 with no lower bound: a request of 25 gives 10, and 3 stays 3.
        /// </summary>
        double IRangeControlClient.ValidateScale(double newScale) {
            return Math.Min(10, newScale);
        }
        bool IRangeControlClient.SupportOrientation(Orientation orientation) {
            return false;
        }
        /// <summary>
        /// Always returns false, and this client does not draw a ruler itself.
        /// </summary>
        bool IRangeControlClient.DrawRuler(RangeControlPaintEventArgs e) {
            return false;
        }
        /// <summary>
        /// The painter runs only for valid data, so an invalid client leaves the content area
        /// undrawn.
        /// </summary>
        void IRangeControlClient.DrawContent(RangeControlPaintEventArgs e) {
            if (isValid)
                DrawContent(e);
        }
        /// <summary>
        /// Layout, hot and pressed hit-state, range-change, resize and click notifications are
        /// ignored; the client keeps no state that reacts to them.
        /// </summary>
        void IRangeControlClient.Calculate(Rectangle contentRect) {}
        void IRangeControlClient.UpdateHotInfo(RangeControlHitInfo hitInfo) { }
        void IRangeControlClient.UpdatePressedInfo(RangeControlHitInfo hitInfo) { }
        void IRangeControlClient.OnRangeControlChanged(IRangeControl rangeControl) { }
        void IRangeControlClient.OnRangeChanged(object rangeMinimum, object rangeMaximum) { }
        void IRangeControlClient.OnResize() { }
        void IRangeControlClient.OnClick(RangeControlHitInfo hitInfo) { }
    }
    /// <summary>
    /// Carries a settable integer index for event handlers.
    /// </summary>
    public class DefaultDateTimePeriodIndexChangedEventArgs:EventArgs {
        public int Index { get; set; }
    }
}
