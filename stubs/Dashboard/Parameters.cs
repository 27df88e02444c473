// Stand-in for the dashboard library's parameters: the dashboard parameter with its XML, its collection,
// look-up settings, and the comparer of the fields that every parameter has.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using DevExpress.Data;
using DevExpress.DashboardCommon.Native;

namespace DevExpress.DashboardCommon {
	public abstract class LookUpSettings {
		public abstract bool SettingsEquals(LookUpSettings settings);
	}
	public class StaticListLookUpSettings : LookUpSettings {
		public string[] Values { get; set; }
		public override bool SettingsEquals(LookUpSettings settings) {
			var other = settings as StaticListLookUpSettings;
			return other != null && (Values ?? new string[0]).SequenceEqual(other.Values ?? new string[0]);
		}
	}
	public class DashboardParameter : IParameter, ISupportXmlSerialization {
		public string Name { get; set; }
		public Type Type { get; set; } = typeof(string);
		public object Value { get; set; }
		public string Description { get; set; }
		public bool Visible { get; set; } = true;
		public bool AllowNull { get; set; }
		public bool AllowMultiselect { get; set; }
		public bool SelectAllValues { get; set; }
		public LookUpSettings LookUpSettings { get; set; }
		public void SaveToXml(XElement element) {
			element.Add(new XAttribute("Name", Name ?? ""), new XAttribute("Type", Type.FullName));
			if(Value != null)
				element.Add(new XAttribute("Value", XmlHelper.ToString(Value)));
			if(Description != null)
				element.Add(new XAttribute("Description", Description));
			if(!Visible)
				element.Add(new XAttribute("Visible", false));
			foreach(var flag in new[] { Tuple.Create("AllowNull", AllowNull), Tuple.Create("AllowMultiselect", AllowMultiselect), Tuple.Create("SelectAllValues", SelectAllValues) })
				if(flag.Item2)
					element.Add(new XAttribute(flag.Item1, true));
		}
		public void LoadFromXml(XElement element) {
			Name = (string)element.Attribute("Name");
			Type = Type.GetType((string)element.Attribute("Type") ?? "System.String", true);
			string value = (string)element.Attribute("Value");
			Value = value == null ? null : XmlHelper.FromString(Type, value);
			Description = (string)element.Attribute("Description");
			Visible = (bool?)element.Attribute("Visible") ?? true;
			AllowNull = (bool?)element.Attribute("AllowNull") ?? false;
			AllowMultiselect = (bool?)element.Attribute("AllowMultiselect") ?? false;
			SelectAllValues = (bool?)element.Attribute("SelectAllValues") ?? false;
		}
	}
	public class DashboardParameterCollection : NamedItemCollection<DashboardParameter> {
		protected override string GetName(DashboardParameter item) { return item.Name; }
	}
}
namespace DevExpress.DashboardCommon.Native {
	// Compares what every parameter has: name, type and value.
	public class ParametersEqualityComparer : IEqualityComparer<IParameter> {
		public bool Equals(IParameter x, IParameter y) {
			if(x == null || y == null)
				return x == y;
			return x.Name == y.Name && x.Type == y.Type && object.Equals(x.Value, y.Value);
		}
		public int GetHashCode(IParameter obj) { return obj.Name?.GetHashCode() ?? 0; }
	}
}
