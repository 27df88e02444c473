/*
 * Holds six settings for the Sugiyama layout of a DiagramControl and reports each change through
 * the DiagramOptionsBase members OnChanging, OnChanged and OnPropertiesChanged. Every setter runs
 * one sequence. It returns early when the value is unchanged, passes the proposed value to
 * OnChanging while the field still holds the old one, and stores the value. It then passes a
 * DiagramSugiyamaLayoutOptionChangedEventArgs with the name, old and new values to OnChanged, and
 * finally calls OnPropertiesChanged. The event args class lets handlers tell which property
 * changed by testing that name.
 */
using System.ComponentModel;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Utils.Controls;
using DevExpress.Xpf.Diagram;

namespace DevExpress.XtraDiagram.Options {
    public class DiagramOptionsSugiyamaLayout : DiagramOptionsBase {
        /// <summary>
        /// This field starts at the zero value of LayoutDirection, while the DefaultValue attribute
        /// below names TopToBottom. Designers compare the current value with that attribute to
        /// decide whether to serialize the property.
        /// </summary>
        LayoutDirection _Direction;
        /// <summary>
        /// The spacing initializers repeat the DefaultValue(40f) attributes, so the designer sees a
        /// fresh instance as unchanged.
        /// </summary>
        float _ColumnSpacing = 40f;
        SugiyamaConnectorsRouting _ConnectorsRouting = SugiyamaConnectorsRouting.Polyline;
        float _LayerSpacing = 40f;
        Alignment _ColumnsAlignment = Alignment.Center;
        /// <summary>
        /// Like _Direction, this field starts at the enum's zero value, while its DefaultValue
        /// attribute names Alignment.Near.
        /// </summary>
        Alignment _LayersAlignment;
        public DiagramOptionsSugiyamaLayout(DiagramControl diagram) : base(diagram) {}
        [DiagramCategory()]
        [DefaultValue(40f)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsSugiyamaLayoutColumnSpacing")]
        public virtual float ColumnSpacing { 
            get { return _ColumnSpacing; }
            // The float comparison is exact, so setting 40f on a stored 40f raises nothing. NaN
            // never equals itself, so assigning NaN raises the change calls every time.
            set {
                if(_ColumnSpacing == value) return;
                var oldValue = _ColumnSpacing;
                // OnChanging runs before the field is written, so code it triggers still reads the
                // old value through the getter.
                OnColumnSpacingChangingCore(value);
                _ColumnSpacing = value;
                // The new value is read back from the field after assignment, so oldValue and the
                // stored value differ by construction.
                OnColumnSpacingChangedCore(oldValue, _ColumnSpacing);
                // OnPropertiesChanged comes after OnChanged, so the per-property notification
                // always precedes the general one.
                OnPropertiesChanged();
            }
        }
        /// <summary>
        /// The "ColumnSpacing" string must match the one tested by IsColumnSpacingChanged, or
        /// handlers relying on that flag will miss the change.
        /// </summary>
        void OnColumnSpacingChangingCore(float value) { OnChanging("ColumnSpacing", value); }
        void OnColumnSpacingChangedCore(float prevValue, float newValue) {
            OnChanged(new DiagramSugiyamaLayoutOptionChangedEventArgs("ColumnSpacing", prevValue, newValue));
        }        
        [DiagramCategory()]
        [DefaultValue(40f)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsSugiyamaLayoutLayerSpacing")]
        public virtual float LayerSpacing { 
            get { return _LayerSpacing; }
            // The same exact-equality rule applies: a NaN assignment always counts as a change.
            set {
                if(_LayerSpacing == value) return;
                var oldValue = _LayerSpacing;
                OnLayerSpacingChangingCore(value);
                _LayerSpacing = value;
                OnLayerSpacingChangedCore(oldValue, _LayerSpacing);
                OnPropertiesChanged();
            }
        }
        void OnLayerSpacingChangingCore(float value) { OnChanging("LayerSpacing", value); }
        void OnLayerSpacingChangedCore(float prevValue, float newValue) {
            OnChanged(new DiagramSugiyamaLayoutOptionChangedEventArgs("LayerSpacing", prevValue, newValue));
        }        
        [DiagramCategory()]
        [DefaultValue(LayoutDirection.TopToBottom)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsSugiyamaLayoutDirection")]
        public virtual LayoutDirection Direction { 
            get { return _Direction; }
            // There is no range check, so an integer cast to LayoutDirection outside its named
            // members is stored and reported like any other value.
            set {
                if(_Direction == value) return;
                var oldValue = _Direction;
                OnDirectionChangingCore(value);
                _Direction = value;
                OnDirectionChangedCore(oldValue, _Direction);
                OnPropertiesChanged();
            }
        }
        void OnDirectionChangingCore(LayoutDirection value) { OnChanging("Direction", value); }
        void OnDirectionChangedCore(LayoutDirection prevValue, LayoutDirection newValue) {
            OnChanged(new DiagramSugiyamaLayoutOptionChangedEventArgs("Direction", prevValue, newValue));
        }        
        [DiagramCategory()]
        [DefaultValue(SugiyamaConnectorsRouting.Polyline)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsSugiyamaLayoutConnectorsRouting")]
        public virtual SugiyamaConnectorsRouting ConnectorsRouting {
            get { return _ConnectorsRouting; }
            // There is no validation here either; any SugiyamaConnectorsRouting value, named or
            // not, is accepted.
            set {
                if(_ConnectorsRouting == value) return;
                var oldValue = _ConnectorsRouting;
                OnConnectorsRoutingChangingCore(value);
                _ConnectorsRouting = value;
                OnConnectorsRoutingChangedCore(oldValue, _ConnectorsRouting);
                OnPropertiesChanged();
            }
        }
        void OnConnectorsRoutingChangingCore(SugiyamaConnectorsRouting value) { OnChanging("ConnectorsRouting", value); }
        void OnConnectorsRoutingChangedCore(SugiyamaConnectorsRouting prevValue, SugiyamaConnectorsRouting newValue) {
            OnChanged(new DiagramSugiyamaLayoutOptionChangedEventArgs("ConnectorsRouting", prevValue, newValue));
        }       
        [DiagramCategory()]
        [DefaultValue(Alignment.Center)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsSugiyamaLayoutColumnsAlignment")]
        public virtual Alignment ColumnsAlignment { 
            get { return _ColumnsAlignment; }
            // ColumnsAlignment starts at Center, which matches its DefaultValue attribute.
            set {
                if(_ColumnsAlignment == value) return;
                var oldValue = _ColumnsAlignment;
                OnColumnsAlignmentChangingCore(value);
                _ColumnsAlignment = value;
                OnColumnsAlignmentChangedCore(oldValue, _ColumnsAlignment);
                OnPropertiesChanged();
            }
        }
        void OnColumnsAlignmentChangingCore(Alignment value) { OnChanging("ColumnsAlignment", value); }
        void OnColumnsAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
            OnChanged(new DiagramSugiyamaLayoutOptionChangedEventArgs("ColumnsAlignment", prevValue, newValue));
        }        
        [DiagramCategory()]
        [DefaultValue(Alignment.Near)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramOptionsSugiyamaLayoutLayersAlignment")]
        public virtual Alignment LayersAlignment {
            get { return _LayersAlignment; }
            // LayersAlignment starts at the enum's zero value rather than an explicit initializer.
            set {
                if(_LayersAlignment == value) return;
                var oldValue = _LayersAlignment;
                OnLayersAlignmentChangingCore(value);
                _LayersAlignment = value;
                OnLayersAlignmentChangedCore(oldValue, _LayersAlignment);
                OnPropertiesChanged();
            }
        }
        void OnLayersAlignmentChangingCore(Alignment value) { OnChanging("LayersAlignment", value); }
        void OnLayersAlignmentChangedCore(Alignment prevValue, Alignment newValue) {
            OnChanged(new DiagramSugiyamaLayoutOptionChangedEventArgs("LayersAlignment", prevValue, newValue));
        }
    }
    /// <summary>
    /// The old and new values travel as object, so handlers must cast them back to float,
    /// LayoutDirection, SugiyamaConnectorsRouting or Alignment according to Name.
    /// </summary>
    public class DiagramSugiyamaLayoutOptionChangedEventArgs : BaseOptionChangedEventArgs {
        public DiagramSugiyamaLayoutOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) {}
        /// <summary>
        /// Each flag is an exact, case-sensitive string comparison against the name the options
        /// setter passes, so renaming a property means updating both places.
        /// </summary>
        public bool IsColumnSpacingChanged { get { return Name == "ColumnSpacing"; } }
        public bool IsLayerSpacingChanged { get { return Name == "LayerSpacing"; } }
        public bool IsDirectionChanged { get { return Name == "Direction"; } }
        public bool IsConnectorsRoutingChanged { get { return Name == "ConnectorsRouting"; } }
        public bool IsColumnsAlignmentChanged { get { return Name == "ColumnsAlignment"; } }
        public bool IsLayersAlignmentChanged { get { return Name == "LayersAlignment"; } }
    }
}
