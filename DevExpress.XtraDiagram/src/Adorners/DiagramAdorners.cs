/*
 * Draws the adorners shown over the diagram area while a connector or one of its points is
 * dragged, and while a connector end is about to glue to an item or to a point. The connector
 * preview builds a matrix that maps the connector's own bounds onto the adorner's display bounds,
 * then hands drawing to the shared detached-item painter. The point preview keeps the latest
 * geometry pushed in through IConnectorMovePointAdorner.Update and redraws from it. The two glue
 * adorners fill info args from the view info and default appearances and stroke a 3-wide rectangle
 * from them.
 */
using System.Drawing;
using DevExpress.XtraDiagram.Base;
using DevExpress.XtraDiagram.ViewInfo;
using DevExpress.XtraDiagram.Paint;
using DevExpress.Diagram.Core;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram.Paint.Drawing;
using DevExpress.XtraDiagram.Utils;
using System.Windows;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core.Native;
using System.Drawing.Drawing2D;
using System.Collections.Generic;
using System.Linq;
namespace DevExpress.XtraDiagram.Adorners {
	public class DiagramConnectorDragPreviewAdorner : DiagramAreaAdornerBase {
		private readonly DiagramConnector Connector;
		/// <summary>
		/// Handed to the painter on every Draw call and kept for this adorner's lifetime, so item
		/// infos persist between repaints of the preview.
		/// </summary>
		Dictionary<DiagramItem, DiagramItemInfo> itemInfoCache = new Dictionary<DiagramItem, DiagramItemInfo>();
		public DiagramConnectorDragPreviewAdorner(IDiagramConnector connector, IAdornerController controller)
			: base(controller) {
			Connector = (DiagramConnector)connector;
		}
		public override void Draw(GraphicsCache cache, DiagramControlViewInfo viewInfo) {
			// With the default prepend order, points go through these steps in reverse: shift by
			// the connector's bounding rect, scale by zoom, then move to DisplayBounds. For
			// example, DisplayBounds at (100,50), zoom 2 and bounds at (10,20) map (10,20) to
			// (100,50) and (15,20) to (110,50).
			using(var transform = new Matrix()) {
				transform.Translate(DisplayBounds.X, DisplayBounds.Y);
				transform.Scale(viewInfo.ZoomFactor, viewInfo.ZoomFactor);
				Rect bounds = Connector.RotatedBounds().BoundedRect();
				transform.Translate(-(float)bounds.X, -(float)bounds.Y);
				// Append makes the graphics' existing transform apply after the local one, so the
				// preview stays inside whatever transform the cache is already drawing with.
				transform.Multiply(cache.Graphics.Transform, MatrixOrder.Append);
				DiagramControlPainter.DrawDetachedItem(cache, Connector, transform, viewInfo, x => x.CreateDragPreviewDecorator(), itemInfoCache, DiagramDrawingContext.DragPreview);
			}
		}
	}
	public class DiagramConnectorPointDragPreviewAdorner : DiagramAreaAdornerBase, IConnectorMovePointAdorner {
		ShapeGeometry shape;
		public DiagramConnectorPointDragPreviewAdorner(IAdornerController controller)
			: base(controller) {
		}
		IConnectorMovePointAdorner IAdorner<IConnectorMovePointAdorner>.Model { get { return this; } }
		/// <summary>
		/// Compares by reference, so passing the same geometry instance again skips OnShapeChanged
		/// and raises no change.
		/// </summary>
		void IConnectorMovePointAdorner.Update(ShapeGeometry shape) {
			if(this.shape != shape) {
				this.shape = shape;
				OnShapeChanged();
			}
		}
		/// <summary>
		/// Virtual hook, so subclasses can react to a new geometry before the change is reported.
		/// </summary>
		protected virtual void OnShapeChanged() {
			OnChanged();
		}
		public ShapeGeometry Shape { get { return shape; } }
		public override void Draw(GraphicsCache cache, DiagramControlViewInfo viewInfo) {
			// The view is disposed as soon as the point preview has been drawn.
			using(IDiagramItemView view = DiagramConnectorSelectionPartAdorner.GetConnectorView(Shape, viewInfo, this)) {
				// Passes an identity transform selector and draws at the logical size and the
				// current zoom.
				new PointPreviewConnectorDecorator(viewInfo.DefaultAppearances.GetConnectorPointDragBackColor()).Draw(cache, viewInfo.ConnectorPaintAppearance, x => x, view, LogicalBounds.Size, viewInfo.ZoomFactor, CustomDrawItemMode.All);
			}
		}
		/// <summary>
		/// Unlike the connector preview, there is no shift by item bounds. With location (30,40)
		/// and zoom 1.5, the point (2,4) is scaled to (3,6) and then moved to (33,46).
		/// </summary>
		protected override Matrix GetBasicTransform(DiagramControlViewInfo viewInfo) {
			var point = DisplayBounds.Location;
			var result = new Matrix();
			result.Translate(point.X, point.Y);
			result.Scale(viewInfo.ZoomFactor, viewInfo.ZoomFactor);
			return result;
		}
	}
	public class DiagramGlueToItemAdorner : DiagramAreaAdornerBase {
		public DiagramGlueToItemAdorner(IAdornerController controller)
			: base(controller) {
		}
		public override void Draw(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
			DiagramGlueToItemAdornerObjectInfoArgs drawArgs = new DiagramGlueToItemAdornerObjectInfoArgs();
			drawArgs.Cache = cache;
			drawArgs.Initialize(ViewInfo, ViewInfo.DefaultAppearances, this);
			DrawBorder(drawArgs);
		}
		/// <summary>
		/// Uses a pen of width 3 in the border color, traced along the display bounds.
		/// </summary>
		static void DrawBorder(DiagramGlueToItemAdornerObjectInfoArgs drawArgs) {
			drawArgs.Graphics.DrawRectangle(drawArgs.Cache.GetPen(drawArgs.BorderColor, 3),
				drawArgs.DisplayBounds.X, drawArgs.DisplayBounds.Y, drawArgs.DisplayBounds.Width, drawArgs.DisplayBounds.Height);
		}
	}
	public class DiagramGlueToPointAdorner : DiagramAreaAdornerBase {
		private SizeF pointSize;
		/// <summary>
		/// The point size is stored unchanged and is only readable afterwards through PointSize.
		/// </summary>
		public DiagramGlueToPointAdorner(SizeF pointSize, IAdornerController controller)
			: base(controller) {
			this.pointSize = pointSize;
		}
		public SizeF PointSize {
			get {
				return this.pointSize;
			}
		}
		public override void Draw(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
			DiagramGlueToPointAdornerObjectInfoArgs drawArgs = new DiagramGlueToPointAdornerObjectInfoArgs();
			drawArgs.Cache = cache;
			drawArgs.Initialize(ViewInfo, ViewInfo.DefaultAppearances, this);
			DrawPoint(drawArgs);
		}
		/// <summary>
		/// Outlines the point rectangle worked out by the args, with a pen of width 3.
		/// </summary>
		static void DrawPoint(DiagramGlueToPointAdornerObjectInfoArgs drawArgs) {
			drawArgs.Graphics.DrawRectangle(drawArgs.Cache.GetPen(drawArgs.PointColor, 3),
				drawArgs.PointRect.X, drawArgs.PointRect.Y, drawArgs.PointRect.Width, drawArgs.PointRect.Height);
		}
	}
}
