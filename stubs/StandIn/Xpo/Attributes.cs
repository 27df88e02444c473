// Stand-in for the attributes and value converters of DevExpress.Xpo that the parts declare on their data classes.
using System;
using System.Drawing;
using System.IO;

namespace DevExpress.Xpo {
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class DelayedAttribute : Attribute { }
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class AggregatedAttribute : Attribute { }
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Class)]
	public sealed class NonPersistentAttribute : Attribute { }
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class KeyAttribute : Attribute { }
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class MemberDesignTimeVisibilityAttribute : Attribute {
		public MemberDesignTimeVisibilityAttribute(bool isVisible) { IsVisible = isVisible; }
		public bool IsVisible { get; }
	}
	/// <summary>Deleted rows are marked (GCRecord) instead of removed.</summary>
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Interface, Inherited = true)]
	public sealed class DeferredDeletionAttribute : Attribute {
		public DeferredDeletionAttribute() : this(true) { }
		public DeferredDeletionAttribute(bool enabled) { Enabled = enabled; }
		public bool Enabled { get; }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class SizeAttribute : Attribute {
		public const int DefaultStringMappingFieldSize = 100;
		public const int Unlimited = -1;
		public SizeAttribute(int size) { Size = size; }
		public int Size { get; }
	}
	/// <summary>A read-only member computed from this criteria expression.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class PersistentAliasAttribute : Attribute {
		public PersistentAliasAttribute(string aliasExpression) { AliasExpression = aliasExpression; }
		public string AliasExpression { get; }
	}
	/// <summary>Both ends of a relation carry the same name: a reference and a collection (one-to-many) or two collections (many-to-many).</summary>
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class AssociationAttribute : Attribute {
		public AssociationAttribute() { }
		public AssociationAttribute(string name) { Name = name; }
		public string Name { get; }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class ValueConverterAttribute : Attribute {
		public ValueConverterAttribute(Type converterType) { ConverterType = converterType; }
		public Type ConverterType { get; }
		public ValueConverter Converter { get { return (ValueConverter)Activator.CreateInstance(ConverterType); } }
	}
	/// <summary>Display name of an enum value or member.</summary>
	[AttributeUsage(AttributeTargets.All)]
	public sealed class DisplayNameAttribute : Attribute {
		public DisplayNameAttribute(string displayName) { DisplayName = displayName; }
		public string DisplayName { get; }
	}

	/// <summary>Converts a member's value to the form kept in the database and back.</summary>
	public abstract class ValueConverter {
		public abstract Type StorageType { get; }
		public abstract object ConvertToStorageType(object value);
		public abstract object ConvertFromStorageType(object value);
	}
}

namespace DevExpress.Xpo.Metadata {
	/// <summary>Keeps an Image as its PNG bytes.</summary>
	public class ImageValueConverter : ValueConverter {
		public override Type StorageType { get { return typeof(byte[]); } }
		public override object ConvertToStorageType(object value) {
			if(value == null) return null;
			using(var stream = new MemoryStream()) {
				((Image)value).Save(stream, System.Drawing.Imaging.ImageFormat.Png);
				return stream.ToArray();
			}
		}
		public override object ConvertFromStorageType(object value) {
			var bytes = value as byte[];
			if(bytes == null || bytes.Length == 0) return null;
			using(var stream = new MemoryStream(bytes)) return new Bitmap(Image.FromStream(stream));
		}
	}
}

namespace DevExpress.Xpo.DB {
	/// <summary>Connection strings of the SQLite data store.</summary>
	public static class SQLiteConnectionProvider {
		public const string XpoProviderTypeString = "SQLite";
		public static string GetConnectionString(string database) {
			return "XpoProvider=" + XpoProviderTypeString + ";Data Source=" + database;
		}
	}
}
