/*
 * Defines the lightweight card layout. It has three centered data values plus a delta indicator
 * and a sparkline, and the last two start hidden. GetLayout places these in three text rows and an
 * optional sparkline row. The constructor links each element to the template through Context.
 * SaveToXml and LoadFromXml persist the elements under fixed child names, in matching order, after
 * the base class's own data.
 */
using DevExpress.Utils.Serializing;
using DevExpress.DashboardCommon.Native;
using System.Xml.Linq;
using System.ComponentModel;

namespace DevExpress.DashboardCommon {
	public class CardLightweightLayoutTemplate : CardLayoutTemplate {
		/// <summary>
		/// Child names shared by SaveToXml and LoadFromXml. Renaming one breaks the match with XML
		/// written under the old name.
		/// </summary>
		const string xmlMainValue = "MainValue";
		const string xmlSubValue = "SubValue";
		const string xmlBottomValue = "BottomValue";
		const string xmlDeltaIndicator = "DeltaIndicator";
		const string xmlSparkline = "Sparkline";
		/// <summary>
		/// Hides the inherited Name member. ClassName returns this string.
		/// </summary>
		new const string Name = "CardLightweightLayoutTemplate";
		/// <summary>
		/// The minimum width of 100 is narrower than the compact template's 125. The maximum is 150
		/// in both.
		/// </summary>
		const int DefaultMinWidth = 100;
		const int DefaultMaxWidth = 150;

		[DevExpressDashboardCoreLocalizedDescription("CardLightweightLayoutTemplateMainValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement MainValue { get { return mainValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardLightweightLayoutTemplateSubValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement SubValue { get { return subValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardLightweightLayoutTemplateBottomValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement BottomValue { get { return bottomValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardLightweightLayoutTemplateDeltaIndicator")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateElement DeltaIndicator { get { return deltaIndicator; } }

		[DevExpressDashboardCoreLocalizedDescription("CardLightweightLayoutTemplateSparkline")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateElement Sparkline { get { return sparkline; } }
		protected internal override CardLayoutTemplateType Type { get { return CardLayoutTemplateType.Lightweight; } }

		protected override int DefaultMinimumWidth { get { return DefaultMinWidth; } }
		protected override int? DefaultMaximumWidth { get { return DefaultMaxWidth; } }
		protected override string ClassName { get { return Name; } }

		/// <summary>
		/// Defaults put the actual value on top, the title in the middle and the subtitle at the
		/// bottom, the reverse of the compact template's title-first order.
		/// </summary>
		CardLayoutTemplateDataElement mainValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.ActualValue };
		CardLayoutTemplateDataElement subValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.Title };
		CardLayoutTemplateDataElement bottomValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.Subtitle };
		/// <summary>
		/// The indicator and sparkline start hidden, so a new template yields three text rows with
		/// no indicator until those elements are made visible.
		/// </summary>
		CardLayoutTemplateElement deltaIndicator = new CardLayoutTemplateElement { Visible = false };
		CardLayoutTemplateElement sparkline = new CardLayoutTemplateElement { Visible = false };

		/// <summary>
		/// Points every element's Context at this template. The fields already exist because
		/// initializers run before this body.
		/// </summary>
		public CardLightweightLayoutTemplate() {
			mainValue.Context = this;
			subValue.Context = this;
			bottomValue.Context = this;
			deltaIndicator.Context = this;
			sparkline.Context = this;
		}

		/// <summary>
		/// Builds a new layout on each call with every element centered. The three text rows are
		/// always added, even when empty. Data elements use the Indicator color when
		/// IsDeltaVariation holds for their value type, otherwise Title for the top row and
		/// Dimension for the other two.
		/// </summary>
		public override CardLayout GetLayout() {
			CardLayout layout = new CardLayout();
			CardRow topLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center };
			if (mainValue.Visible) {
				// The main value is the largest text in this layout: font 16, against 9 for the
				// middle and bottom rows.
				topLine.Elements.Add(new CardRowDataElement {
					HorizontalAlignment = CardHorizontalAlignment.Center,
					DimensionIndex = mainValue.DimensionIndex,
					ValueType = mainValue.ValueType,
					FontSize = 16, 
					PredefinedForeColor = mainValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}
			// The indicator shares the top row with the main value instead of getting a row of its
			// own.
			if (deltaIndicator.Visible) {
				topLine.Elements.Add(new CardRowIndicatorElement { HorizontalAlignment = CardHorizontalAlignment.Center });
			}

			CardRow middleLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center, Indent = 0 };
			if (subValue.Visible) {
				middleLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Center,
					ValueType = subValue.ValueType, 
					DimensionIndex = subValue.DimensionIndex,
					FontSize = 9, PredefinedForeColor = subValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Dimension
				});
			}

			CardRow bottomLine = new CardRow {VerticalAlignment = CardVerticalAlignment.Center};
			if (bottomValue.Visible) {
				bottomLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Center,
					DimensionIndex = bottomValue.DimensionIndex,
					ValueType = bottomValue.ValueType, 
					FontSize = 9, PredefinedForeColor = bottomValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Dimension
				});
			}

			layout.Rows.AddRange(topLine, middleLine, bottomLine);

			// The sparkline row is appended last and only when visible, so a template with default
			// settings returns exactly three rows.
			if (sparkline.Visible)
				layout.Rows.Add(new CardSparklineRow { VerticalAlignment = CardVerticalAlignment.Center });

			return layout;
		}
		/// <summary>
		/// Returns a new lightweight template with default settings, including the hidden indicator
		/// and sparkline, not a copy of this one.
		/// </summary>
		protected internal override CardLayoutTemplate CreateInstance() {
			return new CardLightweightLayoutTemplate();
		}
		/// <summary>
		/// Base settings are written first, then each element under its child name, in the same
		/// order LoadFromXml reads them.
		/// </summary>
		protected internal override void SaveToXml(XElement element) {
			base.SaveToXml(element);
			mainValue.SaveToXml(element, xmlMainValue);
			subValue.SaveToXml(element, xmlSubValue);
			bottomValue.SaveToXml(element, xmlBottomValue);
			deltaIndicator.SaveToXml(element, xmlDeltaIndicator);
			sparkline.SaveToXml(element, xmlSparkline);
		}
		/// <summary>
		/// Mirrors SaveToXml: same element order, same child names.
		/// </summary>
		protected internal override void LoadFromXml(XElement element) {
			base.LoadFromXml(element);
			mainValue.LoadFromXml(element, xmlMainValue);
			subValue.LoadFromXml(element, xmlSubValue);
			bottomValue.LoadFromXml(element, xmlBottomValue);
			deltaIndicator.LoadFromXml(element, xmlDeltaIndicator);
			sparkline.LoadFromXml(element, xmlSparkline);
		}
	}
}
