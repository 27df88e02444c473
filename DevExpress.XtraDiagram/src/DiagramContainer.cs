/*
 * Represents a diagram item that holds child items, with optional header text, a container outline
 * shape and a set of flags that govern what its child items may do. Most property setters follow
 * one pattern: return early if the value is unchanged, store it, notify the controller or the
 * layout or interaction hooks as that property requires, then call OnPropertiesChanged. The core
 * diagram engine reaches the same state through the explicit IDiagramShapeBase and
 * IDiagramContainer members, which convert between platform types (RectangleF, Padding, Color) and
 * core types (Rect, ThicknessInfo, BrushInfo). CreateItemController is sealed and forwards to the
 * virtual CreateContainerController.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Extensions;
using DevExpress.XtraDiagram.Base;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Native;
using DevExpress.XtraDiagram.Paint;
using DevExpress.XtraDiagram.Utils;
using DevExpress.XtraDiagram.ViewInfo;
using DesignerSerializationVisibility = System.ComponentModel.DesignerSerializationVisibility;
namespace DevExpress.XtraDiagram {
	[ItemContentProperty("Header")]
	public class DiagramContainer : DiagramContainerBase, IDiagramContainer {
		/// <summary>
		/// Key under which HeaderChanged handlers are stored in the Events list; one static
		/// instance identifies the event for every container.
		/// </summary>
		static readonly object HeaderChangedEvent = new object();
		string _Header;
		bool _ShowHeader;
		/// <summary>
		/// The ItemsCan flags start as true, matching their DefaultValue(true) attributes.
		/// </summary>
		bool _ItemsCanRotate = true;
		/// <summary>
		/// Not initialized here, so it holds the enum's zero value until DragMode is set.
		/// </summary>
		ContainerDragMode _DragMode;
		ShapeGeometry _ShapeGeometry;
		/// <summary>
		/// Delegates to the four-float constructor with zero bounds; the field initializers below
		/// still run for every constructor.
		/// </summary>
		public DiagramContainer()
			: this(0f, 0f, 0f, 0f) {
		}
		public DiagramContainer(RectangleF bounds)
			: this(bounds.X, bounds.Y, bounds.Width, bounds.Height) {
		}
		/// <summary>
		/// Plain is the default shape, and ShouldSerializeShape compares against this same
		/// instance.
		/// </summary>
		ContainerShapeDescription _Shape = StandardContainers.Plain;
		Padding _HeaderPadding = new Padding(0, 0, 0, 0);
		bool _CanAddItems = true;
		bool _ItemsCanAttachConnectorBeginPoint = true;
		bool _ItemsCanAttachConnectorEndPoint = true;
		bool _ItemsCanSelect = true;
		bool _ItemsCanEdit = true;
		bool _ItemsCanMove = true;
		bool _ItemsCanResize = true;
		bool _ItemsCanSnapToOtherItems = true;
		bool _ItemsCanSnapToThisItem = true;
		bool _ItemsCanChangeParent = true;
		bool _ItemsCanCopyWithoutParent = true;
		bool _ItemsCanDeleteWithoutParent = true;
		/// <summary>
		/// Stays Empty until the core engine writes it through IDiagramShapeBase.EditorBounds.
		/// </summary>
		RectangleF _EditorBounds = RectangleF.Empty;
		public DiagramContainer(float x, float y, float width, float height)
			: base(x, y, width, height) {
		}
		/// <summary>
		/// Both width and height use the controller's ContainerMinSize.
		/// </summary>
		protected override SizeF DefaultMinSize {
			get { return new SizeF(DiagramItemController.ContainerMinSize, DiagramItemController.ContainerMinSize); }
		}
		/// <summary>
		/// Gets the list of a container s child shapes.
		/// </summary>
		/// <remarks>
		/// The list of child shapes enables you to
		/// add, remove, or iterate through a container s child shapes.
		/// </remarks>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual DiagramItemCollection Items {
			// Re-exposes the base collection with Content serialization, so the designer writes
			// out the child items themselves rather than a reference to the collection.
			get { return base.Items; }
		}
		/// <summary>
		/// Because this is sealed, the created controller is whatever CreateContainerController
		/// returns, whose type is DiagramContainerController.
		/// </summary>
		protected sealed override DiagramItemController CreateItemController() {
			return CreateContainerController();
		}
		protected virtual DiagramContainerController CreateContainerController() {
			return new DiagramContainerController(this);
		}
		protected internal new DiagramContainerController Controller {
			// The as cast yields null if the base controller is not a DiagramContainerController;
			// the HeaderPadding and ShowHeader setters dereference it without a check.
			get { return base.Controller as DiagramContainerController; }
		}
		internal override void OnPaintAppearanceInitialized() {
			base.OnPaintAppearanceInitialized();
			// Requests a layout pass once the paint appearance has been initialized.
			this.NotifyLayoutChanged();
		}
		protected override IDiagramItemView CreateView(DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
			// ShowHeader is read when the view is created, so the view reflects the header setting
			// at that moment.
			return ShapeUtils.CreateView(this, viewInfo, appearance, ShowHeader);
		}
		protected override Base.IDiagramItemDecorator CreateDecorator() {
			return new ContainerDecorator();
		}
		protected virtual bool ShouldSerializeContentBackground() {
			// Serialized only when the effective appearance has a non-empty content background;
			// ResetContentBackground sets it back to Color.Empty.
			return GetActualAppearance().ContentBackground != Color.Empty;
		}
		protected virtual void ResetContentBackground() {
			Appearance.ContentBackground = Color.Empty;
		}
		/// <summary>
		/// The core engine treats Header as this shape's text content.
		/// </summary>
		string IDiagramShapeBase.ContentBase { get { return Header; } }
		ShapeDescriptionBase IDiagramShapeBase.ShapeBase { get { return Shape; } }
		ShapeGeometry IDiagramShapeBase.ShapeGeometry {
			get { return ShapeGeometry; }
			set { ShapeGeometry = value; }
		}
		System.Windows.Rect IDiagramShapeBase.EditorBounds {
			get { return EditorBounds.ToCoreRect(); }
			set { EditorBounds = value.ToPlatformRect(); }
		}
		BrushInfo IDiagramContainer.ContentBackground {
			// Reads from the actual appearance but writes to Appearance, converting between
			// BrushInfo and Color in each direction.
			get { return GetActualAppearance().ContentBackground.ColorToBrush(); }
			set { Appearance.ContentBackground = value.BrushToColor(); }
		}
		ThicknessInfo IDiagramContainer.HeaderPadding {
			get { return HeaderPadding.ToThickness(); }
			set { HeaderPadding = value.ToPadding(); }
		}
		[DiagramCategory(DiagramCategory.Appearance), DevExpressXtraDiagramLocalizedDescription("DiagramContainerShape")]
		public virtual ContainerShapeDescription Shape {
			get { return _Shape; }
			set {
				// The controller may coerce the requested shape, and the change check uses the
				// coerced value. If coercion returns the current instance, nothing is updated or
				// raised.
				ContainerShapeDescription actualValue = IDiagramItemExtensions.Controller(this).CoerceShape(value);
				if(ReferenceEquals(_Shape, actualValue)) return;
				_Shape = actualValue;
				// UpdateShape runs before OnPropertiesChanged, so listeners see the shape already
				// applied.
				IDiagramItemExtensions.Controller(this).UpdateShape(true);
				OnPropertiesChanged();
			}
		}
		protected virtual bool ShouldSerializeShape() {
			// The comparison is by reference, so a different descriptor instance that looks like
			// Plain is still serialized.
			return !ReferenceEquals(Shape, StandardContainers.Plain);
		}
		protected virtual void ResetShape() {
			Shape = StandardContainers.Plain;
		}
		[DiagramCategory(DiagramCategory.Data), DevExpressXtraDiagramLocalizedDescription("DiagramContainerHeader"), DefaultValue(null)]
		public virtual string Header {
			get { return _Header; }
			set {
				// String equality compares contents. Null and "" differ, so changing null to ""
				// raises HeaderChanged.
				if(_Header == value) return;
				string prevValue = _Header;
				_Header = value;
				// Raised after the field is updated, so handlers reading Header see the new text.
				// The previous and new values are not passed on; handlers receive EventArgs.Empty.
				RaiseHeaderChanged(prevValue, _Header);
				this.NotifyLayoutChanged();
				OnPropertiesChanged();
			}
		}
		protected virtual void RaiseHeaderChanged(string prevValue, string newValue) {
			// The lookup returns null when no handler has been added, which the check below
			// handles.
			EventHandler handler = (EventHandler)Events[HeaderChangedEvent];
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		[DiagramCategory(DiagramCategory.Notifications)]
		public event EventHandler HeaderChanged {
			add { Events.AddHandler(HeaderChangedEvent, value); }
			remove { Events.RemoveHandler(HeaderChangedEvent, value); }
		}
		[DiagramCategory(DiagramCategory.Layout), DevExpressXtraDiagramLocalizedDescription("DiagramContainerHeaderPadding"), DefaultValue(typeof(Padding), "0,0,0,0")]
		public virtual Padding HeaderPadding {
			get { return _HeaderPadding; }
			set {
				if(_HeaderPadding == value) return;
				_HeaderPadding = value;
				// The controller reacts to the padding change before the general property
				// notification.
				Controller.OnPaddingChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Data), DefaultValue(false), DevExpressXtraDiagramLocalizedDescription("DiagramContainerShowHeader")]
		public virtual bool ShowHeader {
			get { return _ShowHeader; }
			set {
				if(_ShowHeader == value) return;
				_ShowHeader = value;
				// The controller is told about the visibility change before OnPropertiesChanged;
				// the view built by CreateView depends on this flag.
				Controller.OnShowHeaderChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(ContainerDragMode.ContentOnly), DevExpressXtraDiagramLocalizedDescription("DiagramContainerDragMode")]
		public virtual ContainerDragMode DragMode {
			get { return _DragMode; }
			set {
				if(_DragMode == value) return;
				_DragMode = value;
				// Unlike the resize, rotate and parent flags, DragMode and the flags like it raise
				// only the general property notification.
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerCanAddItems")]
		public virtual bool CanAddItems {
			get { return _CanAddItems; }
			set {
				if(_CanAddItems == value) return;
				_CanAddItems = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanAttachConnectorBeginPoint")]
		public virtual bool ItemsCanAttachConnectorBeginPoint {
			get { return _ItemsCanAttachConnectorBeginPoint; }
			set {
				if(_ItemsCanAttachConnectorBeginPoint == value) return;
				_ItemsCanAttachConnectorBeginPoint = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanAttachConnectorEndPoint")]
		public virtual bool ItemsCanAttachConnectorEndPoint {
			get { return _ItemsCanAttachConnectorEndPoint; }
			set {
				if(_ItemsCanAttachConnectorEndPoint == value) return;
				_ItemsCanAttachConnectorEndPoint = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanSelect")]
		public virtual bool ItemsCanSelect {
			get { return _ItemsCanSelect; }
			set {
				if(_ItemsCanSelect == value) return;
				_ItemsCanSelect = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanEdit")]
		public virtual bool ItemsCanEdit {
			get { return _ItemsCanEdit; }
			set {
				if(_ItemsCanEdit == value) return;
				_ItemsCanEdit = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanMove")]
		public virtual bool ItemsCanMove {
			get { return _ItemsCanMove; }
			set {
				if(_ItemsCanMove == value) return;
				_ItemsCanMove = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanResize")]
		public virtual bool ItemsCanResize {
			get { return _ItemsCanResize; }
			set {
				if(_ItemsCanResize == value) return;
				_ItemsCanResize = value;
				// Resize and rotate also raise an interaction change, beyond the general
				// notification.
				this.NotifyInteractionChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanRotate")]
		public virtual bool ItemsCanRotate {
			get { return _ItemsCanRotate; }
			set {
				if(_ItemsCanRotate == value) return;
				_ItemsCanRotate = value;
				this.NotifyInteractionChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanSnapToOtherItems")]
		public virtual bool ItemsCanSnapToOtherItems {
			get { return _ItemsCanSnapToOtherItems; }
			set {
				if(_ItemsCanSnapToOtherItems == value) return;
				_ItemsCanSnapToOtherItems = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanSnapToThisItem")]
		public virtual bool ItemsCanSnapToThisItem {
			get { return _ItemsCanSnapToThisItem; }
			set {
				if(_ItemsCanSnapToThisItem == value) return;
				_ItemsCanSnapToThisItem = value;
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanChangeParent")]
		public virtual bool ItemsCanChangeParent {
			get { return _ItemsCanChangeParent; }
			set {
				if(_ItemsCanChangeParent == value) return;
				_ItemsCanChangeParent = value;
				// ItemsCanChangeParent, ItemsCanCopyWithoutParent and ItemsCanDeleteWithoutParent
				// also refresh interaction and selection commands, because they affect which
				// operations apply to selected children.
				this.NotifyInteractionAndSelectionCommandsChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanCopyWithoutParent")]
		public virtual bool ItemsCanCopyWithoutParent {
			get { return _ItemsCanCopyWithoutParent; }
			set {
				if(_ItemsCanCopyWithoutParent == value) return;
				_ItemsCanCopyWithoutParent = value;
				this.NotifyInteractionAndSelectionCommandsChanged();
				OnPropertiesChanged();
			}
		}
		[DiagramCategory(DiagramCategory.Interaction), DefaultValue(true), DevExpressXtraDiagramLocalizedDescription("DiagramContainerItemsCanDeleteWithoutParent")]
		public virtual bool ItemsCanDeleteWithoutParent {
			get { return _ItemsCanDeleteWithoutParent; }
			set {
				if(_ItemsCanDeleteWithoutParent == value) return;
				_ItemsCanDeleteWithoutParent = value;
				this.NotifyInteractionAndSelectionCommandsChanged();
				OnPropertiesChanged();
			}
		}
		[Browsable(false), DevExpressXtraDiagramLocalizedDescription("DiagramContainerShapeGeometry")]
		public ShapeGeometry ShapeGeometry {
			get { return _ShapeGeometry; }
			// The setter is private and reachable through IDiagramShapeBase.ShapeGeometry; it
			// raises no notification.
			private set {
				if(ReferenceEquals(_ShapeGeometry, value)) return;
				_ShapeGeometry = value;
			}
		}
		[Browsable(false), DevExpressXtraDiagramLocalizedDescription("DiagramContainerEditorBounds")]
		public RectangleF EditorBounds {
			get { return _EditorBounds; }
			// Written through IDiagramShapeBase.EditorBounds after conversion from the core Rect;
			// no notification is raised.
			private set {
				if(_EditorBounds == value) return;
				_EditorBounds = value;
			}
		}
	}
}
