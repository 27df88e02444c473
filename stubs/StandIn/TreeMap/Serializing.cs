// Stand-in for DevExpress.Utils.Serializing: layouts saved as XML from the simple properties marked XtraSerializableProperty.
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
namespace DevExpress.Utils.Serializing {
	public enum XtraSerializationVisibility { Hidden, Visible, Content, Collection }
	public class XtraSerializablePropertyAttribute : Attribute {
		/// <summary>
		/// The useCreateItem argument is ignored in this stub.
		/// </summary>
		public XtraSerializablePropertyAttribute(XtraSerializationVisibility visibility = XtraSerializationVisibility.Visible, bool useCreateItem = false) { Visibility = visibility; }
		public XtraSerializationVisibility Visibility { get; }
	}
	public class XtraPropertyInfo { public object Value { get; set; } }
	public class XtraItemEventArgs : EventArgs { public XtraPropertyInfo Item { get; } = new XtraPropertyInfo(); }
	public class XtraSetItemIndexEventArgs : XtraItemEventArgs { }
	public interface IXtraSupportDeserializeCollectionItem {
		object CreateCollectionItem(string propertyName, XtraItemEventArgs e);
		void SetIndexCollectionItem(string propertyName, XtraSetItemIndexEventArgs e);
	}
	public static class XtraSerializingHelper {
		public static bool IsValidXml(Stream stream) {
			try {
				using(XmlReader reader = XmlReader.Create(stream, new XmlReaderSettings { CloseInput = false }))
					while(reader.Read()) { }
				return true;
			} catch(XmlException) { return false; }
		}
	}
	/// <summary>Writes and reads the writable properties whose XtraSerializableProperty is Visible, one element each.</summary>
	public static class XmlXtraSerializer {
		/// <summary>
		/// Only Visible properties are kept here, while the library also writes Content properties
		/// as nested objects and Collection properties as item lists.
		/// </summary>
		static PropertyDescriptor[] Properties(object obj) => TypeDescriptor.GetProperties(obj).Cast<PropertyDescriptor>().Where(p => !p.IsReadOnly
			&& (p.Attributes[typeof(XtraSerializablePropertyAttribute)] as XtraSerializablePropertyAttribute)?.Visibility == XtraSerializationVisibility.Visible).ToArray();
		public static void Serialize(Stream stream, object obj, string name) {
			XElement root = new XElement(name, Properties(obj).Select(p => new XElement(p.Name, p.Converter.ConvertToInvariantString(p.GetValue(obj)))));
			using(XmlWriter writer = XmlWriter.Create(stream, new XmlWriterSettings { Indent = true, CloseOutput = false })) root.Save(writer);
		}
		public static void Deserialize(Stream stream, object obj) {
			XElement root = XElement.Load(stream);
			foreach(PropertyDescriptor p in Properties(obj)) {
				XElement e = root.Element(p.Name);
				if(e != null) p.SetValue(obj, p.Converter.ConvertFromInvariantString(e.Value));
			}
		}
	}
}
