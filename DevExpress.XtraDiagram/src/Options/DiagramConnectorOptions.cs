/*
 * Holds the connector line-jump settings of a DiagramControl: style (default Bow), size (default
 * 10×5) and placement (default Start). The setters follow the same sequence as the other option
 * classes: early return on no change, OnChanging, store, OnChanged with
 * DiagramConnectorOptionChangedEventArgs, then OnPropertiesChanged. Each setter also notifies the
 * controller between OnChanged and OnPropertiesChanged. Style and size call InvalidateConnectors,
 * while placement calls OnLineJumpPlacementChanged.
 */
using System.Drawing;
using System.ComponentModel;
using DevExpress.Diagram.Core;
using DevExpress.Utils;
using DevExpress.Utils.Controls;
using DevExpress.Utils.Serializing;
using DevExpress.XtraDiagram.Native;
using DevExpress.Diagram.Core.Layout;

namespace DevExpress.XtraDiagram.Options {
	public class DiagramOptionsConnector : DiagramOptionsBase {
		public DiagramOptionsConnector(DiagramControl diagram) : base(diagram) {}
		#region LineJumpStyle
		LineJumpDescription lineJumpStyleCore = LineJumpDescriptions.Bow;
		[
		DefaultValue(typeof(LineJumpDescription), "Bow"),
		DiagramCategory(DiagramCategory.Behavior),
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsConnectorLineJumpStyle"),
		]
		public virtual LineJumpDescription LineJumpStyle {
			get { return lineJumpStyleCore; }
			set {
				// The casts to object make this a reference comparison that bypasses any
				// overloaded ==, so only the same instance counts as unchanged.
				if((object)lineJumpStyleCore == (object)value) return;
				OnLineJumpStyleChangingCore(value);
				LineJumpDescription prevValue = lineJumpStyleCore;
				lineJumpStyleCore = value;
				OnLineJumpStyleChangedCore(prevValue, lineJumpStyleCore);
				// Connectors are invalidated after the change event and before
				// OnPropertiesChanged, so they pick up the new style.
				Controller.InvalidateConnectors();
				OnPropertiesChanged();
			}
		}
		void OnLineJumpStyleChangingCore(LineJumpDescription value) {
			OnChanging("LineJumpStyle", value);
		}
		void OnLineJumpStyleChangedCore(LineJumpDescription prevValue, LineJumpDescription newValue) {
			OnChanged(new DiagramConnectorOptionChangedEventArgs("LineJumpStyle", prevValue, newValue));
		}
		#endregion
		#region LineJumpSize
		/// <summary>
		/// Width 10 and height 5 match the "10,5" DefaultValue string that the attribute parses.
		/// </summary>
		SizeF lineJumpSizeCore = new SizeF(10.0f, 5.0f);
		[
		DefaultValue(typeof(SizeF), "10,5"),
		DiagramCategory(DiagramCategory.Behavior),
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsConnectorLineJumpSize"),
		]
		public virtual SizeF LineJumpSize {
			get { return lineJumpSizeCore; }
			set {
				// SizeF equality compares both width and height, so changing either one counts as
				// a change.
				if(lineJumpSizeCore == value) return;
				OnLineJumpSizeChangingCore(value);
				SizeF prevValue = lineJumpSizeCore;
				lineJumpSizeCore = value;
				OnLineJumpSizeChangedCore(prevValue, lineJumpSizeCore);
				Controller.InvalidateConnectors();
				OnPropertiesChanged();
			}
		}
		void OnLineJumpSizeChangingCore(SizeF value) {
			OnChanging("LineJumpSize", value);
		}
		void OnLineJumpSizeChangedCore(SizeF prevValue, SizeF newValue) {
			OnChanged(new DiagramConnectorOptionChangedEventArgs("LineJumpSize", prevValue, newValue));
		}
		#endregion
		#region LineJumpPlacement
		LineJumpPlacement lineJumpPlacementCore = LineJumpPlacement.Start;
		[
		DefaultValue(LineJumpPlacement.Start),
		DiagramCategory(DiagramCategory.Behavior),
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsConnectorLineJumpPlacement"),
		]
		public virtual LineJumpPlacement LineJumpPlacement {
			get { return lineJumpPlacementCore; }
			set {
				if(lineJumpPlacementCore == value) return;
				OnLineJumpPlacementChangingCore(value);
				LineJumpPlacement prevValue = lineJumpPlacementCore;
				lineJumpPlacementCore = value;
				OnLineJumpPlacementChangedCore(prevValue, lineJumpPlacementCore);
				// Placement uses its own controller callback instead of InvalidateConnectors.
				Controller.OnLineJumpPlacementChanged();
				OnPropertiesChanged();
			}
		}
		void OnLineJumpPlacementChangingCore(LineJumpPlacement value) {
			OnChanging("LineJumpPlacement", value);
		}
		void OnLineJumpPlacementChangedCore(LineJumpPlacement prevValue, LineJumpPlacement newValue) {
			OnChanged(new DiagramConnectorOptionChangedEventArgs("LineJumpPlacement", prevValue, newValue));
		}
		#endregion
	}
	public class DiagramConnectorOptionChangedEventArgs : BaseOptionChangedEventArgs {
		public DiagramConnectorOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) { }
		/// <summary>
		/// Each flag is true only when Name equals the exact string the matching setter passes.
		/// </summary>
		public bool IsLineJumpStyleChanged { get { return Name == "LineJumpStyle"; } }
		public bool IsLineJumpSizeChanged { get { return Name == "LineJumpSize"; } }
		public bool IsLineJumpPlacementChanged { get { return Name == "LineJumpPlacement"; } }
	}
}
