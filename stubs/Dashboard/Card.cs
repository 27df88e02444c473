// Stand-in for the dashboard library's card model: the rows and elements a card layout is made of, and the
// layout template base with its slots, widths and XML.
using System.Collections.Generic;
using System.Xml.Linq;
using DevExpress.DashboardCommon.Native;

namespace DevExpress.DashboardCommon {
	public enum CardLayoutTemplateType { Stretched, Lightweight, Compact }
	/// <summary>
	/// Holds only five value types. The library's CardRowDataElementType has more, such as
	/// TargetValue and PercentOfTarget.
	/// </summary>
	public enum CardRowDataElementType { Title, Subtitle, ActualValue, AbsoluteVariation, PercentVariation }
	public enum CardVerticalAlignment { Top, Center, Bottom }
	public enum CardHorizontalAlignment { Left, Center, Right }
	public enum CardPredefinedColor { Neutral, Title, Dimension, Indicator }

	public class CardLayout {
		public CardRowCollection Rows { get; } = new CardRowCollection();
	}
	public class CardRowCollection : List<CardRowBase> {
		public void AddRange(params CardRowBase[] rows) { base.AddRange(rows); }
	}
	public abstract class CardRowBase {
		public CardVerticalAlignment VerticalAlignment { get; set; }
		public int Indent { get; set; }
	}
	public class CardRow : CardRowBase {
		public List<CardRowElement> Elements { get; } = new List<CardRowElement>();
	}
	public class CardSparklineRow : CardRowBase { }
	public abstract class CardRowElement {
		public CardHorizontalAlignment HorizontalAlignment { get; set; }
	}
	public class CardRowIndicatorElement : CardRowElement { }
	public abstract class CardRowTextElementBase : CardRowElement {
		public int FontSize { get; set; }
		public CardPredefinedColor PredefinedForeColor { get; set; }
	}
	public class CardRowTextElement : CardRowTextElementBase {
		public string Text { get; set; }
	}
	public class CardRowDataElement : CardRowTextElementBase {
		public CardRowDataElementType ValueType { get; set; }
		public int DimensionIndex { get; set; }
	}

	// A slot of a template: whether it shows, saved as an element under the template's name for it.
	public class CardLayoutTemplateElement {
		public bool Visible { get; set; } = true;
		internal CardLayoutTemplate Context { get; set; }
		internal void SaveToXml(XElement owner, string name) {
			var element = new XElement(name, new XAttribute("Visible", Visible));
			SaveAttributes(element);
			owner.Add(element);
		}
		internal void LoadFromXml(XElement owner, string name) {
			XElement element = owner.Element(name);
			if(element == null)
				return;
			Visible = (bool?)element.Attribute("Visible") ?? Visible;
			LoadAttributes(element);
		}
		protected virtual void SaveAttributes(XElement element) { }
		protected virtual void LoadAttributes(XElement element) { }
	}
	public class CardLayoutTemplateDataElement : CardLayoutTemplateElement {
		public CardRowDataElementType ValueType { get; set; }
		public int DimensionIndex { get; set; }
		protected override void SaveAttributes(XElement element) {
			element.Add(new XAttribute("ValueType", ValueType), new XAttribute("DimensionIndex", DimensionIndex));
		}
		protected override void LoadAttributes(XElement element) {
			string valueType = (string)element.Attribute("ValueType");
			if(valueType != null)
				ValueType = XmlHelper.FromString<CardRowDataElementType>(valueType);
			DimensionIndex = (int?)element.Attribute("DimensionIndex") ?? DimensionIndex;
		}
	}

	public abstract class CardLayoutTemplate {
		const string xmlMinWidth = "MinWidth";
		const string xmlMaxWidth = "MaxWidth";
		public string Name { get { return ClassName; } }
		public int MinWidth { get; set; }
		public int? MaxWidth { get; set; }
		protected CardLayoutTemplate() {
			MinWidth = DefaultMinimumWidth;
			MaxWidth = DefaultMaximumWidth;
		}
		protected internal abstract CardLayoutTemplateType Type { get; }
		protected virtual int DefaultMinimumWidth { get { return 150; } }
		protected virtual int? DefaultMaximumWidth { get { return null; } }
		protected abstract string ClassName { get; }
		public abstract CardLayout GetLayout();
		protected internal abstract CardLayoutTemplate CreateInstance();
		public XElement SaveToXml() {
			var element = new XElement(ClassName);
			SaveToXml(element);
			return element;
		}
		protected internal virtual void SaveToXml(XElement element) {
			if(MinWidth != DefaultMinimumWidth)
				element.Add(new XAttribute(xmlMinWidth, MinWidth));
			if(MaxWidth != DefaultMaximumWidth)
				element.Add(new XAttribute(xmlMaxWidth, MaxWidth?.ToString() ?? ""));
		}
		protected internal virtual void LoadFromXml(XElement element) {
			string min = (string)element.Attribute(xmlMinWidth);
			if(min != null)
				MinWidth = XmlHelper.FromString<int>(min);
			string max = (string)element.Attribute(xmlMaxWidth);
			if(max != null)
				MaxWidth = max.Length == 0 ? (int?)null : XmlHelper.FromString<int>(max);
		}
	}
}
namespace DevExpress.DashboardCommon.Native {
	public static class CardRowDataElementTypeExtensions {
		public static bool IsDeltaVariation(this CardRowDataElementType type) {
			return type == CardRowDataElementType.AbsoluteVariation || type == CardRowDataElementType.PercentVariation;
		}
	}
}
