/*
 * Provides a diagram item whose Image property can be any object, from which UpdateImage builds a
 * private System.Drawing.Image copy. That copy is what the view draws and what GetImageAsByteArray
 * saves, and its resolution-scaled size becomes SourceImageSize. The Image, StretchMode and
 * AllowPlaceholder setters return early on equal values; otherwise they store the value, notify
 * the item controller, then call OnPropertiesChanged. CreateView combines the image copy, the
 * controller's image bounds, content and transform, and placeholder paths parsed from
 * PlaceholderGeometry into a DiagramImageView.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using System.Windows;
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Base;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Native;
using DevExpress.XtraDiagram.ViewInfo;
using Matrix = System.Drawing.Drawing2D.Matrix;
using DevExpress.Internal;

namespace DevExpress.XtraDiagram {
    [ItemContentProperty("Image")]
    public class DiagramImage : DiagramItem, IDiagramImage {
        /// <summary>
        /// Copy owned by this item; it is disposed when UpdateImage replaces it and in
        /// Dispose(true).
        /// </summary>
        System.Drawing.Image imageCore;

        ImageFlipMode _FlipMode;
        StretchMode _StretchMode = StretchMode.Fill;
        Object _Image;
        Boolean _AllowPlaceholder = true;
        ShapeGeometry _PlaceholderGeometry;
        SizeF _SourceImageSize = SizeF.Empty;

        /// <summary>
        /// One converter shared by all instances.
        /// </summary>
        static ImageConverter imageConverter = new ImageConverter();

        System.Windows.Size IDiagramImage.SourceImageSize { get { return SourceImageSize.ToCoreSize(); } }

        public DiagramImage() {
            SourceImageSize = SizeF.Empty;
        }

        /// <summary>
        /// Sealed so subclasses supply their controller through CreateImageController instead.
        /// </summary>
        protected sealed override DiagramItemController CreateItemController() {
            return CreateImageController();
        }
        protected virtual DiagramImageController CreateImageController() {
            return new DiagramImageController(this);
        }
        void OnFlipModeChanged(ImageFlipMode oldValue) {
            OnPropertiesChanged();
        }
        protected override IDiagramItemDecorator CreateDecorator() {
            return new ImageDecorator();
        }
        void IDiagramImage.InvalidateVisual() {
            OnPropertiesChanged();
        }
        /// <summary>
        /// Disposes the old copy before replacing it, then tries three sources in order. An Image
        /// value is cloned, so the item never draws or disposes the caller's object. Otherwise, a
        /// value the ImageConverter accepts is converted. Otherwise, the image is loaded from a
        /// stream obtained from the controller. SourceImageSize is recomputed last, so it follows
        /// whichever copy was built.
        /// </summary>
        void IDiagramImage.UpdateImage() {
            if(imageCore != null)
                imageCore.Dispose();
            imageCore = (Image as System.Drawing.Image).With(x => (System.Drawing.Image)x.Clone());
            if(imageCore == null) {
                if(imageConverter.IsValid(Image)) {
                    imageCore = (System.Drawing.Image)imageConverter.ConvertFrom(Image);
                } else {
                    MemoryStream stream = this.Controller().GetImageStream(Image);
                    imageCore = stream.With(x => System.Drawing.Image.FromStream(x));
                }
            }
            SourceImageSize = GetImageSize();
        }

        RectangleF ImageBounds {
            get {
                System.Windows.Rect bounds = this.Controller().GetImageBounds();
                // Empty controller bounds map to RectangleF.Empty instead of being converted.
                return bounds.IsEmpty ? RectangleF.Empty : bounds.ToPlatformRect();
            }
        }

        SizeF GetImageSize() {
            if(imageCore == null) return SizeF.Empty;
            // Converts pixels to 96-dpi units. For example, a 300x150 px image at 192 dpi gives
            // 150x75, and at 96 dpi the size equals the pixel size.
            return new SizeF(imageCore.Width * 96f / imageCore.HorizontalResolution, imageCore.Height * 96f / imageCore.VerticalResolution);
        }
        protected override void Dispose(Boolean disposing) {
            if(disposing)
                imageCore.Do(x => { x.Dispose(); });
            base.Dispose(disposing);
        }
        
        /// <summary>
        /// Saves in the image's own RawFormat; with no image it returns an empty array, not null.
        /// </summary>
        Byte[] IDiagramImage.GetImageAsByteArray() {
            if(imageCore == null) return EmptyArray<Byte>.Instance;
            using(MemoryStream stream = new MemoryStream()) {
                imageCore.Save(stream, imageCore.RawFormat);
                return stream.ToArray();
            }
        }
        Object IDiagramImage.CreateImage(Stream stream) {
            return System.Drawing.Image.FromStream(stream);
        }

        protected override IDiagramItemView CreateView(DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
            // Placeholder paths are parsed anew each time a view is created.
            IEnumerable<DiagramGraphicsPath> path = ShapeParser.Parse(PlaceholderGeometry, appearance);
            return new DiagramImageView(appearance, imageCore, ImageBounds, ActualSize,
                this.Controller().Content, this.Controller().GetImageTransform().ToWinMatrix(), path);
        }
        ShapeGeometry IDiagramImage.PlaceholderGeometry {
            get { return PlaceholderGeometry; }
            set { PlaceholderGeometry = value; }
        }

        public void FitToImage() {
            DiagramImageExtensions.FitToImage(this);
        }

        [DiagramCategory(DiagramCategory.Appearance)]
        [DefaultValue(ImageFlipMode.Default)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramImageFlipMode")]
        public virtual ImageFlipMode FlipMode {
            get { return _FlipMode; }
            set {
                ImageFlipMode newValue = value;
                if(_FlipMode==newValue) return;
                ImageFlipMode oldValue = _FlipMode;
                _FlipMode = newValue;
                OnFlipModeChanged(oldValue);
                OnPropertiesChanged();
            }
        }

        [DevExpressXtraDiagramLocalizedDescription("DiagramImageImage")]
        [Editor("DevExpress.Utils.Design.DXImageEditor, DevExpress.Design.v17.1", typeof(UITypeEditor))]
        [DiagramCategory(DiagramCategory.Content)]
        public virtual Object Image {
            get { return _Image; }
            set {
                Object newValue = value;
                // Uses == on Object, which is reference equality, so assigning a different but
                // equal instance still notifies the controller.
                if(_Image == newValue) return;
                Object oldValue = _Image;
                _Image = newValue;
                // The controller gets the old value before OnPropertiesChanged runs.
                this.Controller().OnImageChanged(oldValue);
                OnPropertiesChanged();
            }
        }
        protected virtual Boolean ShouldSerializeImage() {
            return Image != null;
        }
        protected virtual void ResetImage() {
            Image = null;
        }

        [DiagramCategory(DiagramCategory.Appearance)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramImageStretchMode")]
        [DefaultValue(StretchMode.Fill)]
        public virtual StretchMode StretchMode {
            get { return _StretchMode; }
            set {
                StretchMode newValue = value;
                if(_StretchMode==newValue) return;
                StretchMode oldValue = _StretchMode;
                _StretchMode = newValue;
                this.Controller().OnStretchChanged(oldValue);
                OnPropertiesChanged();
            }
        }

        [DefaultValue(true)]
        [DiagramCategory(DiagramCategory.Appearance)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramImageAllowPlaceholder")]
        public virtual Boolean AllowPlaceholder {
            get { return _AllowPlaceholder; }
            set {
                Boolean newValue = value;
                if(_AllowPlaceholder == newValue) return;
                _AllowPlaceholder = newValue;
                this.Controller().OnAllowPlaceholderChanged();
                OnPropertiesChanged();
            }
        }

        [Browsable(false)]
        [DevExpressXtraDiagramLocalizedDescription("DiagramImagePlaceholderGeometry")]
        public ShapeGeometry PlaceholderGeometry {
            get { return _PlaceholderGeometry; }
            // The private setter raises no notification; outside code changes this value through
            // the IDiagramImage.PlaceholderGeometry setter.
            private set {
                ShapeGeometry newValue = value;
                if(_PlaceholderGeometry == newValue) return;
                _PlaceholderGeometry = newValue;
            }
        }

        [DevExpressXtraDiagramLocalizedDescription("DiagramImageSourceImageSize")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SizeF SourceImageSize {
            get { return _SourceImageSize; }
            // Set by the constructor, UpdateImage and ResetSourceImageSize only.
            private set {
                SizeF newValue = value;
                if(_SourceImageSize == newValue) return;
                _SourceImageSize = newValue;
            }
        }
        protected Boolean ShouldSerializeSourceImageSize() {
            return SourceImageSize != SizeF.Empty;
        }
        protected void ResetSourceImageSize() {
            SourceImageSize = SizeF.Empty;
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override Boolean? CanEdit { get { return false; } set { } }

        internal override IEnumerable<string> GetHiddenProperties() {
            return base.GetHiddenProperties().Concat(new[] { "CanEdit" });
        }
    }
}
