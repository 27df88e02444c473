/*
 * Defines the stretched card layout. It has five data values, a delta indicator and a sparkline.
 * GetLayout spreads them over five text rows, from a top-aligned header down to bottom-aligned,
 * right-aligned values, plus an optional bottom-aligned sparkline row. Unlike the compact and
 * lightweight templates, it overrides no width defaults, so the base class's values apply. Each
 * element is linked to the template in the constructor and persisted under a fixed child name.
 * SaveToXml and LoadFromXml visit the elements in the same order after the base class.
 */
using System;
using DevExpress.DashboardCommon.Native;
using System.Xml.Linq;
using System.ComponentModel;

namespace DevExpress.DashboardCommon {
	public class CardStretchedLayoutTemplate : CardLayoutTemplate {
		/// <summary>
		/// Child names used by both SaveToXml and LoadFromXml. Renaming one stops it from matching
		/// XML written under the old name.
		/// </summary>
		const string xmlTopValue = "TopValue";
		const string xmlMainValue = "MainValue";
		const string xmlSubValue = "SubValue";
		const string xmlBottomValue1 = "BottomValue1";
		const string xmlBottomValue2 = "BottomValue2";
		const string xmlDeltaIndicator = "DeltaIndicator";
		const string xmlSparkline = "Sparkline";
		/// <summary>
		/// Hides the inherited Name member. ClassName returns this string.
		/// </summary>
		new const string Name = "CardStretchedLayoutTemplate";

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateTopValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement TopValue { get { return topValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateMainValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement MainValue { get { return mainValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateSubValue")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement SubValue { get { return subValue; } }

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateBottomValue1")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement BottomValue1 { get { return bottomValue1; } }

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateBottomValue2")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateDataElement BottomValue2 { get { return bottomValue2; } }

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateDeltaIndicator")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateElement DeltaIndicator { get { return deltaIndicator; } }

		[DevExpressDashboardCoreLocalizedDescription("CardStretchedLayoutTemplateSparkline")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")]
		public CardLayoutTemplateElement Sparkline { get { return sparkline; } }
		protected internal override CardLayoutTemplateType Type { get { return CardLayoutTemplateType.Stretched; } }


		protected override string ClassName { get { return Name; } }
		/// <summary>
		/// Defaults: actual value in the header, title as the large centered main value, subtitle
		/// below it, then percent variation and absolute variation in the two bottom rows.
		/// </summary>
		CardLayoutTemplateDataElement topValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.ActualValue };
		CardLayoutTemplateDataElement mainValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.Title };
		CardLayoutTemplateDataElement subValue = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.Subtitle };
		CardLayoutTemplateDataElement bottomValue1 = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.PercentVariation };
		CardLayoutTemplateDataElement bottomValue2 = new CardLayoutTemplateDataElement { ValueType = CardRowDataElementType.AbsoluteVariation };
		CardLayoutTemplateElement deltaIndicator = new CardLayoutTemplateElement();
		CardLayoutTemplateElement sparkline = new CardLayoutTemplateElement();

		/// <summary>
		/// Assigns Context once for each of the seven elements. The order differs from the field
		/// declarations, which has no effect because each assignment is independent.
		/// </summary>
		public CardStretchedLayoutTemplate() {
			mainValue.Context = this;
			subValue.Context = this;
			topValue.Context = this;
			bottomValue1.Context = this;
			bottomValue2.Context = this;
			deltaIndicator.Context = this;
			sparkline.Context = this;
		}

		/// <summary>
		/// Builds a new layout on each call, reading the elements through the public properties,
		/// which return the same objects as the fields. All five text rows are added even when
		/// empty, so the result has five rows, or six with a visible sparkline. Each data element
		/// takes the Indicator color when IsDeltaVariation holds for its value type.
		/// </summary>
		public override CardLayout GetLayout() {
			CardLayout layout = new CardLayout();

			// The header row is top-aligned and puts the top value at the left edge in font 11
			// with the Dimension color.
			CardRow topLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Top };
			if (TopValue.Visible) {
				topLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Left,
					ValueType = TopValue.ValueType, 
					DimensionIndex = TopValue.DimensionIndex,
					FontSize = 11, PredefinedForeColor = TopValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Dimension
				});
			}
			// The indicator shares the header row, aligned right, opposite the top value.
			if (deltaIndicator.Visible) {
				topLine.Elements.Add(new CardRowIndicatorElement { HorizontalAlignment = CardHorizontalAlignment.Right });
			}

