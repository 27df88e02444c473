/*
 * Holds the behavior settings of a diagram control: drawing tools, snapping and glue distances,
 * resizing, selection, stencils and tab navigation. Most settable properties follow one sequence.
 * The setter coerces the value through the controller where needed, returns early if nothing
 * changed, and raises a changing notification with the new value. It then stores the value and
 * raises a changed notification carrying the old and new values. Last, it runs any side effect and
 * calls OnPropertiesChanged. Private ChangingCore/ChangedCore helpers turn each property into
 * OnChanging and OnChanged calls tagged with its name. Obsolete members forward to OptionsView or
 * to AllowPropertiesPanel, and Assign copies a subset of fields directly inside
 * BeginUpdate/EndUpdate.
 */
using DevExpress.Diagram.Core;
using DevExpress.Utils;
using DevExpress.Utils.Controls;
using DevExpress.Utils.Menu;
using DevExpress.Utils.Serializing;
using System;
using System.ComponentModel;
using System.Linq;
namespace DevExpress.XtraDiagram.Options {
	public class DiagramOptionsBehavior : DiagramOptionsBase {
		/// <summary>
		/// Controller, Diagram, OnChanging, OnChanged and OnPropertiesChanged used throughout are
		/// inherited from DiagramOptionsBase, which receives the control here.
		/// </summary>
		public DiagramOptionsBehavior(DiagramControl diagram) : base(diagram) {
			// Default counts as enabled for AllowTabNavigation, because only DefaultBoolean.False
			// turns tab navigation off.
			useTabNavigation = DefaultBoolean.Default;
			// SelectedStencils starts as an empty collection rather than null. As a result,
			// ShouldSerializeSelectedStencils returns true from construction on.
			_SelectedStencils = new StencilCollection();
		}
		bool _EnableProportionalResizing = true;
		[DefaultValue(true)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorEnableProportionalResizing")]
		public virtual bool EnableProportionalResizing {
			get { return _EnableProportionalResizing; }
			set {
				// The equality guard means assigning the current value raises no notifications and
				// does not reach the controller.
				if(EnableProportionalResizing == value) return;
				// The old value is captured before anything changes so the changed notification
				// and the controller callback can both report it.
				bool prevEnableProportionalResizing = _EnableProportionalResizing;
				bool propValue = value;
				// The changing notification fires while the field still holds the old value, so
				// handlers reading the getter see the old state.
				OnEnableProportionalResizingChangingCore(value);
				_EnableProportionalResizing = propValue;
				OnEnableProportionalResizingChangedCore(prevEnableProportionalResizing, _EnableProportionalResizing);
				// Of the plain value properties, only this one informs the controller. The
				// controller receives the previous value, after the changed notification and
				// before OnPropertiesChanged.
				Controller.OnEnableProportionalResizingChanged(prevEnableProportionalResizing);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// The default comes from DiagramController.FileDialogFilter rather than a DefaultValue
		/// attribute. The ShouldSerialize/Reset pair below therefore decides designer
		/// serialization.
		/// </summary>
		string _FileDialogFilter = DiagramController.FileDialogFilter;
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorFileDialogFilter")]
		public virtual string FileDialogFilter {
			get { return _FileDialogFilter; }
			set {
				// String == compares by value, so assigning equal text, even a different instance,
				// is a no-op.
				if(FileDialogFilter == value) return;
				string prevFileDialogFilter = _FileDialogFilter;
				string propValue = value;
				OnFileDialogFilterChangingCore(value);
				_FileDialogFilter = propValue;
				OnFileDialogFilterChangedCore(prevFileDialogFilter, _FileDialogFilter);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// A filter equal to the controller default is not serialized; any other text, including
		/// null, is.
		/// </summary>
		protected virtual bool ShouldSerializeFileDialogFilter() { return this.FileDialogFilter != DiagramController.FileDialogFilter; }
		protected virtual void ResetFileDialogFilter() { this.FileDialogFilter = DiagramController.FileDialogFilter; }
		/// <summary>
		/// No range check is applied; any float is stored. Because float == is false for NaN,
		/// assigning NaN never takes the early return and notifies every time.
		/// </summary>
		float _MinDragDistance = 3;
		[DefaultValue(3f)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorMinDragDistance")]
		public virtual float MinDragDistance {
			get { return _MinDragDistance; }
			set {
				if(MinDragDistance == value) return;
				float prevMinDragDistance = _MinDragDistance;
				float propValue = value;
				OnMinDragDistanceChangingCore(value);
				_MinDragDistance = propValue;
				OnMinDragDistanceChangedCore(prevMinDragDistance, _MinDragDistance);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Starts at DiagramController.DefaultTool, the same initial value as PointerTool.
		/// </summary>
		DiagramTool _ActiveTool = DiagramController.DefaultTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorActiveTool")]
		public virtual DiagramTool ActiveTool {
			get { return _ActiveTool; }
			set {
				// Both the comparison and the stored value use the coerced result. Assigning a
				// tool that the controller maps to the current one therefore changes nothing.
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(ActiveTool == actualValue) return;
				DiagramTool prevActiveTool = _ActiveTool;
				DiagramTool propValue = actualValue;
				OnActiveToolChangingCore(actualValue);
				_ActiveTool = propValue;
				OnActiveToolChangedCore(prevActiveTool, _ActiveTool);
				// The controller is told after the changed notification, so it sees the new tool
				// already stored.
				Controller.OnActiveToolChanged();
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Reset goes through the setter, so coercion, notifications and the controller callback
		/// all apply.
		/// </summary>
		protected virtual bool ShouldSerializeActiveTool() { return this.ActiveTool != DiagramController.DefaultTool; }
		protected virtual void ResetActiveTool() { this.ActiveTool = DiagramController.DefaultTool; }
		/// <summary>
		/// The pan, rectangle, ellipse, right-triangle and hexagon tools below repeat this pattern.
		/// Each is coerced, compared and notified, with no controller callback, and its
		/// ShouldSerialize/Reset pair is keyed to the matching DiagramController default.
		/// </summary>
		DiagramTool _ConnectorTool = DiagramController.ConnectorTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorConnectorTool")]
		public virtual DiagramTool ConnectorTool {
			get { return _ConnectorTool; }
			set {
				// Coerced exactly like ActiveTool. Unlike ActiveTool, a change here does not call
				// back into the controller.
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(ConnectorTool == actualValue) return;
				DiagramTool prevConnectorTool = _ConnectorTool;
				DiagramTool propValue = actualValue; ;
				OnConnectorToolChangingCore(actualValue);
				_ConnectorTool = propValue;
				OnConnectorToolChangedCore(prevConnectorTool, _ConnectorTool);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Serialized only when it differs from the controller's connector default. Reset assigns
		/// that default through the coercing setter.
		/// </summary>
		protected virtual bool ShouldSerializeConnectorTool() { return this.ConnectorTool != DiagramController.ConnectorTool; }
		protected virtual void ResetConnectorTool() { this.ConnectorTool = DiagramController.ConnectorTool; }
		DiagramTool _PanTool = DiagramController.PanTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorPanTool")]
		public virtual DiagramTool PanTool {
			get { return _PanTool; }
			set {
				// Coercion runs on every assignment, including the one made by ResetPanTool.
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(PanTool == actualValue) return;
				DiagramTool prevPanTool = _PanTool;
				DiagramTool propValue = actualValue;
				OnPanToolChangingCore(actualValue);
				_PanTool = propValue;
				OnPanToolChangedCore(prevPanTool, _PanTool);
				OnPropertiesChanged();
			}
		}
		protected virtual bool ShouldSerializePanTool() { return this.PanTool != DiagramController.PanTool; }
		protected virtual void ResetPanTool() { this.PanTool = DiagramController.PanTool; }
		DiagramTool _RectangleTool = DiagramController.RectangleTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorRectangleTool")]
		public virtual DiagramTool RectangleTool {
			get { return _RectangleTool; }
			set {
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(RectangleTool == actualValue) return;
				DiagramTool prevRectangleTool = _RectangleTool;
				DiagramTool propValue = actualValue;
				OnRectangleToolChangingCore(actualValue);
				_RectangleTool = propValue;
				OnRectangleToolChangedCore(prevRectangleTool, _RectangleTool);
				OnPropertiesChanged();
			}
		}
		protected virtual bool ShouldSerializeRectangleTool() { return this.RectangleTool != DiagramController.RectangleTool; }
		protected virtual void ResetRectangleTool() { this.RectangleTool = DiagramController.RectangleTool; }
		DiagramTool _EllipseTool = DiagramController.EllipseTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorEllipseTool")]
		public virtual DiagramTool EllipseTool {
			get { return _EllipseTool; }
			set {
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(EllipseTool == actualValue) return;
				DiagramTool prevEllipseTool = _EllipseTool;
				DiagramTool propValue = actualValue;
				OnEllipseToolChangingCore(actualValue);
				_EllipseTool = propValue;
				OnEllipseToolChangedCore(prevEllipseTool, _EllipseTool);
				OnPropertiesChanged();
			}
		}
		protected virtual bool ShouldSerializeEllipseTool() { return this.EllipseTool != DiagramController.EllipseTool; }
		protected virtual void ResetEllipseTool() { this.EllipseTool = DiagramController.EllipseTool; }
		DiagramTool _RightTriangleTool = DiagramController.RightTriangleTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorRightTriangleTool")]
		public virtual DiagramTool RightTriangleTool {
			get { return _RightTriangleTool; }
			set {
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(RightTriangleTool == actualValue) return;
				DiagramTool prevRightTriangleTool = _RightTriangleTool;
				DiagramTool propValue = actualValue;
				OnRightTriangleToolChangingCore(actualValue);
				_RightTriangleTool = propValue;
				OnRightTriangleToolChangedCore(prevRightTriangleTool, _RightTriangleTool);
				OnPropertiesChanged();
			}
		}
		protected virtual bool ShouldSerializeRightTriangleTool() { return this.RightTriangleTool != DiagramController.RightTriangleTool; }
		protected virtual void ResetRightTriangleTool() { this.RightTriangleTool = DiagramController.RightTriangleTool; }
		DiagramTool _HexagonTool = DiagramController.HexagonTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorHexagonTool")]
		public virtual DiagramTool HexagonTool {
			get { return _HexagonTool; }
			set {
				DiagramTool actualValue = Controller.CoerceTool(value);
				if(HexagonTool == actualValue) return;
				DiagramTool prevHexagonTool = _HexagonTool;
				DiagramTool propValue = actualValue;
				OnHexagonToolChangingCore(actualValue);
				_HexagonTool = propValue;
				OnHexagonToolChangedCore(prevHexagonTool, _HexagonTool);
				OnPropertiesChanged();
			}
		}
		protected virtual bool ShouldSerializeHexagonTool() { return this.HexagonTool != DiagramController.HexagonTool; }
		protected virtual void ResetHexagonTool() { this.HexagonTool = DiagramController.HexagonTool; }
		/// <summary>
		/// The default is Both, declared with DefaultValue, so no ShouldSerialize/Reset pair is
		/// needed.
		/// </summary>
		ResizingMode _ResizingMode = ResizingMode.Both;
		[DefaultValue(ResizingMode.Both)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorResizingMode")]
		public virtual ResizingMode ResizingMode {
			get { return _ResizingMode; }
			set {
				if(ResizingMode == value) return;
				ResizingMode prevResizingMode = _ResizingMode;
				ResizingMode propValue = value;
				OnResizingModeChangingCore(value);
				_ResizingMode = propValue;
				OnResizingModeChangedCore(prevResizingMode, _ResizingMode);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// SnapToGrid and SnapToItems both start true and follow the plain change-notification
		/// pattern with no side effect.
		/// </summary>
		bool _SnapToGrid = true;
		[DefaultValue(true)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorSnapToGrid")]
		public virtual bool SnapToGrid {
			get { return _SnapToGrid; }
			set {
				if(SnapToGrid == value) return;
				bool prevSnapToGrid = _SnapToGrid;
				bool propValue = value;
				OnSnapToGridChangingCore(value);
				_SnapToGrid = propValue;
				OnSnapToGridChangedCore(prevSnapToGrid, _SnapToGrid);
				OnPropertiesChanged();
			}
		}
		bool _SnapToItems = true;
		[DefaultValue(true)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorSnapToItems")]
		public virtual bool SnapToItems {
			get { return _SnapToItems; }
			set {
				if(SnapToItems == value) return;
				bool prevSnapToItems = _SnapToItems;
				bool propValue = value;
				OnSnapToItemsChangingCore(value);
				_SnapToItems = propValue;
				OnSnapToItemsChangedCore(prevSnapToItems, _SnapToItems);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Defaults to 10. Like the other distances here, no range is enforced, so zero or negative
		/// values are stored as given.
		/// </summary>
		float _SnapToItemsDistance = 10;
		[DefaultValue(10f)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorSnapToItemsDistance")]
		public virtual float SnapToItemsDistance {
			get { return _SnapToItemsDistance; }
			set {
				if(SnapToItemsDistance == value) return;
				float prevSnapToItemsDistance = _SnapToItemsDistance;
				float propValue = value;
				OnSnapToItemsDistanceChangingCore(value);
				_SnapToItemsDistance = propValue;
				OnSnapToItemsDistanceChangedCore(prevSnapToItemsDistance, _SnapToItemsDistance);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Defaults to 10, the same as SnapToItemsDistance.
		/// </summary>
		float _GlueToConnectionPointDistance = 10;
		[DefaultValue(10f)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorGlueToConnectionPointDistance")]
		public virtual float GlueToConnectionPointDistance {
			get { return _GlueToConnectionPointDistance; }
			set {
				if(GlueToConnectionPointDistance == value) return;
				float prevGlueToConnectionPointDistance = _GlueToConnectionPointDistance;
				float propValue = value;
				OnGlueToConnectionPointDistanceChangingCore(value);
				_GlueToConnectionPointDistance = propValue;
				OnGlueToConnectionPointDistanceChangedCore(prevGlueToConnectionPointDistance, _GlueToConnectionPointDistance);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Defaults to 7, smaller than the connection-point glue distance.
		/// </summary>
		float _GlueToItemDistance = 7;
		[DefaultValue(7f)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorGlueToItemDistance")]
		public virtual float GlueToItemDistance {
			get { return _GlueToItemDistance; }
			set {
				if(GlueToItemDistance == value) return;
				float prevGlueToItemDistance = _GlueToItemDistance;
				float propValue = value;
				OnGlueToItemDistanceChangingCore(value);
				_GlueToItemDistance = propValue;
				OnGlueToItemDistanceChangedCore(prevGlueToItemDistance, _GlueToItemDistance);
				OnPropertiesChanged();
			}
		}
		bool _AllowEmptySelection = true;
		[DefaultValue(true)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorAllowEmptySelection")]
		public virtual bool AllowEmptySelection {
			get { return _AllowEmptySelection; }
			set {
				if(AllowEmptySelection == value) return;
				bool prevAllowEmptySelection = _AllowEmptySelection;
				bool propValue = value;
				OnAllowEmptySelectionChangingCore(value);
				_AllowEmptySelection = propValue;
				OnAllowEmptySelectionChangedCore(prevAllowEmptySelection, _AllowEmptySelection);
				// The selection is re-validated after the field holds the new flag and the changed
				// notification has fired, and before OnPropertiesChanged.
				Selection().ValidateSelection();
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Defaults to false. The obsolete AllowDiagramProperties reads and writes through this
		/// property.
		/// </summary>
		bool _AllowPropertiesPanel = false;
		[DefaultValue(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorAllowPropertiesPanel")]
		public virtual bool AllowPropertiesPanel {
			get { return _AllowPropertiesPanel; }
			set {
				if(AllowPropertiesPanel == value) return;
				bool prevAllowDiagramProperties = _AllowPropertiesPanel;
				bool propValue = value;
				OnAllowPropertiesPanelChangingCore(value);
				_AllowPropertiesPanel = propValue;
				OnAllowPropertiesPanelChangedCore(prevAllowDiagramProperties, _AllowPropertiesPanel);
				OnPropertiesChanged();
			}
		}
		StencilCollection _SelectedStencils;
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorSelectedStencils")]
		public virtual StencilCollection SelectedStencils {
			get { return _SelectedStencils; }
			set {
				// The coerced collection, not the assigned one, is compared and stored, so the
				// getter may return a different instance than was set.
				StencilCollection actualValue = Controller.CoerceSelectedStencils(value);
				if(SelectedStencils == actualValue) return;
				StencilCollection prevSelectedStencils = _SelectedStencils;
				StencilCollection propValue = actualValue;
				OnSelectedStencilsChangingCore(actualValue);
				_SelectedStencils = propValue;
				OnSelectedStencilsChangedCore(prevSelectedStencils, _SelectedStencils);
				// The toolbox is refreshed before OnPropertiesChanged so it reflects the new
				// stencil selection.
				UpdateToolbox();
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Since the constructor assigns an empty collection, this is true unless the setter stored
		/// null after coercion.
		/// </summary>
		protected virtual bool ShouldSerializeSelectedStencils() { return this.SelectedStencils != null; }
		/// <summary>
		/// Reset assigns null through the setter. What ends up stored is whatever
		/// CoerceSelectedStencils returns for null.
		/// </summary>
		protected virtual void ResetSelectedStencils() { this.SelectedStencils = null; }
		/// <summary>
		/// No initializer, so this starts null, matching DefaultValue(null) on the property.
		/// </summary>
		DiagramStencilCollection _Stencils;
		[Browsable(false)]
		[DefaultValue(null)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorStencils")]
		public virtual DiagramStencilCollection Stencils {
			get { return _Stencils; }
			set {
				// Unlike SelectedStencils, the assigned value is used as is, with no controller
				// coercion.
				DiagramStencilCollection actualValue = value;
				if(Stencils == actualValue) return;
				DiagramStencilCollection prevStencils = _Stencils;
				DiagramStencilCollection propValue = actualValue;
				OnStencilsChangingCore(actualValue);
				_Stencils = propValue;
				OnStencilsChangedCore(prevStencils, _Stencils);
				UpdateToolbox();
				OnPropertiesChanged();
			}
		}
		bool _ShowQuickShapes = true;
		[DefaultValue(true)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorShowQuickShapes")]
		public virtual bool ShowQuickShapes {
			get { return _ShowQuickShapes; }
			set {
				if(ShowQuickShapes == value) return;
				bool prevShowQuickShapes = _ShowQuickShapes;
				bool valueBool = value;
				OnShowQuickShapesChangingCore(valueBool);
				_ShowQuickShapes = valueBool;
				OnShowQuickShapesChangedCore(prevShowQuickShapes, _ShowQuickShapes);
				// Toggling quick shapes also rebuilds the toolbox through UpdateToolbox.
				UpdateToolbox();
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Hidden from the property grid and from IntelliSense. It still drives PointerToolDragMode
		/// when set.
		/// </summary>
		bool _ShowSelectionRectangle = true;
		[Browsable(false)]
		[DefaultValue(true)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorShowSelectionRectangle")]
		public virtual bool ShowSelectionRectangle {
			get { return _ShowSelectionRectangle; }
			set {
				if(ShowSelectionRectangle == value) return;
				bool prevShowSelectionRectangle = _ShowSelectionRectangle;
				bool valueBool = value;
				OnShowSelectionRectangleChangingCore(valueBool);
				_ShowSelectionRectangle = valueBool;
				OnShowSelectionRectangleChangedCore(prevShowSelectionRectangle, _ShowSelectionRectangle);
				// After its own notifications, this setter assigns PointerToolDragMode, which
				// raises its own changing, changed and OnPropertiesChanged calls. The outer
				// OnPropertiesChanged then runs as well, so one assignment yields two such calls.
				ShowSelectionRectangleChangedInternal();
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Defaults to Select, matching the true default of ShowSelectionRectangle. Setting this
		/// directly does not update ShowSelectionRectangle.
		/// </summary>
		PointerToolDragMode _PointerToolDragMode = PointerToolDragMode.Select;
		[DefaultValue(PointerToolDragMode.Select)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorPointerToolDragMode")]
		public virtual PointerToolDragMode PointerToolDragMode {
			get { return _PointerToolDragMode; }
			set {
				if(PointerToolDragMode == value) return;
				PointerToolDragMode prevPointerToolDragMode = _PointerToolDragMode;
				PointerToolDragMode propValue = value;
				OnPointerToolDragModeChangingCore(value);
				_PointerToolDragMode = propValue;
				OnPointerToolDragModeChangedCore(prevPointerToolDragMode, _PointerToolDragMode);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Defaults to false and follows the plain pattern with no side effect.
		/// </summary>
		bool _SelectPartiallyCoveredItems = false;
		[DefaultValue(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorSelectPartiallyCoveredItems")]
		public virtual bool SelectPartiallyCoveredItems {
			get { return _SelectPartiallyCoveredItems; }
			set {
				if(SelectPartiallyCoveredItems == value) return;
				bool prevSelectPartiallyCoveredItems = _SelectPartiallyCoveredItems;
				bool propValue = value;
				OnSelectPartiallyCoveredItemsChangingCore(value);
				_SelectPartiallyCoveredItems = propValue;
				OnSelectPartiallyCoveredItemsChangedCore(prevSelectPartiallyCoveredItems, _SelectPartiallyCoveredItems);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Holds no state of its own; reads and writes go to OptionsView. Hidden serialization
		/// keeps the value from being stored in two places.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use the DiagramOptionsView.BringIntoViewMargin property instead")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public float BringIntoViewMargin {
			get { return this.Diagram.OptionsView.BringIntoViewMargin; }
			set { this.Diagram.OptionsView.BringIntoViewMargin = value; }
		}
		/// <summary>
		/// Starts at DiagramController.DefaultTool, the same value that ShouldSerializePointerTool
		/// and ResetPointerTool compare against.
		/// </summary>
		DiagramTool _PointerTool = DiagramController.DefaultTool;
		[Browsable(false)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorPointerTool")]
		public DiagramTool PointerTool {
			get { return _PointerTool; }
			private set {
				// This private setter raises only the changing and changed notifications. It does
				// no coercion and does not call OnPropertiesChanged.
				if(PointerTool == value) return;
				DiagramTool prevPointerTool = _PointerTool;
				DiagramTool propValue = value; ;
				OnPointerToolChangingCore(value);
				_PointerTool = propValue;
				OnPointerToolChangedCore(prevPointerTool, _PointerTool);
			}
		}
		/// <summary>
		/// Non-virtual, unlike the other ShouldSerialize methods. Reset uses the private setter, so
		/// it bypasses coercion.
		/// </summary>
		protected bool ShouldSerializePointerTool() { return this.PointerTool != DiagramController.DefaultTool; }
		protected void ResetPointerTool() { this.PointerTool = DiagramController.DefaultTool; }
		/// <summary>
		/// Each changing helper passes the option's name and new value to OnChanging. The name
		/// string identifies the option in the notification and matches the property name.
		/// </summary>
		void OnEnableProportionalResizingChangingCore(bool value) {
			OnChanging("EnableProportionalResizing", value);
		}
		/// <summary>
		/// Each changed helper wraps the name, old value and new value in
		/// DiagramBehaviorOptionChangedEventArgs and hands it to OnChanged.
		/// </summary>
		void OnEnableProportionalResizingChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("EnableProportionalResizing", prevValue, newValue));
		}
		void OnFileDialogFilterChangingCore(string value) {
			OnChanging("FileDialogFilter", value);
		}
		void OnFileDialogFilterChangedCore(string prevValue, string newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("FileDialogFilter", prevValue, newValue));
		}
		void OnMinDragDistanceChangingCore(float value) {
			OnChanging("MinDragDistance", value);
		}
		void OnMinDragDistanceChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("MinDragDistance", prevValue, newValue));
		}
		/// <summary>
		/// Tool helpers receive the coerced tool, since their setters pass actualValue rather than
		/// the raw assignment.
		/// </summary>
		void OnActiveToolChangingCore(DiagramTool value) {
			OnChanging("ActiveTool", value);
		}
		void OnActiveToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("ActiveTool", prevValue, newValue));
		}
		void OnConnectorToolChangingCore(DiagramTool value) {
			OnChanging("ConnectorTool", value);
		}
		void OnConnectorToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("ConnectorTool", prevValue, newValue));
		}
		void OnPanToolChangingCore(DiagramTool value) {
			OnChanging("PanTool", value);
		}
		void OnPanToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("PanTool", prevValue, newValue));
		}
		void OnRectangleToolChangingCore(DiagramTool value) {
			OnChanging("RectangleTool", value);
		}
		void OnRectangleToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("RectangleTool", prevValue, newValue));
		}
		void OnEllipseToolChangingCore(DiagramTool value) {
			OnChanging("EllipseTool", value);
		}
		void OnEllipseToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("EllipseTool", prevValue, newValue));
		}
		void OnRightTriangleToolChangingCore(DiagramTool value) {
			OnChanging("RightTriangleTool", value);
		}
		void OnRightTriangleToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("RightTriangleTool", prevValue, newValue));
		}
		void OnHexagonToolChangingCore(DiagramTool value) {
			OnChanging("HexagonTool", value);
		}
		void OnHexagonToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("HexagonTool", prevValue, newValue));
		}
		void OnResizingModeChangingCore(ResizingMode value) {
			OnChanging("ResizingMode", value);
		}
		void OnResizingModeChangedCore(ResizingMode prevValue, ResizingMode newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("ResizingMode", prevValue, newValue));
		}
		void OnSnapToGridChangingCore(bool value) {
			OnChanging("SnapToGrid", value);
		}
		void OnSnapToGridChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("SnapToGrid", prevValue, newValue));
		}
		void OnSnapToItemsChangingCore(bool value) {
			OnChanging("SnapToItems", value);
		}
		void OnSnapToItemsChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("SnapToItems", prevValue, newValue));
		}
		void OnSnapToItemsDistanceChangingCore(float value) {
			OnChanging("SnapToItemsDistance", value);
		}
		void OnSnapToItemsDistanceChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("SnapToItemsDistance", prevValue, newValue));
		}
		void OnGlueToConnectionPointDistanceChangingCore(float value) {
			OnChanging("GlueToConnectionPointDistance", value);
		}
		void OnGlueToConnectionPointDistanceChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("GlueToConnectionPointDistance", prevValue, newValue));
		}
		void OnGlueToItemDistanceChangingCore(float value) {
			OnChanging("GlueToItemDistance", value);
		}
		void OnGlueToItemDistanceChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("GlueToItemDistance", prevValue, newValue));
		}
		void OnAllowEmptySelectionChangingCore(bool value) {
			OnChanging("AllowEmptySelection", value);
		}
		void OnAllowEmptySelectionChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("AllowEmptySelection", prevValue, newValue));
		}
		void OnAllowPropertiesPanelChangingCore(bool value) {
			OnChanging("AllowPropertiesPanel", value);
		}
		void OnAllowPropertiesPanelChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("AllowPropertiesPanel", prevValue, newValue));
		}
		/// <summary>
		/// Receives the coerced collection from the SelectedStencils setter.
		/// </summary>
		void OnSelectedStencilsChangingCore(StencilCollection value) {
			OnChanging("SelectedStencils", value);
		}
		void OnSelectedStencilsChangedCore(StencilCollection prevValue, StencilCollection newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("SelectedStencils", prevValue, newValue));
		}
		void OnStencilsChangingCore(DiagramStencilCollection value) {
			OnChanging("Stencils", value);
		}
		void OnStencilsChangedCore(DiagramStencilCollection prevValue, DiagramStencilCollection newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("Stencils", prevValue, newValue));
		}
		void OnShowQuickShapesChangingCore(bool value) {
			OnChanging("ShowQuickShapes", value);
		}
		void OnShowQuickShapesChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("ShowQuickShapes", prevValue, newValue));
		}
		void OnShowSelectionRectangleChangingCore(bool value) {
			OnChanging("ShowSelectionRectangle", value);
		}
		void OnShowSelectionRectangleChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("ShowSelectionRectangle", prevValue, newValue));
		}
		void OnPointerToolDragModeChangingCore(PointerToolDragMode value) {
			OnChanging("PointerToolDragMode", value);
		}
		void OnPointerToolDragModeChangedCore(PointerToolDragMode prevValue, PointerToolDragMode newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("PointerToolDragMode", prevValue, newValue));
		}
		void OnSelectPartiallyCoveredItemsChangingCore(bool value) {
			OnChanging("SelectPartiallyCoveredItems", value);
		}
		void OnSelectPartiallyCoveredItemsChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("SelectPartiallyCoveredItems", prevValue, newValue));
		}
		/// <summary>
		/// Set to Default in the constructor. The UseTabNavigation property reads and writes it
		/// without coercion.
		/// </summary>
		DefaultBoolean useTabNavigation;
		/// <summary>
		/// No initializer, so this starts at the zero value of DocumentCapability.
		/// </summary>
		DocumentCapability skinGallery;
		/// <summary>
		/// Only an explicit False disables tab navigation; Default and True both allow it.
		/// </summary>
		internal bool AllowTabNavigation() { return UseTabNavigation != DefaultBoolean.False; }
		void OnPointerToolChangingCore(DiagramTool value) {
			OnChanging("PointerTool", value);
		}
		void OnPointerToolChangedCore(DiagramTool prevValue, DiagramTool newValue) {
			OnChanged(new DiagramBehaviorOptionChangedEventArgs("PointerTool", prevValue, newValue));
		}
		/// <summary>
		/// Both accessors go through AllowPropertiesPanel, so change notifications are raised under
		/// the name AllowPropertiesPanel.
		/// </summary>
		[Obsolete("Use the AllowPropertiesPanel property instead.")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool AllowDiagramProperties {
			get { return AllowPropertiesPanel; }
			set { AllowPropertiesPanel = value; }
		}
		[DefaultValue(DefaultBoolean.Default)]
		[DevExpressXtraDiagramLocalizedDescription("DiagramOptionsBehaviorUseTabNavigation")]
		public DefaultBoolean UseTabNavigation {
			get { return useTabNavigation; }
			set {
				if(UseTabNavigation == value)
					return;
				// The old value is cached so the changed args can carry it.
				DefaultBoolean cachedValue = UseTabNavigation;
				OnChanging("UseTabNavigation", UseTabNavigation);
				useTabNavigation = value;
				// Unlike most setters in this class, this one does not call OnPropertiesChanged
				// after the changed notification.
				OnChanged(new DiagramBehaviorOptionChangedEventArgs("UseTabNavigation", cachedValue, UseTabNavigation));
			}
		}
		/// <summary>
		/// Follows the same shape as UseTabNavigation: guard, cache, changing, store, changed, with
		/// no OnPropertiesChanged.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DefaultValue(DocumentCapability.Default)]
		[Obsolete("This property is to be removed in future.")]
		public DocumentCapability SkinGallery {
			get { return skinGallery; }
			set {
				if(SkinGallery == value)
					return;
				DocumentCapability cachedValue = SkinGallery;
				OnChanging("SkinGallery", SkinGallery);
				skinGallery = value;
				OnChanged(new DiagramBehaviorOptionChangedEventArgs("SkinGallery", cachedValue, SkinGallery));
			}
		}
		/// <summary>
		/// Pure forwarder to OptionsView, hidden from serialization so the setting is stored only
		/// there.
		/// </summary>
		[Obsolete("Use the OptionsView.ToolboxVisibility property instead.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ToolboxVisibility ToolboxVisibility {
			get { return this.Diagram.OptionsView.ToolboxVisibility; }
			set { this.Diagram.OptionsView.ToolboxVisibility = value; }
		}
		/// <summary>
		/// Pure forwarder to OptionsView, hidden from serialization so the setting is stored only
		/// there.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[Obsolete("Use the OptionsView.PropertiesPanelVisibility property instead.")]
		public PropertiesPanelVisibility PropertiesPanelVisibility {
			get { return this.Diagram.OptionsView.PropertiesPanelVisibility; }
			set { this.Diagram.OptionsView.PropertiesPanelVisibility = value; }
		}
		/// <summary>
		/// The cast throws InvalidCastException when other is not a DiagramOptionsBehavior; a
		/// derived type is accepted. Fields are written directly rather than through setters.
		/// Per-property notifications, coercion and controller callbacks are therefore not
		/// triggered; the only update signal comes from the BeginUpdate/EndUpdate pair.
		/// </summary>
		public override void Assign(BaseOptions other) {
			DiagramOptionsBehavior options = (DiagramOptionsBehavior)other;
			BeginUpdate();
			try {
				// Base options are copied first, inside the same update block as this class's
				// fields.
				base.Assign(options);
				this._AllowEmptySelection = options.AllowEmptySelection;
				this._GlueToConnectionPointDistance = options.GlueToConnectionPointDistance;
				this._GlueToItemDistance = options.GlueToItemDistance;
				this._SnapToGrid = options.SnapToGrid;
				this._SnapToItems = options.SnapToItems;
				this._SnapToItemsDistance = options.SnapToItemsDistance;
				this._ResizingMode = options.ResizingMode;
				this._MinDragDistance = options.MinDragDistance;
				// The tool is copied raw, without CoerceTool and without
				// Controller.OnActiveToolChanged.
				this._ActiveTool = options.ActiveTool;
				this.useTabNavigation = options.UseTabNavigation;
				this.skinGallery = options.SkinGallery;
			} finally {
				// EndUpdate sits in finally, so the update block is closed even if base.Assign or
				// a read from other throws.
				EndUpdate();
			}
		}
		/// <summary>
		/// Shared by the SelectedStencils, Stencils and ShowQuickShapes setters; it asks the
		/// diagram to refresh its toolbox controller.
		/// </summary>
		void UpdateToolbox() {
			this.Diagram.UpdateToolboxController();
		}
		/// <summary>
		/// Maps ShowSelectionRectangle onto the drag mode: true gives Select, false gives Pan.
		/// Assigning through the property means the equality guard skips notifications when the
		/// mode already matches.
		/// </summary>
		void ShowSelectionRectangleChangedInternal() {
			PointerToolDragMode = ShowSelectionRectangle ? PointerToolDragMode.Select : PointerToolDragMode.Pan;
		}
	}
}
