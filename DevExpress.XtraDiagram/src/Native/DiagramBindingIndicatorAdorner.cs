/*
 * Shows a 20x20 binding indicator near the bottom-right corner of an item; its state is pushed in
 * through IBindingIndicatorAdorner.Update. When the state is not Invisible, Draw paints the active
 * or inactive SVG image. A point inside the indicator then yields an input element that edits the
 * binding through TemplateDesigner.EditExpression. EditExpression shows the binding editor modally
 * and returns either the edited binding or the item's content binding read before the dialog
 * opened.
 */
using System;
using System.Drawing;
using System.Windows;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram.Adorners;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.ViewInfo;

namespace DevExpress.XtraDiagram.Native {
    class DiagramBindingIndicatorAdorner : DiagramItemAdornerBase, IAdorner<IBindingIndicatorAdorner>, IBindingIndicatorAdorner {
        static readonly Utils.DxImageUri activeIndicatorUri = new Utils.DxImageUri("resource://Images/Svg/BindingIndicatorActive.svg") { ResourceType = typeof(IDiagramControl) };
        static readonly Utils.DxImageUri inactiveIndicatorUri = new Utils.DxImageUri("resource://Images/Svg/BindingIndicatorInactive.svg") { ResourceType = typeof(IDiagramControl) };

        BindingIndicatorState state = BindingIndicatorState.Invisible;
        SizeF ImageSize { get { return new SizeF(20, 20); } }

        RectangleF AdornerBounds {
            get {
                var adornerSize = ImageSize;
                // Start point is the bottom-right corner of DisplayBounds offset by the inverted
                // image size; the indicator is then moved 2 units along negative Y.
                var startPoint = DisplayBounds.GetBottomRightPt().OffsetPoint(adornerSize.ToPointF().Invert());
                var indicatorPoint = startPoint.OffsetPoint(0f, -2f);
                return new RectangleF(indicatorPoint, adornerSize);
            }
        }

        public DiagramBindingIndicatorAdorner(IDiagramItem item, IAdornerController controller) : base(item, controller) { }

        public override void Draw(GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
            // In the Invisible state it fills the area with a transparent brush and draws no
            // image.
            if(state == BindingIndicatorState.Invisible) {
                cache.FillRectangle(cache.GetSolidBrush(Color.Transparent), AdornerBounds);
                return;
            }
            // Only Active uses the active image; every other visible state uses the inactive one.
            var image = (state == BindingIndicatorState.Active ? activeIndicatorUri : inactiveIndicatorUri).GetImage();
            // Only the Visible state is drawn at half opacity; other visible states are fully
            // opaque.
            var opacity = state == BindingIndicatorState.Visible ? 0.50f : 1f;
            cache.Graphics.DrawImage(image, AdornerBounds.RoundToRectangle(), opacity);
        }

        protected override System.Collections.Generic.IEnumerable<IInputElement> GetInputElementsCore(PointF rotatedDisplayPoint) {
            // Yields an element only when the point is inside the indicator and the indicator is
            // shown, so an invisible indicator cannot be clicked.
            if(AdornerBounds.Contains(rotatedDisplayPoint) && state != BindingIndicatorState.Invisible)
                yield return TemplateDiagramDesigner.CreateEditBindingInputElement(Item,
                    TemplateDesigner.EditExpression);
        }

        IBindingIndicatorAdorner IAdorner<IBindingIndicatorAdorner>.Model { get { return this; } }

        bool IBindingIndicatorAdorner.IsMouseOver { get; set; }

        void IBindingIndicatorAdorner.Update(BindingIndicatorState state) {
            // Repeating the current state skips OnChanged.
            if(this.state == state) return;
            this.state = state;
            OnChanged();
        }
    }

    static class TemplateDesigner {
        internal static DiagramBinding EditExpression(IDiagramItem item) {
            // Read before the dialog opens so that it can be returned unchanged when the user does
            // not confirm.
            var defaultBinding = TemplateDiagramDesigner.GetContentBinding(item);
            var window = Win32.GetOwnerWindow();
            // The form is disposed by using after ShowDialog returns. Only DialogResult.OK returns
            // the edited binding; any other result returns defaultBinding.
            using(var editor = new BindingEditorDialogForm(TemplateDiagramDesigner.InitBindingEditorViewModel(item)))
                return editor.ShowDialog(window) == System.Windows.Forms.DialogResult.OK
                    ? editor.DataContext.GetBinding()
                    : defaultBinding;
        }
    }
}
