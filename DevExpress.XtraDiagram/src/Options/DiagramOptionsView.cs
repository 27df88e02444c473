/*
 * Holds a diagram control's view settings and turns each assignment into a fixed sequence of
 * notifications. The settings cover page geometry, margins, zoom limits, grid, measure unit,
 * theme, side-panel visibility and ruler options. Most setters ignore writes equal to the stored
 * value, then raise a changing event through OnChanging, store the value and raise a changed event
 * carrying the old and new values. They then usually notify the control's Controller or the
 * DiagramControl directly, and finally call OnPropertiesChanged. Zoom setters clamp their input
 * through the controller before comparing. DiagramViewOptionChangedEventArgs lets handlers tell
 * which option changed by matching the name string the setters pass.
 */
namespace DevExpress.XtraDiagram.Options {
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;
	using DevExpress.XtraToolbox;
	using DevExpress.Diagram.Core;
	using DevExpress.Diagram.Core.Native;
	using DevExpress.Internal;
	using DevExpress.Utils;
	using DevExpress.Utils.Design;
	using System.Drawing.Printing;
	using DevExpress.Utils.Controls;
	using DevExpress.Utils.Serializing;
	using DevExpress.XtraDiagram.Localization;
	using System.Drawing;

	public class DiagramOptionsView : DiagramOptionsBase {
		/// <summary>
		/// The initial value must stay equal to the DefaultValue string "1056,816" on PageSize,
		/// because the designer compares against that attribute to decide whether the property is
		/// serialized or shown as modified.
		/// </summary>
		SizeF _PageSize = new SizeF(1056f, 816f);
		bool _Landscape = true;
		PaperKind _PaperKind;
		Padding _PageMargin = new Padding(24, 24, 24, 24);
		Padding _ScrollMargin = new Padding(20, 20, 20, 20);
		Padding _FitToDrawingMargin = new Padding(24, 24, 24, 24);
		float _BringIntoViewMargin = 10f;
		/// <summary>
		/// The initial zoom is not clamped by CoerceZoom; only writes through the ZoomFactor setter
		/// are coerced.
		/// </summary>
		float _ZoomFactor = 1f;
		float _MinZoomFactor = 0.01f;
		float _MaxZoomFactor = 30f;
		/// <summary>
		/// Null means no grid size has been assigned; DefaultValue(null) keeps an unassigned value
		/// out of designer-serialized code.
		/// </summary>
		SizeF? _GridSize = null;
		MeasureUnit _MeasureUnit = MeasureUnits.Pixels;
		DiagramTheme _Theme = DiagramThemes.Office;
		CanvasSizeMode _CanvasSizeMode = CanvasSizeMode.AutoSize;
		PropertiesPanelVisibility _PropertiesPanelVisibility = PropertiesPanelVisibility.Visible;
		ToolboxVisibility _ToolboxVisibility;
		/// <summary>
		/// The constructor sets this to DefaultBoolean.Default, matching the DefaultValue attribute
		/// on TransparentRulerBackground.
		/// </summary>
		DefaultBoolean transparentRulerBackground;
		bool _ShowGrid = true;
		bool _ShowRulers = true;
		bool _ShowPageBreaks = true;
		/// <summary>
		/// Starts false, which matches DefaultValue(false) on AllowShapeShadows.
		/// </summary>
		bool allowShapeShadows;
		public DiagramOptionsView(DiagramControl diagram)
			: base(diagram) {
			transparentRulerBackground = DefaultBoolean.Default;
		}
		/// <summary>
		/// Delegates clamping to Diagram.Controller and narrows the double result back to float, so
		/// the stored zoom has float precision.
		/// </summary>
		float CoerceZoom(float zoomFactor) {
			return (float)Diagram.Controller.CoerceZoom(zoomFactor);
		}
		[DefaultValue(typeof(SizeF), "1056,816"), DiagramCategory(DiagramCategory.View), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewPageSize")]
		public virtual SizeF PageSize {
			get { return _PageSize; }
			set {
				SizeF val = value;
				// This is an exact SizeF equality test, so assigning the same width and height
				// raises no events and makes no controller call.
				if (_PageSize == val) return;
				// The changing notification fires before the field is written, so a handler
				// reading PageSize during it still sees the old size.
				OnPageSizeChangingCore(val);
				SizeF prevValue = _PageSize;
				_PageSize = val;
				// The previous value is captured before the write so the changed event can report
				// both the old and the new size.
				OnPageSizeChangedCore(prevValue, _PageSize);
				// The controller is told only after the field and the changed event are updated,
				// so it reads the new page size.
				Controller.OnPageSizeChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(true), DiagramCategory(DiagramCategory.View), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewLandscape")]
		public virtual bool Landscape {
			get { return _Landscape; }
			set {
				bool val = value;
				// A bool check, so toggling to the current orientation is a no-op.
				if (_Landscape == val) return;
				OnLandscapeChangingCore(val);
				bool prevValue = _Landscape;
				_Landscape = val;
				OnLandscapeChangedCore(prevValue, _Landscape);
				Controller.OnLandscapeChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.View), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewPaperKind")]
		public virtual PaperKind PaperKind {
			get { return _PaperKind; }
			set {
				PaperKind val = value;
				// PaperKind carries no DefaultValue attribute, so the designer cannot treat any
				// particular paper kind as the default.
				if (_PaperKind == val) return;
				OnPaperKindChangingCore(val);
				PaperKind prevValue = _PaperKind;
				_PaperKind = val;
				OnPaperKindChangedCore(prevValue, _PaperKind);
				Controller.OnPaperKindChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(typeof(Padding), "24,24,24,24"), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewPageMargin")]
		public virtual Padding PageMargin {
			get { return _PageMargin; }
			set {
				Padding val = value;
				// Padding equality compares all four sides; changing any one side counts as a
				// change.
				if (_PageMargin == val) return;
				OnPageMarginChangingCore(val);
				Padding prevValue = _PageMargin;
				_PageMargin = val;
				OnPageMarginChangedCore(prevValue, _PageMargin);
				Controller.OnPageMarginChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(typeof(Padding), "20,20,20,20"), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewScrollMargin")]
		public virtual Padding ScrollMargin {
			get { return _ScrollMargin; }
			set {
				Padding val = value;
				if (_ScrollMargin == val) return;
				OnScrollMarginChangingCore(val);
				Padding prevValue = _ScrollMargin;
				_ScrollMargin = val;
				OnScrollMarginChangedCore(prevValue, _ScrollMargin);
				Controller.OnScrollMarginChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(typeof(Padding), "24,24,24,24"), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewFitToDrawingMargin")]
		public virtual Padding FitToDrawingMargin {
			get { return _FitToDrawingMargin; }
			set {
				Padding val = value;
				if (_FitToDrawingMargin == val) return;
				OnFitToDrawingMarginChangingCore(val);
				Padding prevValue = _FitToDrawingMargin;
				_FitToDrawingMargin = val;
				OnFitToDrawingMarginChangedCore(prevValue, _FitToDrawingMargin);
				Controller.OnFitToDrawingMarginChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(10f), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewBringIntoViewMargin")]
		public virtual float BringIntoViewMargin {
			get { return _BringIntoViewMargin; }
			set {
				float val = value;
				// Unlike the page and scroll margins, this setter makes no controller call; only
				// the events and OnPropertiesChanged follow the write.
				if (_BringIntoViewMargin == val) return;
				OnBringIntoViewMarginChangingCore(val);
				float prevValue = _BringIntoViewMargin;
				_BringIntoViewMargin = val;
				OnBringIntoViewMarginChangedCore(prevValue, _BringIntoViewMargin);
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Browsable(false) and DesignerSerializationVisibility.Hidden keep zoom out of the
		/// property grid and out of designer-generated code, so it is set only at run time.
		/// </summary>
		[Browsable(false), DefaultValue(1f), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewZoomFactor")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual float ZoomFactor {
			get { return _ZoomFactor; }
			set {
				// The request is coerced before the equality test. If the controller maps an
				// out-of-range request onto the current zoom, nothing fires at all, and the events
				// carry the clamped value rather than the requested one.
				float val = CoerceZoom(value);
				if (_ZoomFactor == val) return;
				OnZoomFactorChangingCore(val);
				float prevValue = _ZoomFactor;
				_ZoomFactor = val;
				OnZoomFactorChangedCore(prevValue, _ZoomFactor);
				Controller.OnZoomFactorChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(0.01f), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewMinZoomFactor")]
		public virtual float MinZoomFactor {
			get { return _MinZoomFactor; }
			set {
				// The minimum is passed through Controller.CoerceMinZoom first, so the stored and
				// reported value may differ from the assigned one.
				float val = CoerceMinZoom(value);
				if (_MinZoomFactor == val) return;
				OnMinZoomFactorChangingCore(val);
				float prevValue = _MinZoomFactor;
				_MinZoomFactor = val;
				OnMinZoomFactorChangedCore(prevValue, _MinZoomFactor);
				// The controller gets a dedicated minimum-zoom notification after the change
				// events.
				Controller.OnMinZoomChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(30f), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewMaxZoomFactor")]
		public virtual float MaxZoomFactor {
			get { return _MaxZoomFactor; }
			set {
				// The maximum is clamped by Controller.CoerceMaxZoom in the same way the minimum
				// is clamped.
				float val = CoerceMaxZoom(value);
				if (_MaxZoomFactor == val) return;
				OnMaxZoomFactorChangingCore(val);
				float prevValue = _MaxZoomFactor;
				_MaxZoomFactor = val;
				OnMaxZoomFactorChangedCore(prevValue, _MaxZoomFactor);
				Controller.OnMaxZoomChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(null), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewGridSize")]
		public virtual SizeF? GridSize {
			get { return _GridSize; }
			set {
				SizeF? val = value;
				// Nullable equality treats two nulls as equal and null versus any size as
				// different, so clearing a set grid size does raise events.
				if (_GridSize == val) return;
				OnGridSizeChangingCore(val);
				System.Nullable<System.Drawing.SizeF> prevValue = _GridSize;
				_GridSize = val;
				OnGridSizeChangedCore(prevValue, _GridSize);
				OnGridSizeChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(typeof(MeasureUnit), "Pixels"), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewMeasureUnit")]
		public virtual MeasureUnit MeasureUnit {
			get { return _MeasureUnit; }
			set {
				MeasureUnit val = value;
				if (_MeasureUnit == val) return;
				OnMeasureUnitChangingCore(val);
				MeasureUnit prevValue = _MeasureUnit;
				_MeasureUnit = val;
				OnMeasureUnitChangedCore(prevValue, _MeasureUnit);
				// A change of measure unit raises the events and OnPropertiesChanged but makes no
				// controller call here.
				OnPropertiesChanged();
			}
		}
		[DefaultValue(typeof(DiagramTheme), "Office"), DiagramCategory(DiagramCategory.Appearance), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewTheme")]
		public virtual DiagramTheme Theme {
			get { return _Theme; }
			set {
				DiagramTheme val = value;
				if (_Theme == val) return;
				OnThemeChangingCore(val);
				DiagramTheme prevValue = _Theme;
				_Theme = val;
				OnThemeChangedCore(prevValue, _Theme);
				// OnThemeChanged runs after the changed event, so the controller, toolbox and
				// commands all see the new theme.
				OnThemeChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(CanvasSizeMode.AutoSize), DiagramCategory(DiagramCategory.Drawing), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewCanvasSizeMode")]
		public virtual CanvasSizeMode CanvasSizeMode {
			get { return _CanvasSizeMode; }
			set {
				CanvasSizeMode val = value;
				if (_CanvasSizeMode == val) return;
				OnCanvasSizeModeChangingCore(val);
				CanvasSizeMode prevValue = _CanvasSizeMode;
				_CanvasSizeMode = val;
				OnCanvasSizeModeChangedCore(prevValue, _CanvasSizeMode);
				// The controller is notified so it can apply the new canvas sizing mode.
				Controller.OnCanvasSizeModeChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(PropertiesPanelVisibility.Visible), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewPropertiesPanelVisibility")]
		public virtual PropertiesPanelVisibility PropertiesPanelVisibility {
			get { return _PropertiesPanelVisibility; }
			set {
				PropertiesPanelVisibility val = value;
				if (_PropertiesPanelVisibility == val) return;
				OnPropertiesPanelVisibilityChangingCore(val);
				PropertiesPanelVisibility prevValue = _PropertiesPanelVisibility;
				_PropertiesPanelVisibility = val;
				OnPropertiesPanelVisibilityChangedCore(prevValue, _PropertiesPanelVisibility);
				// The control updates its property grid state from the new visibility value.
				PropertiesPanelVisibilityInternal();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(ToolboxVisibility.Closed), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewToolboxVisibility")]
		public virtual ToolboxVisibility ToolboxVisibility {
			get { return _ToolboxVisibility; }
			set {
				ToolboxVisibility val = value;
				if (_ToolboxVisibility == val) return;
				OnToolboxVisibilityChangingCore(val);
				ToolboxVisibility prevValue = _ToolboxVisibility;
				_ToolboxVisibility = val;
				OnToolboxVisibilityChangedCore(prevValue, _ToolboxVisibility);
				// The control updates its toolbox state after the changed event has fired.
				ToolboxVisibilityChangedInternal();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(true), DiagramCategory(DiagramCategory.Drawing), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewShowGrid")]
		public virtual bool ShowGrid {
			get { return _ShowGrid; }
			set {
				bool val = value;
				if (_ShowGrid == val) return;
				OnShowGridChangingCore(val);
				bool prevValue = _ShowGrid;
				_ShowGrid = val;
				OnShowGridChangedCore(prevValue, _ShowGrid);
				// Showing or hiding the grid makes no controller or control call; only the events
				// and OnPropertiesChanged follow.
				OnPropertiesChanged();
			}
		}
		[DefaultValue(true), DiagramCategory(DiagramCategory.Drawing), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewShowRulers")]
		public virtual bool ShowRulers {
			get { return _ShowRulers; }
			set {
				bool val = value;
				if (_ShowRulers == val) return;
				OnShowRulersChangingCore(val);
				bool prevValue = _ShowRulers;
				_ShowRulers = val;
				OnShowRulersChangedCore(prevValue, _ShowRulers);
				// Toggling rulers makes the control recompute its viewport through
				// OnShowRulersChanged.
				OnShowRulersChanged();
				OnPropertiesChanged();
			}
		}
		[DefaultValue(true), DiagramCategory(DiagramCategory.Drawing), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewShowPageBreaks")]
		public virtual bool ShowPageBreaks {
			get { return _ShowPageBreaks; }
			set {
				bool val = value;
				if (_ShowPageBreaks == val) return;
				OnShowPageBreaksChangingCore(val);
				bool prevValue = _ShowPageBreaks;
				_ShowPageBreaks = val;
				OnShowPageBreaksChangedCore(prevValue, _ShowPageBreaks);
				// Page-break visibility also skips any controller call.
				OnPropertiesChanged();
			}
		}
		#region PageSize
		/// <summary>
		/// Each region below pairs a changing helper, which passes the property name and the new
		/// value, with a changed helper that packs the name and both values into
		/// DiagramViewOptionChangedEventArgs. The name strings must match the checks in that class
		/// exactly.
		/// </summary>
		void OnPageSizeChangingCore(SizeF value) { OnChanging("PageSize", value); }
		void OnPageSizeChangedCore(SizeF prevValue, SizeF newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("PageSize", prevValue, newValue)); }
		#endregion
		#region Landscape
		void OnLandscapeChangingCore(bool value) { OnChanging("Landscape", value); }
		void OnLandscapeChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("Landscape", prevValue, newValue)); }
		#endregion
		#region PaperKind
		void OnPaperKindChangingCore(PaperKind value) { OnChanging("PaperKind", value); }
		void OnPaperKindChangedCore(PaperKind prevValue, PaperKind newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("PaperKind", prevValue, newValue)); }
		#endregion
		#region PageMargin
		void OnPageMarginChangingCore(Padding value) { OnChanging("PageMargin", value); }
		void OnPageMarginChangedCore(Padding prevValue, Padding newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("PageMargin", prevValue, newValue)); }
		#endregion
		#region ScrollMargin
		void OnScrollMarginChangingCore(Padding value) { OnChanging("ScrollMargin", value); }
		void OnScrollMarginChangedCore(Padding prevValue, Padding newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("ScrollMargin", prevValue, newValue)); }
		#endregion
		#region FitToDrawingMargin
		void OnFitToDrawingMarginChangingCore(Padding value) { OnChanging("FitToDrawingMargin", value); }
		void OnFitToDrawingMarginChangedCore(Padding prevValue, Padding newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("FitToDrawingMargin", prevValue, newValue)); }
		#endregion 
		#region BringIntoViewMargin
		void OnBringIntoViewMarginChangingCore(float value) { OnChanging("BringIntoViewMargin", value); }
		void OnBringIntoViewMarginChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("BringIntoViewMargin", prevValue, newValue)); }
		#endregion
		#region ZoomFactor
		/// <summary>
		/// Zoom uses the two-argument OnChanging overload, so zoomFactorChanging stays false for it
		/// too.
		/// </summary>
		void OnZoomFactorChangingCore(float value) { OnChanging("ZoomFactor", value); }
		void OnZoomFactorChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("ZoomFactor", prevValue, newValue)); }
		#endregion
		#region MinZoomFactor
		void OnMinZoomFactorChangingCore(float value) { OnChanging("MinZoomFactor", value); }
		void OnMinZoomFactorChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("MinZoomFactor", prevValue, newValue)); }
		#endregion
		#region MaxZoomFactor
		void OnMaxZoomFactorChangingCore(float value) { OnChanging("MaxZoomFactor", value); }
		void OnMaxZoomFactorChangedCore(float prevValue, float newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("MaxZoomFactor", prevValue, newValue)); }
		#endregion
		#region GridSize
		/// <summary>
		/// The nullable parameter lets a null grid size travel through the changing event
		/// unchanged.
		/// </summary>
		void OnGridSizeChangingCore(SizeF? value) { OnChanging("GridSize", value); }
		void OnGridSizeChangedCore(System.Nullable<System.Drawing.SizeF> prevValue, System.Nullable<System.Drawing.SizeF> newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("GridSize", prevValue, newValue)); }
		#endregion
		#region MeasureUnit
		void OnMeasureUnitChangingCore(MeasureUnit value) { OnChanging("MeasureUnit", value); }
		void OnMeasureUnitChangedCore(MeasureUnit prevValue, MeasureUnit newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("MeasureUnit", prevValue, newValue)); }
		#endregion
		#region Theme
		void OnThemeChangingCore(DiagramTheme value) { OnChanging("Theme", value); }
		void OnThemeChangedCore(DiagramTheme prevValue, DiagramTheme newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("Theme", prevValue, newValue)); }
		#endregion
		#region CanvasSizeMode
		void OnCanvasSizeModeChangingCore(CanvasSizeMode value) { OnChanging("CanvasSizeMode", value); }
		void OnCanvasSizeModeChangedCore(CanvasSizeMode prevValue, CanvasSizeMode newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("CanvasSizeMode", prevValue, newValue)); }
		#endregion
		#region PropertiesPanelVisibility
		void OnPropertiesPanelVisibilityChangingCore(PropertiesPanelVisibility value) { OnChanging("PropertiesPanelVisibility", value); }
		void OnPropertiesPanelVisibilityChangedCore(PropertiesPanelVisibility prevValue, PropertiesPanelVisibility newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("PropertiesPanelVisibility", prevValue, newValue)); }
		#endregion
		#region ToolboxVisibility
		void OnToolboxVisibilityChangingCore(ToolboxVisibility value) { OnChanging("ToolboxVisibility", value); }
		void OnToolboxVisibilityChangedCore(ToolboxVisibility prevValue, ToolboxVisibility newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("ToolboxVisibility", prevValue, newValue)); }
		#endregion
		#region ShowGrid
		void OnShowGridChangingCore(bool value) { OnChanging("ShowGrid", value); }
		void OnShowGridChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("ShowGrid", prevValue, newValue)); }
		#endregion
		#region ShowRulers
		void OnShowRulersChangingCore(bool value) { OnChanging("ShowRulers", value); }
		void OnShowRulersChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("ShowRulers", prevValue, newValue)); }
		#endregion
		#region ShowPageBreaks
		void OnShowPageBreaksChangingCore(bool value) { OnChanging("ShowPageBreaks", value); }
		void OnShowPageBreaksChangedCore(bool prevValue, bool newValue) {
			OnChanged(new DiagramViewOptionChangedEventArgs("ShowPageBreaks", prevValue, newValue)); }
		#endregion
		[DefaultValue(DefaultBoolean.Default), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewTransparentRulerBackground")]
		public DefaultBoolean TransparentRulerBackground {
			get {
				return transparentRulerBackground;
			}
			set {
				if(TransparentRulerBackground == value)
					return;
				// The old value is read before the field is written, so the changed event can
				// carry both the old and the new value.
				DefaultBoolean prevValue = TransparentRulerBackground;
				OnChanging("TransparentRulerBackground", TransparentRulerBackground);
				transparentRulerBackground = value;
				OnChanged(new DiagramViewOptionChangedEventArgs("TransparentRulerBackground", prevValue, TransparentRulerBackground));
			}
		}
		internal bool AllowTransparentRulerBackground() {
			// Only an explicit False disables the transparency. Default and True both return true,
			// so an untouched option (Default) counts as allowed.
			return TransparentRulerBackground != DefaultBoolean.False;
		}
		/// <summary>
		/// Every call in this class uses the two-argument form, so zoomFactorChanging is always
		/// false here.
		/// </summary>
		protected void OnChanging(string name, object value, bool zoomFactorChanging = false) {
			OnChanging(new DiagramViewOptionChangingEventArgs(name, value, zoomFactorChanging));
		}
		[DefaultValue(false), DevExpressXtraDiagramLocalizedDescription("DiagramOptionsViewAllowShapeShadows")]
		public bool AllowShapeShadows {
			get {
				return allowShapeShadows;
			}
			set {
				// Equal assignments return before any event fires.
				if(AllowShapeShadows == value)
					return;
				bool prevValue = AllowShapeShadows;
				OnChanging("AllowShapeShadows", AllowShapeShadows);
				allowShapeShadows = value;
				OnChanged(new DiagramViewOptionChangedEventArgs("AllowShapeShadows", prevValue, AllowShapeShadows));
			}
		}
		/// <summary>
		/// Copies settings from another options object inside a BeginUpdate/EndUpdate bracket.
		/// </summary>
		public override void Assign(BaseOptions other) {
			// The cast comes before BeginUpdate, so passing a non-DiagramOptionsView throws
			// InvalidCastException before the update bracket is opened.
			DiagramOptionsView opt = (DiagramOptionsView)other;
			BeginUpdate();
			try {
				// Base settings are assigned first, inside the same bracket as the fields below.
				base.Assign(other);
				// The backing fields are written directly, not through the setters. No
				// per-property changing or changed events, coercion, controller calls or
				// OnPropertiesChanged run for these values; in particular ZoomFactor is copied
				// unclamped.
				_ShowGrid = opt.ShowGrid;
				_ShowRulers = opt.ShowRulers;
				_GridSize = opt.GridSize;
				_PageSize = opt.PageSize;
				_ScrollMargin = opt.ScrollMargin;
				_ZoomFactor = opt.ZoomFactor;
				_Theme = opt.Theme;
				_MeasureUnit = opt.MeasureUnit;
				transparentRulerBackground = opt.TransparentRulerBackground;
				_BringIntoViewMargin = opt.BringIntoViewMargin;
			} finally {
				// EndUpdate sits in finally, so the bracket is closed even if a property read or
				// base.Assign throws.
				EndUpdate();
			}
		}
		/// <summary>
		/// The theme change is passed to the controller first. Then the toolbox is refreshed
		/// through Do and the control's commands are invalidated so their state reflects the new
		/// theme.
		/// </summary>
		void OnThemeChanged() {
			Controller.OnThemeChanged();
			Diagram.Toolbox.Do(x => { x.Refresh(); });
			Diagram.Commands.InvalidateCommands();
		}
		float CoerceMinZoom(float value) {
			// The result is narrowed from double to float, like CoerceZoom, but this goes through
			// the base Controller rather than Diagram.Controller.
			return (float)Controller.CoerceMinZoom(value);
		}
		void PropertiesPanelVisibilityInternal() {
			// The control reapplies property-panel visibility from the current option value.
			Diagram.UpdatePropertyGridState();
		}
		void ToolboxVisibilityChangedInternal() {
			// The control reapplies toolbox visibility from the current option value.
			Diagram.UpdateToolboxState();
		}
		float CoerceMaxZoom(float value) {
			// Clamps the maximum zoom through the controller and narrows the result to float.
			return (float)Controller.CoerceMaxZoom(value);
		}
		void OnGridSizeChanged() {
		}
		void OnShowRulersChanged() {
			// Asks the control to recompute its viewport after the ruler visibility changes.
			Diagram.UpdateViewPort();
		}
	}
	/// <summary>
	/// Change-event arguments whose Is* flags compare Name against the exact strings the setters
	/// above pass. Renaming a property string in one place without the other silently makes its
	/// flag always false.
	/// </summary>
	public class DiagramViewOptionChangedEventArgs : BaseOptionChangedEventArgs {
		/// <summary>
		/// Plain ordinal string equality, so case and spelling must match the setter's literal
		/// exactly.
		/// </summary>
		public bool IsPageSizeChanged { get { return Name == "PageSize"; } }
		public bool IsLandscapeChanged { get { return Name == "Landscape"; } }
		public bool IsPaperKindChanged { get { return Name == "PaperKind"; } }
		public bool IsPageMarginChanged { get { return Name == "PageMargin"; } }
		public bool IsScrollMarginChanged { get { return Name == "ScrollMargin"; } }
		public bool IsFitToDrawingMarginChanged { get { return Name == "FitToDrawingMargin"; } }
		public bool IsBringIntoViewMarginChanged { get { return Name == "BringIntoViewMargin"; } }
		public bool IsZoomFactorChanged { get { return Name == "ZoomFactor"; } }
		public bool IsMinZoomFactorChanged { get { return Name == "MinZoomFactor"; } }
		public bool IsMaxZoomFactorChanged { get { return Name == "MaxZoomFactor"; } }
		public bool IsGridSizeChanged { get { return Name == "GridSize"; } }
		public bool IsMeasureUnitChanged { get { return Name == "MeasureUnit"; } }
		public bool IsThemeChanged { get { return Name == "Theme"; } }
		public bool IsCanvasSizeModeChanged { get { return Name == "CanvasSizeMode"; } }
		public bool IsPropertiesPanelVisibilityChanged { get { return Name == "PropertiesPanelVisibility"; } }
		public bool IsToolboxVisibilityChanged { get { return Name == "ToolboxVisibility"; } }
		public bool IsShowGridChanged { get { return Name == "ShowGrid"; } }
		public bool IsShowRulersChanged { get { return Name == "ShowRulers"; } }
		public bool IsShowPageBreaksChanged { get { return Name == "ShowPageBreaks"; } }
		/// <summary>
		/// True for changes raised by the TransparentRulerBackground setter, which passes this
		/// literal name.
		/// </summary>
		public bool IsTransparentRulerBackgroundChanged { get { return Name == "TransparentRulerBackground"; } }
		/// <summary>
		/// Passes the name and both values to the base class, which exposes them to handlers,
		/// including Name used by the flags above.
		/// </summary>
		public DiagramViewOptionChangedEventArgs(string name, object oldValue, object newValue) : base(name, oldValue, newValue) { }
	}
}
