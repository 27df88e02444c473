/*
 * Defines the argument objects that the diagram control hands to its event handlers, plus an
 * adapter that lets core code subscribe to those events through interfaces. Most argument classes
 * are snapshots filled in by their constructors, and their settable properties are how a handler
 * passes an answer back to the code that raised the event. Several classes implement core
 * interfaces explicitly and forward each interface member to the matching public property, so both
 * views read and write the same storage. DiagramEvents wraps each core callback in an
 * EventHandler, attaches it to the control's event, and returns a Subscription holding a callback
 * that detaches that same wrapper. The drag argument classes hold a LazyArg for the data object
 * and only build it when Data is read.
 */
using DevExpress.Data;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraPrinting;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices.ComTypes;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace DevExpress.XtraDiagram {
	/// <summary>
	/// Carries no data of its own beyond EventArgs; it only signals that the selection changed.
	/// </summary>
	public class DiagramSelectionChangedEventArgs : EventArgs {
		public DiagramSelectionChangedEventArgs() : base() {
		}
	}
	/// <summary>
	/// MessageOrigin and Exception are fixed by the constructor, while Message, MessageAction and
	/// MessageIcon have public setters, so a handler can replace the text, the action and the icon.
	/// </summary>
	public class DiagramExceptionMessageEventArgs : EventArgs {
		public ExceptionMessageOrigin MessageOrigin { get; private set; }
		public Exception Exception { get; private set; }
		public string Message { get; set; }
		public ExceptionMessageAction MessageAction { get; set; }
		public MessageBoxIcon MessageIcon { get; set; }
		public DiagramExceptionMessageEventArgs(ExceptionMessageOrigin messageOrigin, Exception exception, string message, ExceptionMessageAction messageAction, MessageBoxIcon messageIcon) {
			MessageOrigin = messageOrigin;
			Exception = exception;
			Message = message;
			MessageAction = messageAction;
			MessageIcon = messageIcon;
		}
	}
	/// <summary>
	/// Inherits Cancel from CancelEventArgs, so a handler can stop the dialog; every other property
	/// is settable, so the handler can rewrite the dialog's filter, title, folder and source
	/// object.
	/// </summary>
	public class DiagramShowingOpenDialogEventArgs : CancelEventArgs {
		public string Filter { get; set; }
		public string Title { get; set; }
		public string InitialDirectory { get; set; }
		public object DocumentSourceToOpen { get; set; }
		public DiagramShowingOpenDialogEventArgs(string filter, string title, string initialDirectory, object documentSourceToOpen) {
			Filter = filter;
			Title = title;
			InitialDirectory = initialDirectory;
			DocumentSourceToOpen = documentSourceToOpen;
		}
	}
	/// <summary>
	/// Same shape as the document open dialog arguments, but the source object is named for an
	/// image rather than a document.
	/// </summary>
	public class DiagramShowingOpenImageDialogEventArgs : CancelEventArgs {
		public string Filter { get; set; }
		public string Title { get; set; }
		public string InitialDirectory { get; set; }
		public object ImageSourceToOpen { get; set; }
		public DiagramShowingOpenImageDialogEventArgs(string filter, string title, string initialDirectory, object imageSourceToOpen) {
			Filter = filter;
			Title = title;
			InitialDirectory = initialDirectory;
			ImageSourceToOpen = imageSourceToOpen;
		}
	}
	/// <summary>
	/// Adds a default file name and a filter index to the usual dialog settings; FilterIndex is a
	/// plain int with no range check in this class.
	/// </summary>
	public class DiagramShowingSaveDialogEventArgs : CancelEventArgs {
		public string Filter { get; set; }
		public string Title { get; set; }
		public string InitialDirectory { get; set; }
		public string DefaultFileName { get; set; }
		public object DocumentSourceToSave { get; set; }
		public int FilterIndex { get; set; }
		public DiagramShowingSaveDialogEventArgs(string filter, string title, string initialDirectory, string defaultFileName, object documentSourceToSave, int filterIndex) {
			Filter = filter;
			Title = title;
			InitialDirectory = initialDirectory;
			DefaultFileName = defaultFileName;
			DocumentSourceToSave = documentSourceToSave;
			FilterIndex = filterIndex;
		}
	}
	/// <summary>
	/// HandleEventArgs supplies a Handled flag, which a handler can set to report that it saved the
	/// document itself; DocumentSource is read-only here.
	/// </summary>
	public class DiagramCustomSaveDocumentEventArgs : HandleEventArgs {
		public object DocumentSource { get; private set; }
		public DiagramCustomSaveDocumentEventArgs(object documentSource) {
			DocumentSource = documentSource;
		}
	}
	/// <summary>
	/// The load counterpart of the custom save arguments, with the same read-only DocumentSource
	/// and the inherited Handled flag.
	/// </summary>
	public class DiagramCustomLoadDocumentEventArgs : HandleEventArgs {
		public object DocumentSource { get; private set; }
		public DiagramCustomLoadDocumentEventArgs(object documentSource) {
			DocumentSource = documentSource;
		}
	}
	/// <summary>
	/// Item and ImageData are fixed, while ImageSource is settable, so a handler can supply the
	/// image to use; Cancel comes from CancelEventArgs.
	/// </summary>
	public class DiagramCustomLoadImageEventArgs : CancelEventArgs, IDiagramCustomLoadImageEventArgs {
		public IDiagramImage Item { get; private set; }
		public object ImageData { get; private set; }
		public object ImageSource { get; set; }
		/// <summary>
		/// Internal, so outside code can reach the transaction only through the explicit interface
		/// getter below, which has no setter.
		/// </summary>
		internal ITransactionBase RootTransaction { get; set; }
		public DiagramCustomLoadImageEventArgs(IDiagramImage item, object imageData, object imageSource, ITransactionBase rootTransaction) {
			Item = item;
			ImageData = imageData;
			ImageSource = imageSource;
			RootTransaction = rootTransaction;
		}
		/// <summary>
		/// Each explicit member forwards to the public property, so a value set through the
		/// interface (for example ImageSource) is the same value the public property returns.
		/// </summary>
		IDiagramImage IDiagramCustomLoadImageEventArgs.Item { get { return Item; } }
		object IDiagramCustomLoadImageEventArgs.ImageData { get { return ImageData; } }
		object IDiagramCustomLoadImageEventArgs.ImageSource { get { return ImageSource; } set { ImageSource = value; } }
		ITransactionBase IDiagramCustomLoadImageEventArgs.RootTransaction { get { return RootTransaction; } }
	}
	/// <summary>
	/// Adapts the control's typed events to the Action-based subscriptions the core IDiagramEvents
	/// interface expects.
	/// </summary>
	class DiagramEvents : IDiagramEvents {
		/// <summary>
		/// The control whose events are wrapped; set only in the constructor.
		/// </summary>
		readonly DiagramControl diagram;
		/// <summary>
		/// The wrapper is stored in a local so the removal lambda detaches exactly that delegate
		/// instance; building a new lambda inside the removal would not match the attached one and
		/// would leave the handler attached. The sender is dropped and only the arguments reach the
		/// core handler.
		/// </summary>
		Subscription IDiagramEvents.SubscribeCustomLoadImage(Action<IDiagramCustomLoadImageEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomLoadImageEventArgs>((o, e) => handler(e));
			diagram.CustomLoadImage += actualHandler;
			return new Subscription(() => diagram.CustomLoadImage -= actualHandler);
		}
		/// <summary>
		/// Same wrap, attach and detach pattern; the loaded document's Version reaches the core
		/// handler through the explicit interface getter.
		/// </summary>
		Subscription IDiagramEvents.SubscribeDocumentLoaded(Action<IDiagramDocumentLoadedEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramDocumentLoadedEventArgs>((o, e) => handler(e));
			diagram.DocumentLoaded += actualHandler;
			return new Subscription(() => diagram.DocumentLoaded -= actualHandler);
		}
		/// <summary>
		/// Because the arguments implement Cancel explicitly, a core handler that cancels through
		/// the interface sets the inherited CancelEventArgs.Cancel seen by the control.
		/// </summary>
		Subscription IDiagramEvents.SubscribeShowingEditor(Action<IDiagramShowingEditorEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramShowingEditorEventArgs>((o, e) => handler(e));
			diagram.ShowingEditor += actualHandler;
			return new Subscription(() => diagram.ShowingEditor -= actualHandler);
		}
		/// <summary>
		/// The core handler sees Item through ToCoreItem, which is called again on each read of the
		/// interface property.
		/// </summary>
		Subscription IDiagramEvents.SubscribeItemsChanged(Action<IDiagramItemsChangedEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramItemsChangedEventArgs>((o, e) => handler(e));
			diagram.ItemsChanged += actualHandler;
			return new Subscription(() => diagram.ItemsChanged -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeCustomItemAdorners(Action<IDiagramCustomItemAdornersEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomItemAdornersEventArgs>((o, e) => handler(e));
			diagram.CustomItemAdorners += actualHandler;
			return new Subscription(() => diagram.CustomItemAdorners -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeCustomMouseMoveFeedback(Action<IDiagramCustomMouseMoveFeedbackEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomMouseMoveFeedbackEventArgs>((o, e) => handler(e));
			diagram.CustomMouseMoveFeedback += actualHandler;
			return new Subscription(() => diagram.CustomMouseMoveFeedback -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeContainerShowHeaderChanged(Action<IDiagramContainerShowHeaderChangedEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramContainerShowHeaderChangedEventArgs>((o, e) => handler(e));
			diagram.ContainerShowHeaderChanged += actualHandler;
			return new Subscription(() => diagram.ContainerShowHeaderChanged -= actualHandler);
		}
		/// <summary>
		/// Every Subscribe method below repeats the same pattern: each call creates its own
		/// wrapper, so subscribing one handler twice attaches two wrappers, and each Subscription
		/// detaches only its own.
		/// </summary>
		Subscription IDiagramEvents.SubscribeHasChangesChangedInternal(Action<IDiagramHasChangesChangedInternalEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramHasChangesChangedInternalEventArgs>((o, e) => handler(e));
			diagram.HasChangesChangedInternal += actualHandler;
			return new Subscription(() => diagram.HasChangesChangedInternal -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeCustomGetCollapseButtonState(Action<IDiagramCustomGetCollapseButtonStateEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomGetCollapseButtonStateEventArgs>((o, e) => handler(e));
			diagram.CustomGetCollapseButtonState += actualHandler;
			return new Subscription(() => diagram.CustomGetCollapseButtonState -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeSubordinatesHiding(Action<IDiagramSubordinatesHidingEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramSubordinatesHidingEventArgs>((o, e) => handler(e));
			diagram.SubordinatesHiding += actualHandler;
			return new Subscription(() => diagram.SubordinatesHiding -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeSubordinatesHidden(Action<IDiagramSubordinatesHiddenEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramSubordinatesHiddenEventArgs>((o, e) => handler(e));
			diagram.SubordinatesHidden += actualHandler;
			return new Subscription(() => diagram.SubordinatesHidden -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeSubordinatesShowing(Action<IDiagramSubordinatesShowingEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramSubordinatesShowingEventArgs>((o, e) => handler(e));
			diagram.SubordinatesShowing += actualHandler;
			return new Subscription(() => diagram.SubordinatesShowing -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeSubordinatesShown(Action<IDiagramSubordinatesShownEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramSubordinatesShownEventArgs>((o, e) => handler(e));
			diagram.SubordinatesShown += actualHandler;
			return new Subscription(() => diagram.SubordinatesShown -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeCustomGetSerializableItemProperties(Action<IDiagramCustomGetSerializableItemPropertiesEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomGetSerializableItemPropertiesEventArgs>((o, e) => handler(e));
			diagram.CustomGetSerializableItemProperties += actualHandler;
			return new Subscription(() => diagram.CustomGetSerializableItemProperties -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeCustomGetEditableItemPropertiesCacheKey(Action<IDiagramCustomGetEditableItemPropertiesCacheKeyEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomGetEditableItemPropertiesCacheKeyEventArgs>((o, e) => handler(e));
			diagram.CustomGetEditableItemPropertiesCacheKey += actualHandler;
			return new Subscription(() => diagram.CustomGetEditableItemPropertiesCacheKey -= actualHandler);
		}
		Subscription IDiagramEvents.SubscribeCustomGetEditableItemProperties(Action<IDiagramCustomGetEditableItemPropertiesEventArgs> handler)
		{
			var actualHandler = new EventHandler<DiagramCustomGetEditableItemPropertiesEventArgs>((o, e) => handler(e));
			diagram.CustomGetEditableItemProperties += actualHandler;
			return new Subscription(() => diagram.CustomGetEditableItemProperties -= actualHandler);
		}
		/// <summary>
		/// Stores the control without a null check, so a null control fails with a
		/// NullReferenceException only when a Subscribe method first touches its events.
		/// </summary>
		public DiagramEvents(DiagramControl diagram)
		{
			this.diagram = diagram;
		}
	}
	/// <summary>
	/// Holds the Version reported for the loaded document; it cannot be changed after construction.
	/// </summary>
	public class DiagramDocumentLoadedEventArgs : EventArgs, IDiagramDocumentLoadedEventArgs {
		public Version Version { get; private set; }
		public DiagramDocumentLoadedEventArgs(Version version) {
			Version = version;
		}
		Version IDiagramDocumentLoadedEventArgs.Version { get { return Version; } }
	}
	/// <summary>
	/// Lets a handler inspect the item about to enter editing and cancel it through the inherited
	/// Cancel flag.
	/// </summary>
	public class DiagramShowingEditorEventArgs : CancelEventArgs, IDiagramShowingEditorEventArgs {
		public DiagramItem Item { get; private set; }
		public DiagramShowingEditorEventArgs(DiagramItem item) {
			Item = item;
		}
		/// <summary>
		/// Converts the item on each read through ToCoreItem rather than caching a converted value.
		/// </summary>
		IDiagramItem IDiagramShowingEditorEventArgs.Item { get { return Item.ToCoreItem(); } }
		bool IDiagramShowingEditorEventArgs.Cancel { get { return Cancel; } set { Cancel = value; } }
	}
	/// <summary>
	/// Item, ValueChanged and OldValue are fixed, but NewValue is settable; ValueChanged is not
	/// recomputed when a handler changes NewValue.
	/// </summary>
	public class DiagramClosedEditorEventArgs : EventArgs {
		public DiagramItem Item { get; private set; }
		public bool ValueChanged { get; private set; }
		public string OldValue { get; private set; }
		public string NewValue { get; set; }
		public DiagramClosedEditorEventArgs(DiagramItem item, bool valueChanged, string oldValue, string newValue) {
			Item = item;
			ValueChanged = valueChanged;
			OldValue = oldValue;
			NewValue = newValue;
		}
	}
	/// <summary>
	/// Reports a content change with old and new text and the kind of action; all properties are
	/// read-only.
	/// </summary>
	public class DiagramItemContentChangedEventArgs : EventArgs {
		public DiagramItem Item { get; private set; }
		public string OldValue { get; private set; }
		public string NewValue { get; private set; }
		public ActionType ActionType { get; private set; }
		public DiagramItemContentChangedEventArgs(DiagramItem item, string oldValue, string newValue, ActionType actionType) {
			Item = item;
			OldValue = oldValue;
			NewValue = newValue;
			ActionType = actionType;
		}
	}
	/// <summary>
	/// Pairs the changed item with the ItemsChangedAction; both are read-only.
	/// </summary>
	public class DiagramItemsChangedEventArgs : EventArgs, IDiagramItemsChangedEventArgs {
		public DiagramItem Item { get; private set; }
		public ItemsChangedAction Action { get; private set; }
		public DiagramItemsChangedEventArgs(DiagramItem item, ItemsChangedAction action) : base() {
			Item = item;
			Action = action;
		}
		/// <summary>
		/// The interface view returns the item converted by ToCoreItem, while the public property
		/// returns the control-level item itself.
		/// </summary>
		IDiagramItem IDiagramItemsChangedEventArgs.Item { get { return Item.ToCoreItem(); } }
		ItemsChangedAction IDiagramItemsChangedEventArgs.Action { get { return Action; } }
	}
	/// <summary>
	/// ItemType and ItemUsage are fixed, while Item is settable, so a handler can supply or replace
	/// the instance to be created.
	/// </summary>
	public class DiagramItemCreatingEventArgs : EventArgs {
		public Type ItemType { get; private set; }
		public ItemUsage ItemUsage { get; private set; }
		public DiagramItem Item { get; set; }
		public DiagramItemCreatingEventArgs(Type itemType, ItemUsage itemUsage, DiagramItem item) {
			ItemType = itemType;
			ItemUsage = itemUsage;
			Item = item;
		}
	}
	/// <summary>
	/// Gives the new item and its usage to a handler; neither can be replaced, but the item object
	/// itself can be modified.
	/// </summary>
	public class DiagramItemInitializingEventArgs : EventArgs {
		public DiagramItem Item { get; private set; }
		public ItemUsage ItemUsage { get; private set; }
		public DiagramItemInitializingEventArgs(DiagramItem item, ItemUsage itemUsage) {
			Item = item;
			ItemUsage = itemUsage;
		}
	}
	/// <summary>
	/// Inherits Cancel, so a handler can stop the item from being added under Parent.
	/// </summary>
	public class DiagramAddingNewItemEventArgs : CancelEventArgs {
		public DiagramItem Item { get; private set; }
		public DiagramItem Parent { get; private set; }
		public DiagramAddingNewItemEventArgs(DiagramItem item, DiagramItem parent) {
			Item = item;
			Parent = parent;
		}
	}
	/// <summary>
	/// The constructor stores the caller's list reference without copying it, so the handler and
	/// the caller see the same list.
	/// </summary>
	public class DiagramDeletingItemsEventArgs : CancelEventArgs {
		public IList<DiagramItem> Items { get; private set; }
		public DiagramDeletingItemsEventArgs(IList<DiagramItem> items) {
			Items = items;
		}
	}
	/// <summary>
	/// LayoutKind is nullable and stays null when the caller passes no layout kind.
	/// </summary>
	public class DiagramRelayoutItemsCompletedEventArgs : EventArgs {
		public ReadOnlyCollection<DiagramItem> AffectedItems { get; private set; }
		public DiagramLayoutKind? LayoutKind { get; private set; }
		public DiagramRelayoutItemsCompletedEventArgs(ReadOnlyCollection<DiagramItem> affectedItems, DiagramLayoutKind? layoutKind) {
			AffectedItems = affectedItems;
			LayoutKind = layoutKind;
		}
	}
	/// <summary>
	/// Holds the canvas bounds before and after the change as RectangleF values.
	/// </summary>
	public class DiagramCanvasBoundsChangedEventArgs : EventArgs {
		public RectangleF OldBounds { get; private set; }
		public RectangleF NewBounds { get; private set; }
		public DiagramCanvasBoundsChangedEventArgs(RectangleF oldBounds, RectangleF newBounds) {
			OldBounds = oldBounds;
			NewBounds = newBounds;
		}
	}
	/// <summary>
	/// Cursor starts as the constructor's value and is settable, so a handler can replace the
	/// cursor chosen for DiagramPoint and HitInfo.
	/// </summary>
	public class DiagramCustomCursorEventArgs : EventArgs {
		public PointFloat DiagramPoint { get; private set; }
		public DiagramHitInfo HitInfo { get; private set; }
		public Cursor Cursor { get; set; }
		public DiagramCustomCursorEventArgs(PointFloat diagramPoint, DiagramHitInfo hitInfo, Cursor cursor) {
			DiagramPoint = diagramPoint;
			HitInfo = hitInfo;
			Cursor = cursor;
		}
	}
	/// <summary>
	/// The handler sets Handled and Result to decide the drag outcome itself; the data object is
	/// built only when Data is read.
	/// </summary>
	public class DiagramCustomItemDragEventArgs : HandleEventArgs {
		/// <summary>
		/// Invoked on every read of Data, and each result is converted again by
		/// ToPlatformDataObject, because nothing here caches it.
		/// </summary>
		readonly LazyArg<System.Runtime.InteropServices.ComTypes.IDataObject> data;
		public DiagramItem SourceItem { get; private set; }
		public PointFloat SourceItemPoint { get; private set; }
		public ReadOnlyCollection<DiagramItem> Items { get; private set; }
		public System.Windows.Forms.IDataObject Data { get { return data.Invoke().ToPlatformDataObject(); } }
		/// <summary>
		/// Settable, starting from the constructor's value, so a handler can report which drag
		/// effect applies.
		/// </summary>
		public DragDropEffects Result { get; set; }
		public DiagramCustomItemDragEventArgs(DiagramItem sourceItem, PointFloat sourceItemPoint, ReadOnlyCollection<DiagramItem> items, LazyArg<System.Runtime.InteropServices.ComTypes.IDataObject> data, DragDropEffects result) : base() {
			SourceItem = sourceItem;
			SourceItemPoint = sourceItemPoint;
			Items = items;
			this.data = data;
			Result = result;
		}
	}
	/// <summary>
	/// Asynchronous form of the custom drag arguments: it has no Handled flag, and a handler
	/// supplies a Task through Result that yields the final effects.
	/// </summary>
	public class DiagramCustomItemDragAsyncEventArgs : EventArgs {
		readonly LazyArg<System.Runtime.InteropServices.ComTypes.IDataObject> data;
		public DiagramItem SourceItem { get; private set; }
		public PointFloat SourceItemPoint { get; private set; }
		public ReadOnlyCollection<DiagramItem> Items { get; private set; }
		public DragDropEffects AllowedEffects { get; private set; }
		public System.Windows.Forms.IDataObject Data { get { return data.Invoke().ToPlatformDataObject(); } }
		/// <summary>
		/// The query-continue and give-feedback handlers are passed through unchanged for the
		/// handler to use while it runs the drag.
		/// </summary>
		public QueryContinueDragEventHandler QueryContinueDragHandler { get; private set; }
		public GiveFeedbackEventHandler GiveFeedbackHandler { get; private set; }
		public Task<DragDropEffects> Result { get; set; }
		public DiagramCustomItemDragAsyncEventArgs(DiagramItem sourceItem, PointFloat sourceItemPoint, ReadOnlyCollection<DiagramItem> items, DragDropEffects allowedEffects, LazyArg<System.Runtime.InteropServices.ComTypes.IDataObject> data, QueryContinueDragEventHandler queryContinueDragHandler, GiveFeedbackEventHandler giveFeedbackHandler, Task<DragDropEffects> result) : base() {
			SourceItem = sourceItem;
			SourceItemPoint = sourceItemPoint;
			Items = items;
			AllowedEffects = allowedEffects;
			this.data = data;
			QueryContinueDragHandler = queryContinueDragHandler;
			GiveFeedbackHandler = giveFeedbackHandler;
			Result = result;
		}
	}
	/// <summary>
	/// Reports the end of a drag: the items, whether it was canceled, and the final effect, all
	/// read-only; Handled comes from HandleEventArgs.
	/// </summary>
	public class DiagramCustomItemDragResultEventArgs : HandleEventArgs {
		public ReadOnlyCollection<DiagramItem> Items { get; private set; }
		public bool Canceled { get; private set; }
		public DragDropEffects Result { get; private set; }
		public DiagramCustomItemDragResultEventArgs(ReadOnlyCollection<DiagramItem> items, bool canceled, DragDropEffects result) {
			Items = items;
			Canceled = canceled;
			Result = result;
		}
	}
	/// <summary>
	/// KeyStates and IsCancellationRequested are fixed, while Action is settable, so a handler
	/// decides whether the drag continues, drops or cancels.
	/// </summary>
	public class DiagramCustomItemQueryContinueDragEventArgs : EventArgs {
		public ReadOnlyCollection<DiagramItem> Items { get; private set; }
		public DragDropKeyState KeyStates { get; private set; }
		public bool IsCancellationRequested { get; private set; }
		public DragAction Action { get; set; }
		public DiagramCustomItemQueryContinueDragEventArgs(ReadOnlyCollection<DiagramItem> items, DragDropKeyState keyStates, bool isCancellationRequested, DragAction action) {
			Items = items;
			KeyStates = keyStates;
			IsCancellationRequested = isCancellationRequested;
			Action = action;
		}
	}
	/// <summary>
	/// Effects is fixed, while Cursor starts from the constructor's value and can be replaced by a
	/// handler to change the drag feedback.
	/// </summary>
	public class DiagramCustomItemGiveFeedbackEventArgs : EventArgs {
		public ReadOnlyCollection<DiagramItem> Items { get; private set; }
		public DragDropEffects Effects { get; private set; }
		public DragDropCursor Cursor { get; set; }
		public DiagramCustomItemGiveFeedbackEventArgs(ReadOnlyCollection<DiagramItem> items, DragDropEffects effects, DragDropCursor cursor) {
			Items = items;
			Effects = effects;
			Cursor = cursor;
		}
	}
}
