/*
 * Wraps option-change data for tip-over tree layout settings. It exposes eight flags that each
 * compare Name with one fixed property-name string. A flag is true only when whoever constructs
 * the args passes exactly that name, so a changed property name must be updated on both sides.
 */
using DevExpress.Utils.Controls;
using DevExpress.Utils.Text.Internal;
using DevExpress.Diagram.Core.Layout;

namespace DevExpress.XtraDiagram.Options {
	public class DiagramTipOverTreeLayoutOptionChangedEventArgs : BaseOptionChangedEventArgs {
		public DiagramTipOverTreeLayoutOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) {}
		public bool IsDirectionChanged { get { return Name == "Direction"; } }
		public bool IsOffsetModeChanged { get { return Name == "OffsetMode"; } }
		public bool IsOffsetChanged { get { return Name == "Offset"; } }
		public bool IsVerticalSpacingChanged { get { return Name == "VerticalSpacing"; } }
		public bool IsSplitModeChanged { get { return Name == "SplitMode"; } }
		public bool IsConnectorsRoutingChanged { get { return Name == "ConnectorsRouting"; } }
		public bool IsHorizontalAlignmentChanged { get { return Name == "HorizontalAlignment"; } }
		public bool IsVerticalAlignmentChanged { get { return Name == "VerticalAlignment"; } }
	}
}
