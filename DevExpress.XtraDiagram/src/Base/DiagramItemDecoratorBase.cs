/*
 * Provides the shared base for item decorators. Draw switches the Graphics to anti-aliasing, calls
 * the subclass DrawImpl, and restores the caller's smoothing mode even if DrawImpl throws. The
 * helpers derive back, border, shadow and pen colors from the appearance, passing each one through
 * the fadeOutAnimation function. A pen weight of zero or less makes the pen color transparent.
 */
using DevExpress.Utils.Drawing;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.XtraDiagram.Base {
    public abstract class DiagramItemDecoratorBase : IDiagramItemDecorator {
        protected abstract void DrawImpl(GraphicsCache cache, DiagramAppearanceObject appearance,
            Func<Color, Color> fadeOutAnimation, IDiagramItemView itemView, SizeF size, Single zoomFactor, CustomDrawItemMode drawMode);
        public void Draw(GraphicsCache cache, DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation, IDiagramItemView itemView, SizeF size, Single zoomFactor, CustomDrawItemMode drawMode) {
            // Saved so the finally block can restore the caller's mode; without it, later drawing
            // on the same Graphics would stay anti-aliased.
            SmoothingMode prevSmoothingMode = cache.Graphics.SmoothingMode;
            cache.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            try {
                DrawImpl(cache, appearance, fadeOutAnimation, itemView, size, zoomFactor, drawMode);
            }
            finally {
                cache.Graphics.SmoothingMode = prevSmoothingMode;
            }
        }
        protected virtual int GetPenWeight(SizeF size, DiagramAppearanceObject appearance) {
            return appearance.BorderSize;
        }
        protected virtual Color GetBackColor(DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation) {
            return fadeOutAnimation(appearance.BackColor);
        }
        protected virtual Color GetBorderColor(DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation) {
            return fadeOutAnimation(appearance.BorderColor);
        }
        protected virtual Color GetShadowColor(DiagramAppearanceObject appearance, Func<Color,Color> fadeOutAnimation) {
            // The shadow color is taken from BackColor, not from a separate shadow setting;
            // subclasses can override this.
            return fadeOutAnimation(appearance.BackColor);
        }
        protected virtual Color GetPenColor(SizeF size, DiagramAppearanceObject appearance, Func<Color, Color> fadeOutAnimation) {
            int penWeight = GetPenWeight(size, appearance);
            // For example, a BorderSize of 0 gives weight 0, so the border gets Color.Transparent
            // instead of the faded border color.
            if(penWeight <= 0) return Color.Transparent;
            return GetBorderColor(appearance, fadeOutAnimation);
        }
    }
}