			CardRow middleLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center };
			// The main value is centered at font 18 and uses the Title color unless its value type
			// is a delta variation.
			if (MainValue.Visible) {
				middleLine.Elements.Add(new CardRowDataElement {
					HorizontalAlignment = CardHorizontalAlignment.Center,
					DimensionIndex = MainValue.DimensionIndex,
					ValueType = MainValue.ValueType, FontSize = 18,
					PredefinedForeColor = MainValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}

			CardRow bottomLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Center };
			// The subtitle row is centered at font 11 and shares the Dimension color with the
			// header.
			if (SubValue.Visible) {
				bottomLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Center,
					ValueType = SubValue.ValueType, 
					DimensionIndex = SubValue.DimensionIndex,				
					FontSize = 11, PredefinedForeColor = SubValue.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Dimension
				});
			}

			// Both last rows are bottom-aligned with right-aligned values. The second uses font
			// 20, larger than the main value's 18, so with default settings the absolute variation
			// is the largest text on the card.
			CardRow lastLine = new CardRow { VerticalAlignment = CardVerticalAlignment.Bottom };
			if (BottomValue1.Visible) {
				lastLine.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Right,
					ValueType = BottomValue1.ValueType, 
					DimensionIndex = BottomValue1.DimensionIndex,
					FontSize = 11, PredefinedForeColor = BottomValue1.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}

			CardRow lastLine2 = new CardRow { VerticalAlignment = CardVerticalAlignment.Bottom };
			if (BottomValue2.Visible) {
				lastLine2.Elements.Add(new CardRowDataElement { 
					HorizontalAlignment = CardHorizontalAlignment.Right,
					ValueType = BottomValue2.ValueType,
					DimensionIndex = BottomValue2.DimensionIndex,
					FontSize = 20, PredefinedForeColor = BottomValue2.ValueType.IsDeltaVariation() ? CardPredefinedColor.Indicator : CardPredefinedColor.Title
				});
			}

			layout.Rows.AddRange(topLine, middleLine, bottomLine, lastLine, lastLine2);

			// The sparkline row is bottom-aligned here, where the other two templates center it,
			// and is added only when visible.
			if (sparkline.Visible)
				layout.Rows.Add(new CardSparklineRow { VerticalAlignment = CardVerticalAlignment.Bottom });

			return layout;
		}
		/// <summary>
		/// Returns a new stretched template with default element settings, not a copy of this one.
		/// </summary>
		protected internal override CardLayoutTemplate CreateInstance() {
			return new CardStretchedLayoutTemplate();
		}
		/// <summary>
		/// Base settings are written first, then the elements from top value to sparkline, in the
		/// same order LoadFromXml reads them.
		/// </summary>
		protected internal override void SaveToXml(XElement element) {
			base.SaveToXml(element);
			topValue.SaveToXml(element, xmlTopValue);
			mainValue.SaveToXml(element, xmlMainValue);
			subValue.SaveToXml(element, xmlSubValue);
			bottomValue1.SaveToXml(element, xmlBottomValue1);
			bottomValue2.SaveToXml(element, xmlBottomValue2);
			deltaIndicator.SaveToXml(element, xmlDeltaIndicator);
			sparkline.SaveToXml(element, xmlSparkline);
		}
		/// <summary>
		/// Reads the base data, then each element under the same child name SaveToXml used for it.
		/// </summary>
		protected internal override void LoadFromXml(XElement element) {
			base.LoadFromXml(element);
			topValue.LoadFromXml(element, xmlTopValue);
			mainValue.LoadFromXml(element, xmlMainValue);
			subValue.LoadFromXml(element, xmlSubValue);
			bottomValue1.LoadFromXml(element, xmlBottomValue1);
			bottomValue2.LoadFromXml(element, xmlBottomValue2);
			deltaIndicator.LoadFromXml(element, xmlDeltaIndicator);
			sparkline.LoadFromXml(element, xmlSparkline);
		}
	}
}
