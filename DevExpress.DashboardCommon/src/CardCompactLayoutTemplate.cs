/*
 * Defines the compact card layout. It has seven configurable elements: five data values, a delta
 * indicator and a sparkline. GetLayout turns them into four rows of left-aligned elements plus an
 * optional sparkline row. Each element is created with a default value type and linked back to the
 * template through Context in the constructor. SaveToXml and LoadFromXml let the base class handle
 * its own part first, then visit the elements in the same order, each under a fixed child name.
 */
using DevExpress.Utils.Serializing;
using DevExpress.DashboardCommon.Native;
using System.Xml.Linq;
using System.ComponentModel;

namespace DevExpress.DashboardCommon {
	public class CardCompactLayoutTemplate : CardLayoutTemplate {
		/// <summary>
		/// Child names under which each element is written and read. SaveToXml and LoadFromXml both
		/// use these constants, so renaming one stops it from matching XML written under the old
		/// name.
		/// </summary>
		const string xmlMainValue = "MainValue";
		const string xmlSubValue = "SubValue";
		const string xmlBottomValue = "BottomValue";
		const string xmlBottomSubValue1 = "BottomSubValue1";
		const string xmlBottomSubValue2 = "BottomSubValue2";
		const string xmlDeltaIndicator = "DeltaIndicator";
		const string xmlSparkline = "Sparkline";
		/// <summary>
		/// Hides the inherited Name member. ClassName returns this string for the template.
		/// </summary>
		new const string Name = "CardCompactLayoutTemplate";
		/// <summary>
		/// Width bounds this template reports through DefaultMinimumWidth and DefaultMaximumWidth.
		/// Here the range is 125 to 150.
		/// </summary>
		const int DefaultMinWidth = 125;
		const int DefaultMaxWidth = 150;

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateMainValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement MainValue { get { return mainValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateSubValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement SubValue { get { return subValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateBottomValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement BottomValue { get { return bottomValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateBottomSubValue1")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement BottomSubValue1 { get { return bottomSubValue1; } }

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateBottomSubValue2")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement BottomSubValue2 { get { return bottomSubValue2; } }

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateDeltaIndicator")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateElement DeltaIndicator { get { return deltaIndicator; } }

		[DevExpressDashboardCoreLocalizedDescription("CardCompactLayoutTemplateSparkline")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateElement Sparkline { get { return sparkline; } }
		protected internal override CardLayoutTemplateType Type { get { return CardLayoutTemplateType.Compact; } }
		protected override int DefaultMinimumWidth { get { return DefaultMinWidth; } }
		protected override int? DefaultMaximumWidth { get { return DefaultMaxWidth; } }
		protected override string ClassName { get { return Name; } }

		/// <summary>
		/// Default value types: title in the top row and subtitle below it. The actual value sits
		/// in the bottom row, and the absolute and percent variations share the second bottom row.
		/// The indicator and sparkline keep the element class's own defaults.
		/// </summary>
		CardLayoutTemplateDataElement mainValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.Title };
		CardLayoutTemplateDataElement subValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.Subtitle };
		CardLayoutTemplateDataElement bottomValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.ActualValue };
		CardLayoutTemplateDataElement bottomSubValue1 = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.AbsoluteVariation };
		CardLayoutTemplateDataElement bottomSubValue2 = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.PercentVariation };
		CardLayoutTemplateElement deltaIndicator = new CardLayoutTemplateElement();
		CardLayoutTemplateElement sparkline = new CardLayoutTemplateElement();

		/// <summary>
		/// Points every element's Context at this template. Field initializers run before this
		/// body, so all seven elements already exist here.
		/// </summary>
		public CardCompactLayoutTemplate() {
			mainValue.Context = this;
			subValue.Context = this;
			bottomValue.Context = this;
			bottomSubValue1.Context = this;
			bottomSubValue2.Context = this;
			deltaIndicator.Context = this;
			sparkline.Context = this;
		}

		/// <summary>
		/// Builds a new CardLayout from the current element settings on each call. The four text
		/// rows are added even when all their elements are hidden, so the result has four rows, or
		/// five with a visible sparkline. Each data element copies its dimension index and value
		/// type from the configured element. It takes the Indicator color when IsDeltaVariation
		/// holds for that value type, otherwise a fixed role color.
		/// </summary>
		public override CardLayout GetLayout() {
			CardLayout layout = new CardLayout();
			CardRow topLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center };
			if (mainValue.Visible) {
				topLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Left,
					DimensionIndex = mainValue.DimensionIndex,
					ValueType = mainValue.ValueType, FontSize = 11, 
					PredefinedForeColor = mainValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}

			// The subtitle row uses a smaller font (9 instead of 11) and the Dimension color
			// rather than Title.
			CardRow middleLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center, Indent = 0 };
			if (subValue.Visible) {
				middleLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Left,
					ValueType = subValue.ValueType,
					DimensionIndex = subValue.DimensionIndex,
					FontSize = 9, PredefinedForeColor = subValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Dimension
				});
			}

