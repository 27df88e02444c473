/*
 * Shows a text editor control over a diagram item so its text can be edited in place, and keeps
 * that editor sized, styled and placed as the text, zoom and scroll change. The adorner creates
 * the nested controller in its constructor, which shows the editor at once, and closes it in
 * Destroy. Bounds and scroll changes on the adorner are passed on to the controller. The
 * controller measures the text to a best size. That size both widens the adorner's display bounds
 * and sets the editor control's bounds, clip region, font and text rectangle. The controller also
 * serves as the IInplaceEditorAdorner model for text, clipboard and undo operations.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Native;
using DevExpress.XtraEditors;
using DevExpress.XtraDiagram.ViewInfo;
using DevExpress.XtraDiagram.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram.Paint;
using DevExpress.Diagram.Core.Native;

namespace DevExpress.XtraDiagram.Adorners {
	public class DiagramInplaceEditorAdorner : DiagramItemAdornerBase, IAdorner<IInplaceEditorAdorner> {
		/// <summary>
		/// Inset in pixels of the editor control inside the adorner's display bounds, applied on
		/// each side; see CalcDiagramEditorBounds.
		/// </summary>
		internal const int DiagramEditorBoundsMargin = 1;
		/// <summary>
		/// Period in milliseconds of the timer that makes the diagram re-evaluate its commands
		/// while the editor is open.
		/// </summary>
		internal const int UpdateCommandsInterval = 50;
		protected readonly DiagramInplaceEditController InplaceEditController;
		DiagramControl Diagram {
			get {
				return (DiagramControl)Item.GetRootDiagram();
			}
		}
		public DiagramInplaceEditorAdorner(DiagramItem item, IAdornerController controller)
			: base(item, controller) {
			// The controller is created and shown during construction, so the editor is on screen
			// as soon as the adorner exists; Destroy closes it before the base cleanup runs.
			this.InplaceEditController = CreateInplaceEditController();
			this.InplaceEditController.ShowEditor();
		}
		protected virtual DiagramInplaceEditController CreateInplaceEditController() {
			return new DiagramInplaceEditController((DiagramControl)Item.GetRootDiagram(), this);
		}
		protected override void Destroy()
		{
			this.InplaceEditController.CloseEditor();
			base.Destroy();
		}
		protected override void OnLogicalBoundsChanged(System.Windows.Rect oldBounds) {
			// Any move or resize of the item re-measures the text and re-places the editor.
			InplaceEditController.UpdateEditorDimensions();
		}
		protected internal override void UpdateScrollInfo() {
			base.UpdateScrollInfo();
			// Scroll changes re-measure the text only when the zoom factor has changed; see the
			// controller's UpdateScrollInfo.
			InplaceEditController.UpdateScrollInfo();
		}
		protected override RectangleF CalcAdornerDisplayBounds() {
			RectangleF result = base.CalcAdornerDisplayBounds();
			// The controller enlarges or shifts the base bounds to fit the measured text plus the
			// item's padding.
			return InplaceEditController.CalcActualDisplayBounds(result);
		}
		public override void Draw(GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
			DiagramInplaceEditorAdornerObjectInfoArgs drawArgs = new DiagramInplaceEditorAdornerObjectInfoArgs();
			drawArgs.Cache = cache;
			drawArgs.Initialize(ViewInfo, ViewInfo.DefaultAppearances, this);
			DrawEditSurface(drawArgs);
		}
		/// <summary>
		/// Fills the surface with the back color and draws a solid frame in the alternative border
		/// color. It then overlays a dashed frame in the border color, so the gaps between the
		/// dashes show the alternative color beneath.
		/// </summary>
		static void DrawEditSurface(DiagramInplaceEditorAdornerObjectInfoArgs drawArgs) {
			drawArgs.Graphics.FillRectangle(drawArgs.Cache.GetSolidBrush(drawArgs.BackColor), drawArgs.DisplayBounds);
			drawArgs.Graphics.DrawRectangle(drawArgs.Cache.GetPen(drawArgs.BorderAlternativeColor), drawArgs.DisplayBounds.X, drawArgs.DisplayBounds.Y, drawArgs.DisplayBounds.Width, drawArgs.DisplayBounds.Height);
			using(var borderPen = GetBorderPen(drawArgs)) {
				drawArgs.Graphics.DrawRectangle(borderPen, drawArgs.DisplayBounds.X, drawArgs.DisplayBounds.Y, drawArgs.DisplayBounds.Width, drawArgs.DisplayBounds.Height);
			}
		}
		/// <summary>
		/// Returns a new pen that the caller must dispose; the dash pattern is 2 units on and 2
		/// off, scaled by the pen width.
		/// </summary>
		static System.Drawing.Pen GetBorderPen(DiagramInplaceEditorAdornerObjectInfoArgs drawArgs) {
			System.Drawing.Pen pen = new System.Drawing.Pen(drawArgs.BorderColor);
			pen.DashPattern = new float[] { 2, 2 };
			return pen;
		}
		IInplaceEditorAdorner IAdorner<IInplaceEditorAdorner>.Model { get { return InplaceEditController; } }
		/// <summary>
		/// Owns the editor control for the adorner's lifetime. ShowEditor must run before any
		/// member that touches the editor, and CloseEditor disposes the editor and sets the field
		/// back to null.
		/// </summary>
		protected class DiagramInplaceEditController : IInplaceEditorAdorner {
			DiagramMaskBox edit;
			readonly DiagramControl diagram;
			readonly DiagramInplaceEditorAdorner adorner;
			/// <summary>
			/// Size of the current text as measured by CalcDiagramEditorBestSize;
			/// bestTextSizeZoomFactor records the zoom it was measured at and is null until the
			/// first measurement.
			/// </summary>
			SizeF bestTextSize;
			Font editorFont;
			float? bestTextSizeZoomFactor;
			bool IsEditorVisible { get { return edit != null && edit.Visible; } }
			private DiagramItem EditItem {
				get {
					return adorner.Item; }
			}
			/// <summary>
			/// Ticks every UpdateCommandsInterval milliseconds from construction until CloseEditor,
			/// so command states are refreshed while the text changes.
			/// </summary>
			Timer invalidateCommandsTimer = new Timer();
			public DiagramInplaceEditController(DiagramControl diagram, DiagramInplaceEditorAdorner adorner) {
				this.diagram = diagram;
				this.adorner = adorner;
				invalidateCommandsTimer.Tick += (o, e) =>
				{
					// Once the diagram is disposed, the timer stops itself instead of touching the
					// diagram.
					if(diagram.IsDisposed)
					{
						invalidateCommandsTimer.Stop();
						return;
					}
					diagram.Commands.InvalidateCommands(); 
				};
				invalidateCommandsTimer.Interval = UpdateCommandsInterval;
				invalidateCommandsTimer.Start();
			}
			protected internal virtual void ShowEditor() {
				this.edit = diagram.CreateDiagramEditor();
				// Styling, sizing and loading the text run before the handlers below are attached,
				// so the initial text load reaches none of them.
				this.UpdateEditor(true);
				edit.EditTextChanged += OnEditTextChanged;
				edit.KeyDown += OnEditKeyDown;
				edit.MouseWheel += OnEditMouseWheel;
				diagram.Controls.Add(edit);
				edit.Visible = true;
				Form diagramForm = diagram.FindForm();
				// For a focusable popup form that disallows focus, deactivation is suppressed only
				// around the Focus call and is switched off again right after it.
				if(diagramForm is IFocusablePopupForm && !(diagramForm as IFocusablePopupForm).AllowFocus) {
					XtraForm.SuppressDeactivation = true;
				}
				this.edit.Focus();
				XtraForm.SuppressDeactivation = false;
			}
			/// <summary>
			/// Stops the timer and detaches the handlers before disposing the editor. Focus is
			/// handed back to the diagram before the editor is disposed. The last font created for
			/// the editor is disposed too.
			/// </summary>
			public virtual void CloseEditor() {
				this.invalidateCommandsTimer.Stop();
				this.edit.EditTextChanged -= OnEditTextChanged;
				this.edit.KeyDown -= OnEditKeyDown;
				this.edit.MouseWheel -= OnEditMouseWheel;
				this.diagram.Focus();
				this.edit.Dispose();
				this.edit = null;
				this.editorFont.Do(x => x.Dispose());
				this.editorFont = null;
			}
			protected virtual void UpdateEditor(bool allowReset) {
				DiagramAppearanceObject appearance = EditItem.PaintAppearance; 
				Color editorBackColor = diagram.DiagramViewInfo.DefaultAppearances.GetEditorBackColor();
				if(editorBackColor == Color.Empty)
					editorBackColor = SystemColors.Window;
				// Alpha is forced to 255, so an editor color with alpha 128 is drawn fully opaque;
				// the fore color below gets the same treatment.
				editorBackColor = Color.FromArgb(255, editorBackColor);
				Color editorForeColor = diagram.DiagramViewInfo.DefaultAppearances.GetEditTextForeColor(EditItem);
				if(editorForeColor == Color.Empty)
					editorForeColor = SystemColors.WindowText;
				editorForeColor = Color.FromArgb(255, editorForeColor);
				edit.RightToLeft = this.diagram.DiagramViewInfo.RightToLeft ? RightToLeft.Yes : RightToLeft.No;
				edit.TabStop = false;
				edit.CausesValidation = false;
				if(allowReset) {
					// Reset and select-all run only on the first show, when allowReset is true.
					edit.Reset();
					edit.MaskBoxSelectAll();
				}
				edit.BackColor = editorBackColor;
				edit.ForeColor = editorForeColor;
				UpdateEditorDimensions();
				edit.CreateControl();
				// The text is loaded last and Modified is then cleared, so the loaded value does
				// not count as a user edit.
				edit.EditValue = EditItem.GetTextPropertyValue();
				edit.Modified = false;
			}
			public virtual void UpdateScrollInfo() {
				// For example, if the text was measured at zoom 1.0 and the zoom is still 1.0,
				// only the bounds and font are refreshed; at zoom 1.5 the text is measured again
				// first. The tolerance is 1e-10.
				bool sizeChanged = !bestTextSizeZoomFactor.HasValue 
					|| !MathHelper.AreEqual(bestTextSizeZoomFactor.Value, diagram.OptionsView.ZoomFactor, 1e-10);
				UpdateEditorDimensions(sizeChanged);
			}
			protected virtual void OnEditTextChanged(object sender, EventArgs e) {
				UpdateEditorDimensions();
			}
			/// <summary>
			/// Measures first unless told not to, then derives the editor bounds from the adorner's
			/// rounded display bounds. These bounds are shifted by the view's content location into
			/// control coordinates.
			/// </summary>
			public virtual void UpdateEditorDimensions(bool updateBestTextSize = true) {
				if(updateBestTextSize)
					UpdateBestTextSize();
				var adornerBounds = adorner.DisplayBounds.RoundToRectangle();
				var actualEditorBounds = CalcDiagramEditorBounds(adornerBounds).OffsetRect(diagram.DiagramViewInfo.ContentLocation);
				// Bounds are set, and the adorner notified through OnChanged, only when they
				// differ from the current ones.
				if(edit.Bounds != actualEditorBounds) {
					edit.Bounds = actualEditorBounds;
					this.adorner.OnChanged();
				}
				// The visible region is clipped to the view's content rectangle, so the editor
				// does not show outside it.
				edit.SetRegion(CalcDiagramEditorClipRect(actualEditorBounds));
				// A new font is created for each update, so the one it replaces is disposed.
				Font prevFont = editorFont;
				edit.Font = editorFont = GetDiagramEditorFont();
				prevFont.Do(x => x.Dispose());
				edit.TextAlign = this.EditItem.Appearance.HAlignment.ToHorizontalAlignment();
				// The text rectangle depends on the measured text height and the item's vertical
				// alignment.
				edit.SetTextRect(CalcDiagramEditorTextRect(actualEditorBounds.Size).RoundToRectangle());
			}
			void UpdateBestTextSize() {
				// Measures the current editor text and records the zoom used, for the comparison
				// in UpdateScrollInfo.
				this.bestTextSize = CalcDiagramEditorBestSize(edit.MaskBoxText);
				this.bestTextSizeZoomFactor = diagram.OptionsView.ZoomFactor;
			}
			/// <summary>
			/// Returns a new font scaled by the view zoom; callers own the font and must dispose
			/// it.
			/// </summary>
			Font GetDiagramEditorFont() {
				DiagramAppearanceObject appearance = EditItem.PaintAppearance;
				return FontUtils.CreateFont(appearance, diagram.DiagramViewInfo.ZoomFactor);
			}
			/// <summary>
			/// Measures the text within the space available to the item, using a temporary font
			/// that is disposed afterward. The result is rounded up to whole pixels, so 52.3 × 14.1
			/// becomes 53 × 15.
			/// </summary>
			protected virtual Size CalcDiagramEditorBestSize(string editValue) {
				using(var font = GetDiagramEditorFont())
					return DiagramControlExtension.WithGraphics(diagram, graphics =>
						Size.Ceiling(DiagramTextUtils.CalcTextBoxBestSize(editValue, font, DiagramInplaceEditorHelper.GetAvailableSize(EditItem), diagram.DiagramViewInfo.GInfo.Graphics)));
			}
			public RectangleF CalcActualDisplayBounds(RectangleF displayBounds) {
				// Adds the item's padding to the measured text size and lets the helper fit the
				// adorner bounds around the result.
				SizeF sizeToDisplay = bestTextSize.ApplyPadding(DiagramInplaceEditorHelper.GetPadding(EditItem));
				return DiagramInplaceEditorHelper.CalcActualDisplayBounds(EditItem, displayBounds, sizeToDisplay);
			}
			/// <summary>
			/// Shrinks the bounds by DiagramEditorBoundsMargin on every side, so 100×20 at (10,10)
			/// becomes 98×18 at (11,11). If either side is under 2 pixels, the result is
			/// Rectangle.Empty, because inflating would give a negative size.
			/// </summary>
			Rectangle CalcDiagramEditorBounds(Rectangle adornerBounds) {
				if(Math.Min(adornerBounds.Width, adornerBounds.Height) < 2)
					return Rectangle.Empty;
				return Rectangle.Inflate(adornerBounds, -DiagramEditorBoundsMargin, -DiagramEditorBoundsMargin);
			}
			Rectangle CalcDiagramEditorClipRect(Rectangle editorBounds) {
				return editorBounds.CalcClipRect(diagram.DiagramViewInfo.ContentRect);
			}
			RectangleF CalcDiagramEditorTextRect(SizeF editorSize) {
				DevExpress.Utils.VertAlignment vAlignment = EditItem.Appearance.TextOptions.VAlignment;
				// Places the text inside the editor according to the item's padding and vertical
				// alignment, using the measured text height.
				return DiagramInplaceEditorHelper.CalcDiagramEditorTextRect(editorSize, DiagramInplaceEditorHelper.GetPadding(EditItem), vAlignment, bestTextSize.Height);
			}
			protected virtual void OnEditKeyDown(object sender, KeyEventArgs e) {
				// Only Escape and F2 go to the diagram's key handler, whose result decides whether
				// the key press is suppressed in the editor; all other keys stay with the editor.
				if(e.KeyCode == Keys.Escape || e.KeyCode == Keys.F2) {
					e.SuppressKeyPress = diagram.DiagramHandler.OnKeyDown(e);
				}
			}
			protected virtual void OnEditMouseWheel(object sender, MouseEventArgs e) {
				// Wheel events are re-raised on the diagram with the location moved from editor to
				// diagram coordinates: a wheel at (5,6) over an editor placed at (40,30) arrives
				// at (45,36).
				Point locationInDiagram = e.Location.OffsetPoint(edit.Bounds.Location);
				e = new MouseEventArgs(e.Button, e.Clicks, locationInDiagram.X, locationInDiagram.Y, e.Delta);
				diagram.OnMouseWheelCore(e);
			}
			#region IInplaceEditorAdorner
			/// <summary>
			/// These members map the model onto the editor's mask box. Redo is reported as
			/// unavailable and does nothing, and the TextChanged and LostFocus events subscribe
			/// directly to the editor control.
			/// </summary>
			string IInplaceEditorAdorner.SelectedText { 
				get { return edit.MaskBoxSelectedText; }
				set { edit.MaskBoxSelectedText = value; }
			}
			string IInplaceEditorAdorner.Text { get { return edit.MaskBoxText; } }
			bool IInplaceEditorAdorner.CanUndo { get { return edit.MaskBoxCanUndo; } }
			bool IInplaceEditorAdorner.CanRedo { get { return false; } }
			void IInplaceEditorAdorner.Undo() { edit.MaskBoxUndo(); }
			void IInplaceEditorAdorner.Redo() { }
			void IInplaceEditorAdorner.Cut() {
				edit.Cut();
			}
			void IInplaceEditorAdorner.Copy() {
				edit.Copy();
			}
			void IInplaceEditorAdorner.Paste() {
				edit.Paste();
			}
			event EventHandler IInplaceEditorAdorner.TextChanged {
				add { edit.TextChanged += value; }
				remove { edit.TextChanged -= value; }
			}
			event EventHandler IInplaceEditorAdorner.LostFocus {
				add { edit.LostFocus += value; }
				remove { edit.LostFocus -= value; }
			}
			void IInplaceEditorAdorner.UpdateAppearance() {
				// Re-applies bounds, font, alignment and text rectangle after an appearance
				// change.
				UpdateEditorDimensions();
			}
			#endregion
		}
	}
}
