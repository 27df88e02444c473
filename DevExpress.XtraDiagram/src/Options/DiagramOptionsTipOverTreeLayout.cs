/*
 * Holds the eight settings for the tip-over tree layout of a DiagramControl and reports each
 * change through the DiagramOptionsBase members OnChanging, OnChanged and OnPropertiesChanged.
 * Every setter runs one sequence. It returns early when the value is unchanged, passes the
 * proposed value to OnChanging while the field still holds the old one, and stores the value. It
 * then passes a DiagramTipOverTreeLayoutOptionChangedEventArgs with the property name and old and
 * new values to OnChanged, and ends with OnPropertiesChanged. The settings are only stored and
 * announced here; none is validated, and no setting affects another.
 */
using System.ComponentModel;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Utils.Controls;
using DevExpress.Xpf.Diagram;

namespace DevExpress.XtraDiagram.Options {
    public class DiagramOptionsTipOverTreeLayout : DiagramOptionsBase {
        /// <summary>
        /// This field starts at the zero value of TipOverDirection, while the DefaultValue
        /// attribute names TopToBottom. Designers compare against the attribute to decide whether
        /// to serialize the property.
        /// </summary>
        TipOverDirection _Direction;
        /// <summary>
        /// The 20f initializers for Offset and VerticalSpacing repeat their DefaultValue
        /// attributes, so a new instance serializes neither.
        /// </summary>
        float _Offset = 20f;
        TreeConnectorsRouting _ConnectorsRouting = TreeConnectorsRouting.Polyline;
        float _VerticalSpacing = 20f;
        Alignment _HorizontalAlignment = Alignment.Center;
        Alignment _VerticalAlignment;
        /// <summary>
        /// SplitMode and HorizontalAlignment get explicit initializers that match their attributes,
        /// unlike _Direction, _OffsetMode and _VerticalAlignment.
        /// </summary>
        SplitToConnectedComponentsMode _SplitMode = SplitToConnectedComponentsMode.OriginalPositionBased;
        /// <summary>
        /// This field is left at the zero value of TipOverOffsetMode, while the attribute names
        /// AutoSize.
        /// </summary>
        TipOverOffsetMode _OffsetMode;
        public DiagramOptionsTipOverTreeLayout(DiagramControl diagram) : base(diagram) {}
        [DefaultValue(TipOverDirection.TopToBottom)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutDirection")]
        [DiagramCategory()]
        public virtual TipOverDirection Direction { 
            get { return _Direction; }
            // Enum equality is a plain integer comparison, so a value cast from an integer outside
            // the named members is stored and reported without complaint.
            set {
                if(_Direction == value) return;
                var oldValue = _Direction;
                // OnChanging sees the proposed value while the getter still returns the old
                // direction.
                OnDirectionChangingCore(value);
                _Direction = value;
                OnDirectionChangedCore(oldValue, _Direction);
                OnPropertiesChanged();
            }
        }
        void OnDirectionChangingCore(TipOverDirection value) { OnChanging("Direction", value); }
        void OnDirectionChangedCore(TipOverDirection prevValue, TipOverDirection newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("Direction", prevValue, newValue));
        }        
        [DefaultValue(TipOverOffsetMode.AutoSize)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutOffsetMode")]
        [DiagramCategory()]
        public virtual TipOverOffsetMode OffsetMode {
            get { return _OffsetMode; }
            // Assigning the current mode is a no-op: none of OnChanging, OnChanged or
            // OnPropertiesChanged runs.
            set {
                if(_OffsetMode == value) return;
                var oldValue = _OffsetMode;
                OnOffsetModeChangingCore(value);
                _OffsetMode = value;
                OnOffsetModeChangedCore(oldValue, _OffsetMode);
                OnPropertiesChanged();
            }
        }
        void OnOffsetModeChangingCore(TipOverOffsetMode value) { OnChanging("OffsetMode", value); }
        void OnOffsetModeChangedCore(TipOverOffsetMode prevValue, TipOverOffsetMode newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("OffsetMode", prevValue, newValue));
        }        
        [DiagramCategory()]
        [DefaultValue(20f)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutOffset")]
        public virtual float Offset { 
            get { return _Offset; }
            // The float check is exact. Setting 20f over 20f does nothing, and setting NaN always
            // counts as a change because NaN never equals itself.
            set {
                if(_Offset == value) return;
                var oldValue = _Offset;
                OnOffsetChangingCore(value);
                _Offset = value;
                // The new value is read back from the field after assignment, so the args carry
                // the stored value in NewValue.
                OnOffsetChangedCore(oldValue, _Offset);
                // OnPropertiesChanged always follows OnChanged, so a handler of the specific
                // change runs before the general notification.
                OnPropertiesChanged();
            }
        }
        /// <summary>
        /// The "Offset" name string identifies this property to OnChanging and in the event args,
        /// so it must stay in step with the property name.
        /// </summary>
        void OnOffsetChangingCore(float value) { OnChanging("Offset", value); }
        void OnOffsetChangedCore(float prevValue, float newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("Offset", prevValue, newValue));
        }        
        [DiagramCategory()]
        [DefaultValue(20f)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutVerticalSpacing")]
        public virtual float VerticalSpacing { 
            get { return _VerticalSpacing; }
            // VerticalSpacing has its own field and notification separate from Offset. Changing
            // one never raises a change for the other.
            set {
                if(_VerticalSpacing == value) return;
                var oldValue = _VerticalSpacing;
                OnVerticalSpacingChangingCore(value);
                _VerticalSpacing = value;
                OnVerticalSpacingChangedCore(oldValue, _VerticalSpacing);
                OnPropertiesChanged();
            }
        }
        void OnVerticalSpacingChangingCore(float value) { OnChanging("VerticalSpacing", value); }
        void OnVerticalSpacingChangedCore(float prevValue, float newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("VerticalSpacing", prevValue, newValue));
        }        
        [DefaultValue(SplitToConnectedComponentsMode.OriginalPositionBased)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutSplitMode")]
        [DiagramCategory()]
        public virtual SplitToConnectedComponentsMode SplitMode { 
            get { return _SplitMode; }
            // Any SplitToConnectedComponentsMode value is accepted; the default is
            // OriginalPositionBased.
            set {
                if(_SplitMode == value) return;
                var oldValue = _SplitMode;
                OnSplitModeChangingCore(value);
                _SplitMode = value;
                OnSplitModeChangedCore(oldValue, _SplitMode);
                OnPropertiesChanged();
            }
        }
        void OnSplitModeChangingCore(SplitToConnectedComponentsMode value) { OnChanging("SplitMode", value); }
        void OnSplitModeChangedCore(SplitToConnectedComponentsMode prevValue, SplitToConnectedComponentsMode newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("SplitMode", prevValue, newValue));
        }        
        [DefaultValue(TreeConnectorsRouting.Polyline)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutConnectorsRouting")]
        [DiagramCategory()]
        public virtual TreeConnectorsRouting ConnectorsRouting {
            get { return _ConnectorsRouting; }
            // The type here is TreeConnectorsRouting, not the SugiyamaConnectorsRouting used by
            // the Sugiyama options, although the property name is the same.
            set {
                if(_ConnectorsRouting == value) return;
                var oldValue = _ConnectorsRouting;
                OnConnectorsRoutingChangingCore(value);
                _ConnectorsRouting = value;
                OnConnectorsRoutingChangedCore(oldValue, _ConnectorsRouting);
                OnPropertiesChanged();
            }
        }
        void OnConnectorsRoutingChangingCore(TreeConnectorsRouting value) { OnChanging("ConnectorsRouting", value); }
        void OnConnectorsRoutingChangedCore(TreeConnectorsRouting prevValue, TreeConnectorsRouting newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("ConnectorsRouting", prevValue, newValue));
        }       
        [DefaultValue(Alignment.Center)]
        [DiagramCategory()]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutHorizontalAlignment")]
        public virtual Alignment HorizontalAlignment { 
            get { return _HorizontalAlignment; }
            // The initial value, Center, matches the attribute, so the first assignment of Center
            // raises nothing.
            set {
                if(_HorizontalAlignment == value) return;
                var oldValue = _HorizontalAlignment;
                OnHorizontalAlignmentChangingCore(value);
                _HorizontalAlignment = value;
                OnHorizontalAlignmentChangedCore(oldValue, _HorizontalAlignment);
                OnPropertiesChanged();
            }
        }
        void OnHorizontalAlignmentChangingCore(Alignment value) { OnChanging("HorizontalAlignment", value); }
        void OnHorizontalAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("HorizontalAlignment", prevValue, newValue));
        }        
        [DefaultValue(Alignment.Near)]
        [DiagramCategory()]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsTipOverTreeLayoutVerticalAlignment")]
        public virtual Alignment VerticalAlignment { 
            get { return _VerticalAlignment; }
            // Like the other setters, this one passes the old value as captured before assignment,
            // so handlers can compare old and new alignment.
            set {
                if(_VerticalAlignment == value) return;
                var oldValue = _VerticalAlignment;
                OnVerticalAlignmentChangingCore(value);
                _VerticalAlignment = value;
                OnVerticalAlignmentChangedCore(oldValue, _VerticalAlignment);
                OnPropertiesChanged();
            }
        }
        void OnVerticalAlignmentChangingCore(Alignment value) { OnChanging("VerticalAlignment", value); }
        void OnVerticalAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
            // The value parameters are typed Alignment here but are stored as object in the event
            // args, so handlers cast them back by Name.
            OnChanged(new DiagramTipOverTreeLayoutOptionChangedEventArgs("VerticalAlignment", prevValue, newValue));
        }
    }
}
