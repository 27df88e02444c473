/*
 * Type tests on adorners, each true for the named class or any subclass. IsSelection instead
 * checks the IDiagramSelectionSupports interface, so it can match adorners of unrelated classes.
 * The obsolete DiagramCommandExtensions class, hidden from the editor, holds one test that a
 * command is the same object as DeleteCommand, not merely an equal one.
 */
namespace DevExpress.XtraDiagram.Extensions {
	using System;
	using System.ComponentModel;
	using DevExpress.Diagram.Core;
	using DevExpress.XtraDiagram.Adorners;
	public static class DiagramAdornerExtensions {
		public static bool IsSelectionPreview(this DiagramAdornerBase adorner) {
			return adorner is DiagramSelectionPreviewAdorner;
		}
		public static bool IsItemSelection(this DiagramAdornerBase adorner) {
			return adorner is DiagramSelectionAdorner;
		}
		public static bool IsConnectorSelection(this DiagramAdornerBase adorner) {
			return adorner is DiagramConnectorSelectionAdorner;
		}
		public static bool IsSelection(this DiagramAdornerBase adorner) {
			return adorner is IDiagramSelectionSupports;
		}
		public static bool IsSizeSnapLine(this DiagramAdornerBase adorner) {
			return adorner is DiagramSizeSnapLineAdornerBase;
		}
		public static bool IsHSizeSnapLine(this DiagramAdornerBase adorner) {
			return adorner is DiagramHSizeSnapLineAdorner;
		}
		public static bool IsVSizeSnapLine(this DiagramAdornerBase adorner) {
			return adorner is DiagramVSizeSnapLineAdorner;
		}
	}
	[Obsolete("This class is to be removed in future.")]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public static class DiagramCommandExtensions {
		[Obsolete("This method is to be removed in future.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool IsDeleteCommand(this DiagramCommandBase command) { return object.ReferenceEquals(command, DiagramCommandsBase.DeleteCommand); }
	}
}
