/*
 * Read-only wrapper over a list of PointFloat values, which PointCollectionConverter converts for
 * designers and serialization.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections.ObjectModel;
using DevExpress.Utils;
using DevExpress.XtraDiagram.Native;
namespace DevExpress.XtraDiagram {
	[TypeConverter(typeof(PointCollectionConverter))]
	public class PointCollection : ReadOnlyCollection<PointFloat> {
		public PointCollection(IList<PointFloat> points) : base(points) { }
	}
}
