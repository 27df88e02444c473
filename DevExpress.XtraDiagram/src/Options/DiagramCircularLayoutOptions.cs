/*
 * Holds the circular-layout settings of a DiagramControl: node spacing (default 20), order
 * (default Clockwise) and start angle (default 0). Each setter follows one sequence. It returns
 * early on an equal value, calls OnChanging with the property name and new value, stores the
 * value, and raises OnChanged with DiagramCircularLayoutOptionChangedEventArgs carrying the old
 * and new values. It then calls OnPropertiesChanged. Handlers use that args class to tell which
 * property changed by comparing Name with the strings the setters pass.
 */
using System.ComponentModel;

using DevExpress.Utils.Controls;
using DevExpress.Utils.Text.Internal;
using DevExpress.Diagram.Core.Layout;

namespace DevExpress.XtraDiagram.Options {
	public class DiagramOptionsCircularLayout : DiagramOptionsBase {
		public DiagramOptionsCircularLayout(DiagramControl diagram) : base(diagram) {}
		#region NodesSpacing
		float nodesSpacingCore = 20.0f;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsCircularLayoutNodesSpacing"),
		DefaultValue(20.0f),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual float NodesSpacing { 
			get { return nodesSpacingCore; }
			set {
				// The exact float comparison means assigning the current value raises neither
				// notification nor OnPropertiesChanged.
				if(nodesSpacingCore == value) return;
				OnNodesSpacingChangingCore(value);
				// The old value is captured before it is overwritten so that the changed event can
				// report both values.
				float prevValue = nodesSpacingCore;
				nodesSpacingCore = value;
				OnNodesSpacingChangedCore(prevValue, nodesSpacingCore);
				OnPropertiesChanged();
			}
		}
		void OnNodesSpacingChangingCore(float value) {
			OnChanging("NodesSpacing", value);
		}
		void OnNodesSpacingChangedCore(float prevValue, float newValue) {
			// The name passed here must match the literal tested by IsNodesSpacingChanged, or that
			// flag stays false.
			OnChanged(new DiagramCircularLayoutOptionChangedEventArgs("NodesSpacing", prevValue, newValue));
		}
		#endregion
		#region Order
		CircularLayoutOrder orderCore = CircularLayoutOrder.Clockwise;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsCircularLayoutOrder"),
		DefaultValue(CircularLayoutOrder.Clockwise),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual CircularLayoutOrder Order { 
			get { return orderCore; }
			set {
				if(orderCore == value) return;
				OnOrderChangingCore(value);
				CircularLayoutOrder prevValue = orderCore;
				orderCore = value;
				OnOrderChangedCore(prevValue, orderCore);
				OnPropertiesChanged();
			}
		}
		void OnOrderChangingCore(CircularLayoutOrder value) {
			OnChanging("Order", value);
		}
		void OnOrderChangedCore(CircularLayoutOrder prevValue, CircularLayoutOrder newValue) {
			OnChanged(new DiagramCircularLayoutOptionChangedEventArgs("Order", prevValue, newValue));
		}
		#endregion
		#region StartAngle
		float startAngleCore = 0f;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsCircularLayoutStartAngle"),
		DefaultValue(0f),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual float StartAngle { 
			get { return startAngleCore; }
			set {
				if(startAngleCore == value) return;
				OnStartAngleChangingCore(value);
				float prevValue = startAngleCore;
				startAngleCore = value;
				OnStartAngleChangedCore(prevValue, startAngleCore);
				OnPropertiesChanged();
			}
		}
		void OnStartAngleChangingCore(float value) {
			OnChanging("StartAngle", value);
		}
		void OnStartAngleChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramCircularLayoutOptionChangedEventArgs("StartAngle", prevValue, newValue));
		}
		#endregion
	}
	public class DiagramCircularLayoutOptionChangedEventArgs : BaseOptionChangedEventArgs {
		public DiagramCircularLayoutOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) {}
		/// <summary>
		/// Each flag is a plain string comparison on Name, so it is true only when the raiser
		/// passed exactly this property name.
		/// </summary>
		public bool IsNodesSpacingChanged { get { return Name == "NodesSpacing"; } }
		public bool IsOrderChanged { get { return Name == "Order"; } }
		public bool IsStartAngleChanged { get { return Name == "StartAngle"; } }
	}
}
