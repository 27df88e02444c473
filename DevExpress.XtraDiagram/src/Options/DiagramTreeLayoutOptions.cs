/*
 * Holds the settings for a tree layout of a diagram control: two spacings, a direction, three
 * alignments, a compact flag, a split mode and a connector routing style. Each property keeps a
 * private field, and its setter runs the same steps: drop equal values, report the pending value
 * through OnChanging with the property name, write the field, report old and new values through
 * OnChanged with a DiagramTreeLayoutOptionChangedEventArgs, then call OnPropertiesChanged.
 * Listeners find out which setting moved by testing the Is...Changed flags on those arguments,
 * which compare the name string the setter passed. The base class, given the control through the
 * constructor, supplies the three notification methods.
 */
using System.ComponentModel;

using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Utils.Controls;

namespace DevExpress.XtraDiagram.Options {
	/// <summary>
	/// Tree layout settings; each field start equals its DefaultValue attribute, and the two must
	/// change together or the designer will serialize defaults or drop real values.
	/// </summary>
	public class DiagramOptionsTreeLayout : DiagramOptionsBase {
		/// <summary>
		/// The control goes straight to the base constructor and nothing else is set up here, so
		/// every field keeps its initial value until a setter runs.
		/// </summary>
		public DiagramOptionsTreeLayout(DiagramControl diagram) : base(diagram) {}
		#region HorizontalSpacing
		/// <summary>
		/// Horizontal gap between nodes, starting at 40 to match DefaultValue(40.0f); no range
		/// check is made, so zero or negative values are stored and reported like any other.
		/// </summary>
		float horizontalSpacingCore = 40.0f;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutHorizontalSpacing"),
		DefaultValue(40.0f),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual float HorizontalSpacing { 
			get { return horizontalSpacingCore; }
			set {
				// Equal values return early so no changing or changed event fires and layout is
				// not redone for nothing.
				if(horizontalSpacingCore == value) return;
				// Changing is raised before the field is written, so handlers still read the old
				// value from the property.
				OnHorizontalSpacingChangingCore(value);
				// prevValue has to be read before the write below, because afterwards the field
				// already holds the new value and the old one would be lost for the changed
				// notice.
				float prevValue = horizontalSpacingCore;
				horizontalSpacingCore = value;
				// The changed notice carries both values; handlers can compare, e.g. 40 to 60 for
				// a spacing step of 20.
				OnHorizontalSpacingChangedCore(prevValue, horizontalSpacingCore);
				// General notice comes last, after the field holds the new value.
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Sends only the name and the pending value; the name string must stay equal to the one
		/// tested by IsHorizontalSpacingChanged.
		/// </summary>
		void OnHorizontalSpacingChangingCore(float value) {
			OnChanging("HorizontalSpacing", value);
		}
		/// <summary>
		/// Both floats are boxed into object parameters of the args constructor, so handlers must
		/// cast them back to float.
		/// </summary>
		void OnHorizontalSpacingChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("HorizontalSpacing", prevValue, newValue));
		}
		#endregion
		#region VerticalSpacing
		/// <summary>
		/// Vertical gap, also starting at 40 to match its DefaultValue; it is independent of
		/// HorizontalSpacing, so changing one raises no notice for the other.
		/// </summary>
		float verticalSpacingCore = 40.0f;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutVerticalSpacing"),
		DefaultValue(40.0f),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual float VerticalSpacing { 
			get { return verticalSpacingCore; }
			set {
				// Uses the same exact comparison as the horizontal setter: assigning 40 when the
				// field holds 40 returns here and no notice runs.
				if(verticalSpacingCore == value) return;
				OnVerticalSpacingChangingCore(value);
				float prevValue = verticalSpacingCore;
				verticalSpacingCore = value;
				OnVerticalSpacingChangedCore(prevValue, verticalSpacingCore);
				OnPropertiesChanged();
			}
		}
		void OnVerticalSpacingChangingCore(float value) {
			OnChanging("VerticalSpacing", value);
		}
		void OnVerticalSpacingChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("VerticalSpacing", prevValue, newValue));
		}
		#endregion
		#region Direction
		/// <summary>
		/// Flow direction starts at TopToBottom, matching its DefaultValue.
		/// </summary>
		LayoutDirection directionCore = LayoutDirection.TopToBottom;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutDirection"),
		DefaultValue(LayoutDirection.TopToBottom),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual LayoutDirection Direction { 
			get { return directionCore; }
			set {
				if(directionCore == value) return;
				OnDirectionChangingCore(value);
				LayoutDirection prevValue = directionCore;
				directionCore = value;
				OnDirectionChangedCore(prevValue, directionCore);
				OnPropertiesChanged();
			}
		}
		void OnDirectionChangingCore(LayoutDirection value) {
			OnChanging("Direction", value);
		}
		/// <summary>
		/// One args type serves every property in this class; only the name string tells handlers
		/// which setting changed.
		/// </summary>
		void OnDirectionChangedCore(LayoutDirection prevValue, LayoutDirection newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("Direction", prevValue, newValue));
		}
		#endregion
		#region Alignment
		/// <summary>
		/// Alignment, BreadthAlignment and DepthAlignment are stored separately; Depth starts at
		/// Near while the other two start at Center.
		/// </summary>
		Alignment alignmentCore = Alignment.Center;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutAlignment"),
		DefaultValue(Alignment.Center),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual Alignment Alignment { 
			get { return alignmentCore; }
			set {
				// Each of the three alignment setters compares only its own field, so setting
				// Alignment to Near leaves BreadthAlignment and DepthAlignment as they were and
				// raises one changing and one changed notice.
				if(alignmentCore == value) return;
				OnAlignmentChangingCore(value);
				Alignment prevValue = alignmentCore;
				alignmentCore = value;
				OnAlignmentChangedCore(prevValue, alignmentCore);
				OnPropertiesChanged();
			}
		}
		void OnAlignmentChangingCore(Alignment value) {
			OnChanging("Alignment", value);
		}
		void OnAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("Alignment", prevValue, newValue));
		}
		#endregion
		#region IsCompact
		/// <summary>
		/// Starts true, matching DefaultValue(true), so only false is written by the designer.
		/// </summary>
		bool isCompactCore = true;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutIsCompact"),
		DefaultValue(true),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual bool IsCompact { 
			get { return isCompactCore; }
			set {
				// A bool can only flip, so every call that passes this check turns true into false
				// or false into true.
				if(isCompactCore == value) return;
				OnIsCompactChangingCore(value);
				bool prevValue = isCompactCore;
				isCompactCore = value;
				OnIsCompactChangedCore(prevValue, isCompactCore);
				OnPropertiesChanged();
			}
		}
		void OnIsCompactChangingCore(bool value) {
			OnChanging("IsCompact", value);
		}
		/// <summary>
		/// Because of the equality check in the setter, prevValue is always the negation of
		/// newValue when this runs.
		/// </summary>
		void OnIsCompactChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("IsCompact", prevValue, newValue));
		}
		#endregion
		#region SplitMode
		/// <summary>
		/// Vertical is both the start value and the default, so it is not serialized.
		/// </summary>
		SplitToConnectedComponentsMode splitModeCore = SplitToConnectedComponentsMode.Vertical;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutSplitMode"),
		DefaultValue(SplitToConnectedComponentsMode.Vertical),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual SplitToConnectedComponentsMode SplitMode { 
			get { return splitModeCore; }
			set {
				// Assigning Vertical before any other change returns here, so no notices fire for
				// the start value.
				if(splitModeCore == value) return;
				OnSplitModeChangingCore(value);
				SplitToConnectedComponentsMode prevValue = splitModeCore;
				splitModeCore = value;
				OnSplitModeChangedCore(prevValue, splitModeCore);
				OnPropertiesChanged();
			}
		}
		void OnSplitModeChangingCore(SplitToConnectedComponentsMode value) {
			OnChanging("SplitMode", value);
		}
		void OnSplitModeChangedCore(SplitToConnectedComponentsMode prevValue, SplitToConnectedComponentsMode newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("SplitMode", prevValue, newValue));
		}
		#endregion
		#region ConnectorsRouting
		/// <summary>
		/// Connector routing starts at RightAngle, matching its DefaultValue attribute.
		/// </summary>
		TreeConnectorsRouting connectorsRoutingCore = TreeConnectorsRouting.RightAngle;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutConnectorsRouting"),
		DefaultValue(TreeConnectorsRouting.RightAngle),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual TreeConnectorsRouting ConnectorsRouting { 
			get { return connectorsRoutingCore; }
			set {
				if(connectorsRoutingCore == value) return;
				OnConnectorsRoutingChangingCore(value);
				TreeConnectorsRouting prevValue = connectorsRoutingCore;
				connectorsRoutingCore = value;
				OnConnectorsRoutingChangedCore(prevValue, connectorsRoutingCore);
				OnPropertiesChanged();
			}
		}
		void OnConnectorsRoutingChangingCore(TreeConnectorsRouting value) {
			OnChanging("ConnectorsRouting", value);
		}
		void OnConnectorsRoutingChangedCore(TreeConnectorsRouting prevValue, TreeConnectorsRouting newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("ConnectorsRouting", prevValue, newValue));
		}
		#endregion
		#region BreadthAlignment
		/// <summary>
		/// Starts at Center like Alignment but is a separate field whose notices carry the name
		/// BreadthAlignment.
		/// </summary>
		Alignment breadthAlignmentCore = Alignment.Center;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutBreadthAlignment"),
		DefaultValue(Alignment.Center),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual Alignment BreadthAlignment { 
			get { return breadthAlignmentCore; }
			set {
				if(breadthAlignmentCore == value) return;
				OnBreadthAlignmentChangingCore(value);
				Alignment prevValue = breadthAlignmentCore;
				breadthAlignmentCore = value;
				OnBreadthAlignmentChangedCore(prevValue, breadthAlignmentCore);
				OnPropertiesChanged();
			}
		}
		void OnBreadthAlignmentChangingCore(Alignment value) {
			OnChanging("BreadthAlignment", value);
		}
		void OnBreadthAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("BreadthAlignment", prevValue, newValue));
		}
		#endregion
		#region DepthAlignment
		/// <summary>
		/// The only alignment that starts at Near; its DefaultValue(Alignment.Near) must change
		/// together with this initializer.
		/// </summary>
		Alignment depthAlignmentCore = Alignment.Near;
		[
		DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTreeLayoutDepthAlignment"),
		DefaultValue(Alignment.Near),
		Diagram.Core.DiagramCategory(DevExpress.Diagram.Core.DiagramCategory.Behavior),
		]
		public virtual Alignment DepthAlignment { 
			get { return depthAlignmentCore; }
			set {
				// Starting from Near, setting Center passes this check, raises changing with
				// Center, then changed with Near as old and Center as new.
				if(depthAlignmentCore == value) return;
				OnDepthAlignmentChangingCore(value);
				Alignment prevValue = depthAlignmentCore;
				depthAlignmentCore = value;
				OnDepthAlignmentChangedCore(prevValue, depthAlignmentCore);
				OnPropertiesChanged();
			}
		}
		void OnDepthAlignmentChangingCore(Alignment value) {
			OnChanging("DepthAlignment", value);
		}
		void OnDepthAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
			OnChanged(new DiagramTreeLayoutOptionChangedEventArgs("DepthAlignment", prevValue, newValue));
		}
		#endregion
	}
	/// <summary>
	/// The Is...Changed tests use the same strings as the setters above; IsIsCompactChanged keeps
	/// the double "Is" because the property is IsCompact.
	/// </summary>
	public class DiagramTreeLayoutOptionChangedEventArgs : BaseOptionChangedEventArgs {
		/// <summary>
		/// Name, old value and new value are handed to the base class; the flags below read Name
		/// back from it.
		/// </summary>
		public DiagramTreeLayoutOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) {}
		public bool IsHorizontalSpacingChanged { get { return Name == "HorizontalSpacing"; } }
		public bool IsVerticalSpacingChanged { get { return Name == "VerticalSpacing"; } }
		public bool IsDirectionChanged { get { return Name == "Direction"; } }
		public bool IsAlignmentChanged { get { return Name == "Alignment"; } }
		/// <summary>
		/// String equality here is ordinal and case sensitive, so only the exact name "IsCompact"
		/// sets this flag.
		/// </summary>
		public bool IsIsCompactChanged { get { return Name == "IsCompact"; } }
		public bool IsSplitModeChanged { get { return Name == "SplitMode"; } }
		public bool IsConnectorsRoutingChanged { get { return Name == "ConnectorsRouting"; } }
		public bool IsBreadthAlignmentChanged { get { return Name == "BreadthAlignment"; } }
		/// <summary>
		/// For a given args object at most one of these flags is true, since each compares Name
		/// with a different string.
		/// </summary>
		public bool IsDepthAlignmentChanged { get { return Name == "DepthAlignment"; } }
	}
}
