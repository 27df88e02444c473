/*
 * Converts geometry, orientation, keyboard-modifier and alignment values between the
 * System.Drawing and WinForms types and the System.Windows and DevExpress.Diagram.Core types, in
 * both directions where a pair exists. The methods are static and keep no state, so they can be
 * called in any order. Conversions toward System.Drawing narrow double to float, and conversions
 * toward System.Windows widen float to double. A Win→core→Win round trip is therefore exact, while
 * core→Win→core can lose precision.
 */
using System;
using System.Collections.Generic;
using DevExpress.Diagram.Core;
using System.Linq;
using DevExpress.XtraDiagram.Layout;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Options;
using DevExpress.Utils;
using System.Drawing;
using System.Windows.Forms;
using System.Windows;

namespace DevExpress.XtraDiagram {
	public static class ConvertHelper {
		/// <summary>
		/// The six elements are passed to the GDI+ constructor in the same order (M11, M12, M21,
		/// M22, then the offsets), so the affine transform is kept up to float precision.
		/// </summary>
		public static System.Drawing.Drawing2D.Matrix ToWinMatrix(System.Windows.Media.Matrix matrix) {
			return new System.Drawing.Drawing2D.Matrix((float)matrix.M11, (float)matrix.M12, (float)matrix.M21, (float)matrix.M22, (float)matrix.OffsetX, (float)matrix.OffsetY);
		}
		/// <summary>
		/// Only Horz yields Horizontal; any other OrientationKind value, including an undefined
		/// one, yields Vertical.
		/// </summary>
		public static System.Windows.Forms.Orientation ToWinOrientation(DevExpress.Diagram.Core.OrientationKind orientation) {
			return orientation == DevExpress.Diagram.Core.OrientationKind.Horz ? System.Windows.Forms.Orientation.Horizontal : System.Windows.Forms.Orientation.Vertical;
		}
		/// <summary>
		/// This is the mirror of ToWinOrientation: anything other than Horizontal becomes Vert.
		/// </summary>
		public static DevExpress.Diagram.Core.OrientationKind ToCoreOrientation(System.Windows.Forms.Orientation orientation) {
			return orientation == System.Windows.Forms.Orientation.Horizontal ? DevExpress.Diagram.Core.OrientationKind.Horz : DevExpress.Diagram.Core.OrientationKind.Vert;
		}
		/// <summary>
		/// Alt, Control and Shift are flag bits and are tested with a mask, so they combine freely.
		/// For example, Keys.Control | Keys.Shift | Keys.A gives Control | Shift.
		/// </summary>
		public static System.Windows.Input.ModifierKeys ToCoreModifier(System.Windows.Forms.Keys keys) {
			System.Windows.Input.ModifierKeys result = System.Windows.Input.ModifierKeys.None;
			if((keys & System.Windows.Forms.Keys.Alt) != 0) result |= System.Windows.Input.ModifierKeys.Alt;
			if((keys & System.Windows.Forms.Keys.Control) != 0) result |= System.Windows.Input.ModifierKeys.Control;
			if((keys & System.Windows.Forms.Keys.Shift) != 0) result |= System.Windows.Input.ModifierKeys.Shift;
			// LWin and RWin are key codes, not modifier bits, so the KeyCode part is compared for
			// equality. Keys.Control | Keys.LWin gives Control | Windows, but a Windows key held
			// with another key code adds nothing.
			if((keys & System.Windows.Forms.Keys.KeyCode) == System.Windows.Forms.Keys.LWin || (keys & System.Windows.Forms.Keys.KeyCode) == System.Windows.Forms.Keys.RWin) result |= System.Windows.Input.ModifierKeys.Windows;
			return result;
		}
		/// <summary>
		/// Widening float to double is exact, so no precision is lost here.
		/// </summary>
		public static System.Windows.Point ToCorePoint(System.Drawing.PointF point) {
			return new System.Windows.Point(point.X, point.Y);
		}
		public static System.Windows.Point ToCorePoint(DevExpress.Utils.PointFloat point) {
			return new System.Windows.Point(point.X, point.Y);
		}
		/// <summary>
		/// The double coordinates are narrowed to float, so large or very precise values round.
		/// </summary>
		public static DevExpress.Utils.PointFloat ToWinPoint(System.Windows.Point point) {
			return new DevExpress.Utils.PointFloat((float)point.X, (float)point.Y);
		}
		public static System.Drawing.PointF ToWinPointF(System.Windows.Point point) {
			return new System.Drawing.PointF((float)point.X, (float)point.Y);
		}
		internal static System.Drawing.PointF ToWinPointF(DevExpress.Utils.PointFloat point) {
			return new System.Drawing.PointF(point.X, point.Y);
		}
		public static DevExpress.Utils.PointFloat ToPointFloat(System.Drawing.PointF point) {
			return new DevExpress.Utils.PointFloat(point.X, point.Y);
		}
		/// <summary>
		/// A null list gives null rather than an empty collection. Each point is converted eagerly
		/// into a new List, so later changes to the source list do not reach the result.
		/// </summary>
		public static PointCollection ToWinPoints(IList<System.Windows.Point> points) {
			if(points == null) return null;
			return new PointCollection(points.Select(x => x.ToPlatformPoint()).ToList());
		}
		/// <summary>
		/// A null list gives null. Otherwise each PointFloat goes through the ToCorePoint extension
		/// and the sequence is handed to DiagramPointCollection.
		/// </summary>
		public static DiagramPointCollection ToCorePoints(IList<PointFloat> points) {
			if(points == null) return null;
			return new DiagramPointCollection(points.Select(x => x.ToCorePoint()));
		}
		/// <summary>
		/// System.Windows.Rect rejects a negative width or height with an ArgumentException, so a
		/// RectangleF with a negative Width or Height throws here.
		/// </summary>
		public static System.Windows.Rect ToCoreRect(System.Drawing.RectangleF rect) {
			return new System.Windows.Rect(rect.X, rect.Y, rect.Width, rect.Height);
		}
		/// <summary>
		/// Rect.Empty has infinite X and Y and negative-infinite Width and Height, and these
		/// infinities carry straight into the RectangleF.
		/// </summary>
		public static System.Drawing.RectangleF ToWinRect(System.Windows.Rect rect) {
			return new System.Drawing.RectangleF((float)rect.X, (float)rect.Y, (float)rect.Width, (float)rect.Height);
		}
		/// <summary>
		/// System.Windows.Size throws ArgumentException for a negative dimension, which
		/// System.Drawing.Size allows, so Size(-1, 5) throws here.
		/// </summary>
		public static System.Windows.Size ToCoreSize(System.Drawing.Size size) {
			return new System.Windows.Size(size.Width, size.Height);
		}
		public static System.Windows.Size ToCoreSize(System.Drawing.SizeF size) {
			return new System.Windows.Size(size.Width, size.Height);
		}
		public static System.Drawing.SizeF ToWinSize(System.Windows.Size size) {
			return new System.Drawing.SizeF((float)size.Width, (float)size.Height);
		}
		/// <summary>
		/// A null input gives null. A value goes through the same path as ToCoreSize, including the
		/// exception for negative dimensions.
		/// </summary>
		public static System.Windows.Size? ToCoreNullableSize(System.Drawing.SizeF? size) {
			return size != null ? new System.Windows.Size(size.Value.Width, size.Value.Height) : (System.Windows.Size?)null;
		}
		/// <summary>
		/// This is the nullable extension overload. Null passes through, and a value uses the
		/// non-null overload with its Default and exception rules.
		/// </summary>
		internal static DevExpress.Diagram.Core.VerticalAlignmentKind? ToCoreVerticalAlignment(this VertAlignment? alignment) {
			return alignment != null ? ToCoreVerticalAlignment(alignment.Value) : (VerticalAlignmentKind?)null;
		}
		/// <summary>
		/// Default and Center both map to Middle. A value outside the three named cases throws
		/// ArgumentException whose message is the parameter name.
		/// </summary>
		public static DevExpress.Diagram.Core.VerticalAlignmentKind ToCoreVerticalAlignment(VertAlignment alignment) {
			switch(alignment) {
				case VertAlignment.Center:
				case VertAlignment.Default: return VerticalAlignmentKind.Middle;
				case VertAlignment.Top: return VerticalAlignmentKind.Top;
				case VertAlignment.Bottom: return VerticalAlignmentKind.Bottom;
				default: throw new ArgumentException("alignment");
			}
		}
		/// <summary>
		/// Near maps to Left and Far to Right regardless of reading direction, and Default is
		/// treated as Center.
		/// </summary>
		public static DevExpress.Diagram.Core.TextAlignmentKind ToCoreTextAlignment(DevExpress.Utils.HorzAlignment alignment) {
			switch(alignment) {
				case DevExpress.Utils.HorzAlignment.Center:
				case DevExpress.Utils.HorzAlignment.Default: return DevExpress.Diagram.Core.TextAlignmentKind.Center;
				case DevExpress.Utils.HorzAlignment.Near: return DevExpress.Diagram.Core.TextAlignmentKind.Left;
				case DevExpress.Utils.HorzAlignment.Far: return DevExpress.Diagram.Core.TextAlignmentKind.Right;
				default: throw new ArgumentException("alignment");
			}
		}
		/// <summary>
		/// Null passes through unchanged; a value goes to the non-null overload below.
		/// </summary>
		internal static DevExpress.Diagram.Core.HorizontalAlignmentKind? ToCoreHorizontalAlignment(this DevExpress.Utils.HorzAlignment? alignment) {
			return alignment != null ? ToCoreHorizontalAlignment(alignment.Value) : (DevExpress.Diagram.Core.HorizontalAlignmentKind?)null;
		}
		/// <summary>
		/// This switch follows the same scheme as ToCoreTextAlignment but targets
		/// HorizontalAlignmentKind, so Default and Center become Middle.
		/// </summary>
		internal static DevExpress.Diagram.Core.HorizontalAlignmentKind ToCoreHorizontalAlignment(this DevExpress.Utils.HorzAlignment alignment) {
			switch(alignment) {
				case DevExpress.Utils.HorzAlignment.Center:
				case DevExpress.Utils.HorzAlignment.Default: return DevExpress.Diagram.Core.HorizontalAlignmentKind.Middle;
				case HorzAlignment.Near: return DevExpress.Diagram.Core.HorizontalAlignmentKind.Left;
				case DevExpress.Utils.HorzAlignment.Far: return DevExpress.Diagram.Core.HorizontalAlignmentKind.Right;
				default: throw new ArgumentException("alignment");
			}
		}
	}
}