			CardRow bottomLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center };
			if (bottomValue.Visible) {
				bottomLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Left,
					DimensionIndex = bottomValue.DimensionIndex,
					ValueType = bottomValue.ValueType,
					FontSize = 11, PredefinedForeColor = bottomValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}
			// The delta indicator follows the bottom value in the same row. If BottomValue is
			// hidden, the indicator stands alone at the left of that row.
			if (deltaIndicator.Visible) {
				bottomLine.Elements.Add(new CardRowIndicatorElement{ HorizontalAlignment = CardHorizontalAlignment.Left,  }); 
			}

			CardRow bottomLine2 = new CardRow { VerticalAlignment = CardVerticalAlignment.Center };
			// The second bottom row holds up to three elements in this order: first sub value,
			// slash separator, second sub value, all at font 9.
			if (bottomSubValue1.Visible) {
				bottomLine2.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Left,
					DimensionIndex = bottomSubValue1.DimensionIndex,
					ValueType = bottomSubValue1.ValueType,
					FontSize = 9, PredefinedForeColor = bottomSubValue1.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}

			// The slash is added only when both sub values show. For example, with only
			// BottomSubValue2 visible, the row holds just that value with no leading slash.
			if (bottomSubValue1.Visible && bottomSubValue2.Visible) {
				bottomLine2.Elements.Add(new CardRowTextElement {
					HorizontalAlignment = CardHorizontalAlignment.Left,
					FontSize = 9, Text = "/",
					PredefinedForeColor = CardPredefinedColor.Neutral
				});
			}

			if (bottomSubValue2.Visible) {
				bottomLine2.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Left,
					DimensionIndex = bottomSubValue2.DimensionIndex,
					ValueType = bottomSubValue2.ValueType,
					FontSize = 9, PredefinedForeColor = bottomSubValue2.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}

			// Rows keep this top-to-bottom order regardless of which are empty.
			layout.Rows.AddRange(topLine, middleLine, bottomLine, bottomLine2);

			// The sparkline gets its own row, appended last, only when visible. It is built with
			// vertical alignment as its only setting.
			if (sparkline.Visible)
				layout.Rows.Add(new CardSparklineRow { VerticalAlignment = CardVerticalAlignment.Center });

			return layout;
		}
		/// <summary>
		/// Returns a compact template with default element settings, not a copy of this instance's
		/// settings.
		/// </summary>
		protected internal override CardLayoutTemplate CreateInstance() {
			return new CardCompactLayoutTemplate();
		}
		/// <summary>
		/// Base settings are written first, then each element writes itself under its child name.
		/// The element order matches LoadFromXml.
		/// </summary>
		protected internal override void SaveToXml(XElement element) {
			base.SaveToXml(element);
			mainValue.SaveToXml(element, xmlMainValue);
			subValue.SaveToXml(element, xmlSubValue);
			bottomValue.SaveToXml(element, xmlBottomValue);
			bottomSubValue1.SaveToXml(element, xmlBottomSubValue1);
			bottomSubValue2.SaveToXml(element, xmlBottomSubValue2);
			deltaIndicator.SaveToXml(element, xmlDeltaIndicator);
			sparkline.SaveToXml(element, xmlSparkline);
		}
		/// <summary>
		/// Reads the elements back in the same order and under the same names that SaveToXml
		/// writes.
		/// </summary>
		protected internal override void LoadFromXml(XElement element) {
			base.LoadFromXml(element);
			mainValue.LoadFromXml(element, xmlMainValue);
			subValue.LoadFromXml(element, xmlSubValue);
			bottomValue.LoadFromXml(element, xmlBottomValue);
			bottomSubValue1.LoadFromXml(element, xmlBottomSubValue1);
			bottomSubValue2.LoadFromXml(element, xmlBottomSubValue2);
			deltaIndicator.LoadFromXml(element, xmlDeltaIndicator);
			sparkline.LoadFromXml(element, xmlSparkline);
		}
	}
}
