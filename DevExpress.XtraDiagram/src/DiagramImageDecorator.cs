/*
 * ImageDecorator resolves the back brush, pen color, pen weight and fore brush from the appearance
 * and hands them, packed in DiagramItemDrawArgs, to the item view. DiagramImageView paints the
 * background rectangle and border when args.DrawBackground is set. When DrawContent is set, it
 * draws the placeholder paths and the clipped image under the image transform combined with the
 * current Graphics transform, then the text path. The view's Dispose releases the text path,
 * placeholder paths and transform matrix it was given.
 */
using System;
using System.Collections.Generic;
using DevExpress.Internal;
using DevExpress.Utils.Drawing;
using System.Drawing;
using DevExpress.XtraDiagram.Base;
using DevExpress.XtraDiagram.Extensions;

namespace DevExpress.XtraDiagram {
    sealed class ImageDecorator : DiagramItemDecoratorBase {
        protected override void DrawImpl(GraphicsCache cache, DiagramAppearanceObject appearance,
            Func<Color,Color> fadeOutAnimation, IDiagramItemView itemView, SizeF size, Single zoomFactor, CustomDrawItemMode drawMode) {
            Brush backBrush = cache.GetSolidBrush(GetBackColor(appearance, fadeOutAnimation));
            int penWeight = GetPenWeight(size, appearance);
            var borderColor = GetPenColor(size, appearance, fadeOutAnimation);
            // Unlike the back and border colors, the fore color is not passed through
            // fadeOutAnimation.
            var foreBrush = cache.GetSolidBrush(appearance.ForeColor);
            cache.DrawUsingPen(pen => {
                var drawArgs = new DiagramItemDrawArgs(backBrush, pen, drawMode, foreBrush);
                itemView.Draw(cache, drawArgs);
            }, borderColor, penWeight, appearance.GetBorderDashPatternCore());
        }
    }

    public class DiagramImageView : IDiagramItemView, IDisposable {
        /// <summary>
        /// Passed negated to InflateRect for both the image rectangle and the clip rectangle.
        /// </summary>
        const Single RenderOffset = 0.5f;
        readonly Image image;
        readonly System.Drawing.Drawing2D.GraphicsPath textPath;
        readonly RectangleF imageBounds;
        readonly RectangleF bounds;
        readonly System.Drawing.Drawing2D.Matrix imageTransform;
        readonly IEnumerable<DiagramGraphicsPath> placeholder; 

        public DiagramImageView(DiagramAppearanceObject appearance, Image image, RectangleF imageBounds, SizeF size, string content, System.Drawing.Drawing2D.Matrix imageTransform,
            IEnumerable<DiagramGraphicsPath> placeholder) {
            this.image = image;
            // The view works in item-local coordinates: bounds start at the origin and have the
            // item's size.
            bounds = new RectangleF(new PointF(), size);
            this.imageBounds = imageBounds.InflateRect(-RenderOffset);
            this.imageTransform = imageTransform;
            textPath = appearance.CreateTextPath(content, bounds.Location, bounds.Size);
            this.placeholder = placeholder;
        }
        void IDisposable.Dispose() {
            textPath.Do(x => x.Dispose());
            placeholder.Do(x => x.ForEach(path => { path.Dispose(); }));
            imageTransform.Dispose();
        }
        Region GetImageClip(GraphicsCache cache, RectangleF clipRect) {
            // The clip is the intersection of the current clip and the item bounds, built on the
            // copy that Graphics.Clip returns, so the Graphics clip itself is unchanged.
            return cache.Graphics.Clip.Do<Region>(x => x.Intersect(clipRect));
        }
        void DrawImage(GraphicsCache cache, DiagramItemDrawArgs args) {
            // Skips drawing when there is no image or when imageBounds lies outside the current
            // clip bounds.
            if(image == null || !cache.Graphics.ClipBounds.IntersectsWith(imageBounds)) return;
            var prevInterpolationMode = cache.Graphics.InterpolationMode;
            try {
                // High-quality interpolation for scaling the image; the previous mode is restored
                // in finally.
                cache.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High;
                cache.DrawClippedContent(GetImageClip(cache, bounds.InflateRect(-RenderOffset)), () => {
                    // The source rectangle covers the whole image in pixels, so the full image is
                    // scaled into imageBounds.
                    RectangleF srcRect = new SizeF(image.Size).CreateRect();
                    cache.Graphics.DrawImage(image, imageBounds, srcRect, GraphicsUnit.Pixel);
                });
            } finally {
                cache.Graphics.InterpolationMode = prevInterpolationMode;
            }
        }
        
        void IDiagramItemView.Draw(GraphicsCache cache, DiagramItemDrawArgs args) {
            if(args.DrawBackground) {
                cache.FillRectangle(args.InteriorBrush, bounds);
                cache.Graphics.DrawRectangle(args.BorderPen, bounds.X, bounds.Y, bounds.Width, bounds.Height);
            }
            if(!args.DrawContent) {
                return;
            }
            // Works on a clone, so the stored imageTransform stays unchanged between draws. Append
            // applies the image transform first, then the existing Graphics transform.
            using(var matrix = imageTransform.Clone()) {
                matrix.Multiply(cache.Graphics.Transform, System.Drawing.Drawing2D.MatrixOrder.Append);
                cache.DrawTransformedContent(matrix, () => {
                    placeholder.ForEach(x => x.Draw(cache, args));
                    DrawImage(cache, args);
                });
                // Drawn after the transformed block, so the text is not affected by the image
                // transform.
                cache.DrawTextPath(textPath, args);
            }
        }
        /// <summary>
        /// Hit testing uses only the item-local bounds rectangle, not the image or the placeholder
        /// shape.
        /// </summary>
        bool IDiagramItemView.HitTest(PointF pt) { return bounds.Contains(pt); }
    }
}
