// Stand-in for DevExpress.XtraRichEdit.UI: the bars, bar items and bar controller that
// RichEditUserControl's designer code builds. They keep their settings and render nothing; the bar
// controller binds its items to the control, and FileOpenItem ("Open") runs the control's FileOpen
// command from its command factory service.
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraRichEdit.Commands;
using DevExpress.XtraRichEdit.Services;
using Bar = DevExpress.XtraRichEdit.UI.ControlCommandBasedBar;
using Btn = DevExpress.XtraRichEdit.UI.RichEditCommandBarButtonItem;
using Sub = DevExpress.XtraBars.BarSubItem;
using Edit = DevExpress.XtraBars.BarEditItem;
using Check = DevExpress.XtraBars.BarCheckItem;

namespace DevExpress.XtraRichEdit.UI
{
    public class ControlCommandBasedBar : DevExpress.XtraBars.Bar { public RichEditControl Control { get; set; } }
    public class RichEditCommandBarButtonItem : BarButtonItem { public RichEditControl Control { get; set; } }

    public class RichEditBarController : Component, ISupportInitialize
    {
        public List<BarItem> BarItems { get; } = new List<BarItem>();
        public RichEditControl Control { get; set; }
        public void BeginInit() { }

        /// <summary>
        /// Only RichEditCommandBarButtonItem entries that are in BarItems when EndInit runs get the
        /// control. Setting Control later reaches no item, and the sub, edit, check and gallery
        /// items get nothing. DevExpress's controller passes each new Control value on to its
        /// items.
        /// </summary>
        public void EndInit()
        {
            foreach (var item in BarItems)
                if (item is Btn b) b.Control = Control;
        }
    }

    public class FileOpenItem : Btn
    {
        public FileOpenItem() { Caption = "Open"; }

        protected override void OnClick()
        {
            Control?.GetService<IRichEditCommandFactoryService>()?.CreateCommand(RichEditCommandId.FileOpen)?.Execute();
        }
    }

    /// <summary>
    /// OutlineLevel is only kept. A click applies no heading level here, while in DevExpress this
    /// item sets the outline level of the selected paragraphs.
    /// </summary>
    public class SetParagraphHeadingLevelItem : Btn { public int OutlineLevel { get; set; } }

    public class GalleryChangeTableStyleItem : BarItem
    {
        /// <summary>
        /// The gallery starts empty and nothing here fills it. In DevExpress this item fills its
        /// gallery with the document's table styles.
        /// </summary>
        public BaseGallery Gallery { get; } = new BaseGallery();
        public object CurrentItem { get; set; }
        public object PopupGallery { get; set; }
        public object NewItemLink { get; set; }
        public object ModifyItemLink { get; set; }
        public object DeleteItemLink { get; set; }
    }


    public class CaptionsBar : Bar { }
    public class ClipboardBar : Bar { }
    public class CommonBar : Bar { }
    public class DocumentCommentBar : Bar { }
    public class DocumentProofingBar : Bar { }
    public class DocumentProtectionBar : Bar { }
    public class DocumentTrackingBar : Bar { }
    public class DocumentViewsBar : Bar { }
    public class EditingBar : Bar { }
    public class FileInfoBar : Bar { }
    public class FloatingPictureArrangeBar : Bar { }
    public class FloatingPictureShapeStylesBar : Bar { }
    public class FontBar : Bar { }
    public class HeaderFooterBar : Bar { }
    public class HeaderFooterToolsDesignCloseBar : Bar { }
    public class HeaderFooterToolsDesignNavigationBar : Bar { }
    public class HeaderFooterToolsDesignOptionsBar : Bar { }
    public class IllustrationsBar : Bar { }
    public class LinksBar : Bar { }
    public class MailMergeBar : Bar { }
    public class PageBackgroundBar : Bar { }
    public class PageSetupBar : Bar { }
    public class PagesBar : Bar { }
    public class ParagraphBar : Bar { }
    public class ShowBar : Bar { }
    public class StylesBar : Bar { }
    public class SymbolsBar : Bar { }
    public class TableAlignmentBar : Bar { }
    public class TableCellSizeBar : Bar { }
    public class TableDrawBordersBar : Bar { }
    public class TableMergeBar : Bar { }
    public class TableOfContentsBar : Bar { }
    public class TableRowsAndColumnsBar : Bar { }
    public class TableStyleOptionsBar : Bar { }
    public class TableStylesBar : Bar { }
    public class TableTableBar : Bar { }
    public class TablesBar : Bar { }
    public class TextBar : Bar { }
    public class ZoomBar : Bar { }

    public class AddParagraphsToTableOfContentItem : Sub { }
    public class ChangeFloatingObjectAlignmentItem : Sub { }
    public class ChangeFloatingObjectTextWrapTypeItem : Sub { }
    public class ChangeParagraphLineSpacingItem : Sub { }
    public class ChangeSectionColumnsItem : Sub { }
    public class ChangeSectionLineNumberingItem : Sub { }
    public class ChangeSectionPageMarginsItem : Sub { }
    public class ChangeSectionPageOrientationItem : Sub { }
    public class ChangeTableBordersItem : Sub { }
    public class ChangeTextCaseItem : Sub { }
    public class DeleteCommentsItem : Sub { }
    public class DeleteTableElementsItem : Sub { }
    public class FloatingObjectBringForwardSubItem : Sub { }
    public class FloatingObjectSendBackwardSubItem : Sub { }
    public class InsertBreakItem : Sub { }
    public class InsertCaptionPlaceholderItem : Sub { }
    public class InsertTableOfFiguresPlaceholderItem : Sub { }
    public class SelectTableElementsItem : Sub { }
    public class ToggleTableAutoFitItem : Sub { }

    public class ChangeFloatingObjectOutlineWeightItem : Edit { }
    public class ChangeFontNameItem : Edit { }
    public class ChangeFontSizeItem : Edit { }
    public class ChangeStyleItem : Edit { }
    public class ChangeTableBorderLineStyleItem : Edit { }
    public class ChangeTableBorderLineWeightItem : Edit { }

    /// <summary>
    /// These toggles carry no command and are not bound to any control. In DevExpress each one
    /// switches a table style option of the selected table.
    /// </summary>
    public class ToggleBandedColumnsItem : Check { }
    public class ToggleBandedRowsItem : Check { }
    public class ToggleFirstColumnItem : Check { }
    public class ToggleFirstRowItem : Check { }
    public class ToggleLastColumnItem : Check { }
    public class ToggleLastRowItem : Check { }

    /// <summary>
    /// Unlike FileOpenItem, these buttons override nothing, so a click runs no rich edit command of
    /// their own. In DevExpress each of these items executes its command on the bound control.
    /// </summary>
    public class AddSpacingAfterParagraphItem : Btn { }
    public class AddSpacingBeforeParagraphItem : Btn { }
    public class CapitalizeEachWordCaseItem : Btn { }
    public class ChangeCommentItem : Btn { }
    public class ChangeFloatingObjectFillColorItem : Btn { }
    public class ChangeFloatingObjectOutlineColorItem : Btn { }
    public class ChangeFontColorItem : Btn { }
    public class ChangeFontHighlightColorItem : Btn { }
    public class ChangeLanguageItem : Btn { }
    public class ChangePageColorItem : Btn { }
    public class ChangeParagraphBackColorItem : Btn { }
    public class ChangeRangeEditingPermissionsItem : Btn { }
    public class ChangeSectionPaperKindItem : Btn { }
    public class ChangeTableBorderColorItem : Btn { }
    public class ChangeTableCellsShadingItem : Btn { }
    public class CheckSpellingItem : Btn { }
    public class ClearFormattingItem : Btn { }
    public class ClosePageHeaderFooterItem : Btn { }
    public class CopyItem : Btn { }
    public class CutItem : Btn { }
    public class DecreaseIndentItem : Btn { }
    public class DeleteAllCommentsItem : Btn { }
    public class DeleteAllCommentsShownItem : Btn { }
    public class DeleteOneCommentItem : Btn { }
    public class DeleteTableColumnsItem : Btn { }
    public class DeleteTableItem : Btn { }
    public class DeleteTableRowsItem : Btn { }
    public class EditPageFooterItem : Btn { }
    public class EditPageHeaderItem : Btn { }
    public class FileNewItem : Btn { }
    public class FileSaveAsItem : Btn { }
    public class FileSaveItem : Btn { }
    public class FindItem : Btn { }
    public class FloatingObjectBringForwardItem : Btn { }
    public class FloatingObjectBringInFrontOfTextItem : Btn { }
    public class FloatingObjectBringToFrontItem : Btn { }
    public class FloatingObjectSendBackwardItem : Btn { }
    public class FloatingObjectSendBehindTextItem : Btn { }
    public class FloatingObjectSendToBackItem : Btn { }
    public class FontSizeDecreaseItem : Btn { }
    public class FontSizeIncreaseItem : Btn { }
    public class GoToNextHeaderFooterItem : Btn { }
    public class GoToPageFooterItem : Btn { }
    public class GoToPageHeaderItem : Btn { }
    public class GoToPreviousHeaderFooterItem : Btn { }
    public class IncreaseIndentItem : Btn { }
    public class InsertBookmarkItem : Btn { }
    public class InsertColumnBreakItem : Btn { }
    public class InsertEquationsCaptionItems : Btn { }
    public class InsertFiguresCaptionItems : Btn { }
    public class InsertFloatingPictureItem : Btn { }
    public class InsertHyperlinkItem : Btn { }
    public class InsertMergeFieldItem : Btn { }
    public class InsertPageBreakItem : Btn { }
    public class InsertPageBreakItem2 : Btn { }
    public class InsertPageCountItem : Btn { }
    public class InsertPageNumberItem : Btn { }
    public class InsertPictureItem : Btn { }
    public class InsertSectionBreakEvenPageItem : Btn { }
    public class InsertSectionBreakNextPageItem : Btn { }
    public class InsertSectionBreakOddPageItem : Btn { }
    public class InsertSymbolItem : Btn { }
    public class InsertTableColumnToLeftItem : Btn { }
    public class InsertTableColumnToRightItem : Btn { }
    public class InsertTableItem : Btn { }
    public class InsertTableOfContentsItem : Btn { }
    public class InsertTableOfEquationsItems : Btn { }
    public class InsertTableOfFiguresItems : Btn { }
    public class InsertTableOfTablesItems : Btn { }
    public class InsertTableRowAboveItem : Btn { }
    public class InsertTableRowBelowItem : Btn { }
    public class InsertTablesCaptionItems : Btn { }
    public class InsertTextBoxItem : Btn { }
    public class MakeTextLowerCaseItem : Btn { }
    public class MakeTextUpperCaseItem : Btn { }
    public class MergeTableCellsItem : Btn { }
    public class NewCommentItem : Btn { }
    public class NextCommentItem : Btn { }
    public class PasteItem : Btn { }
    public class PasteSpecialItem : Btn { }
    public class PreviousCommentItem : Btn { }
    public class PrintItem : Btn { }
    public class PrintPreviewItem : Btn { }
    public class ProtectDocumentItem : Btn { }
    public class QuickPrintItem : Btn { }
    public class RedoItem : Btn { }
    public class RemoveSpacingAfterParagraphItem : Btn { }
    public class RemoveSpacingBeforeParagraphItem : Btn { }
    public class ReplaceItem : Btn { }
    public class ResetTableCellsAllBordersItem : Btn { }
    public class ReviewersItem : Btn { }
    public class ReviewingPaneItem : Btn { }
    public class SelectTableCellItem : Btn { }
    public class SelectTableColumnItem : Btn { }
    public class SelectTableItem : Btn { }
    public class SelectTableRowItem : Btn { }
    public class SetDoubleParagraphSpacingItem : Btn { }
    public class SetFloatingObjectBehindTextWrapTypeItem : Btn { }
    public class SetFloatingObjectBottomCenterAlignmentItem : Btn { }
    public class SetFloatingObjectBottomLeftAlignmentItem : Btn { }
    public class SetFloatingObjectBottomRightAlignmentItem : Btn { }
    public class SetFloatingObjectInFrontOfTextWrapTypeItem : Btn { }
    public class SetFloatingObjectMiddleCenterAlignmentItem : Btn { }
    public class SetFloatingObjectMiddleLeftAlignmentItem : Btn { }
    public class SetFloatingObjectMiddleRightAlignmentItem : Btn { }
    public class SetFloatingObjectSquareTextWrapTypeItem : Btn { }
    public class SetFloatingObjectThroughTextWrapTypeItem : Btn { }
    public class SetFloatingObjectTightTextWrapTypeItem : Btn { }
    public class SetFloatingObjectTopAndBottomTextWrapTypeItem : Btn { }
    public class SetFloatingObjectTopCenterAlignmentItem : Btn { }
    public class SetFloatingObjectTopLeftAlignmentItem : Btn { }
    public class SetFloatingObjectTopRightAlignmentItem : Btn { }
    public class SetLandscapePageOrientationItem : Btn { }
    public class SetModerateSectionPageMarginsItem : Btn { }
    public class SetNarrowSectionPageMarginsItem : Btn { }
    public class SetNormalSectionPageMarginsItem : Btn { }
    public class SetPortraitPageOrientationItem : Btn { }
    public class SetSectionLineNumberingContinuousItem : Btn { }
    public class SetSectionLineNumberingNoneItem : Btn { }
    public class SetSectionLineNumberingRestartNewPageItem : Btn { }
    public class SetSectionLineNumberingRestartNewSectionItem : Btn { }
    public class SetSectionOneColumnItem : Btn { }
    public class SetSectionThreeColumnsItem : Btn { }
    public class SetSectionTwoColumnsItem : Btn { }
    public class SetSesquialteralParagraphSpacingItem : Btn { }
    public class SetSingleParagraphSpacingItem : Btn { }
    public class SetWideSectionPageMarginsItem : Btn { }
    public class ShowAllFieldCodesItem : Btn { }
    public class ShowAllFieldResultsItem : Btn { }
    public class ShowBorderShadingFormItem : Btn { }
    public class ShowColumnsSetupFormItem : Btn { }
    public class ShowDeleteTableCellsFormItem : Btn { }
    public class ShowDocumentPropertiesFormItem : Btn { }
    public class ShowEditStyleFormItem : Btn { }
    public class ShowFontFormItem : Btn { }
    public class ShowInsertTableCellsFormItem : Btn { }
    public class ShowLineNumberingFormItem : Btn { }
    public class ShowLineSpacingFormItem : Btn { }
    public class ShowPageMarginsSetupFormItem : Btn { }
    public class ShowParagraphFormItem : Btn { }
    public class ShowSplitTableCellsForm : Btn { }
    public class ShowTableOptionsFormItem : Btn { }
    public class ShowTablePropertiesFormItem : Btn { }
    public class SplitTableItem : Btn { }
    public class SwitchToDraftViewItem : Btn { }
    public class SwitchToPrintLayoutViewItem : Btn { }
    public class SwitchToSimpleViewItem : Btn { }
    public class ToggleBulletedListItem : Btn { }
    public class ToggleDifferentFirstPageItem : Btn { }
    public class ToggleDifferentOddAndEvenPagesItem : Btn { }
    public class ToggleFontBoldItem : Btn { }
    public class ToggleFontDoubleStrikeoutItem : Btn { }
    public class ToggleFontDoubleUnderlineItem : Btn { }
    public class ToggleFontItalicItem : Btn { }
    public class ToggleFontStrikeoutItem : Btn { }
    public class ToggleFontSubscriptItem : Btn { }
    public class ToggleFontSuperscriptItem : Btn { }
    public class ToggleFontUnderlineItem : Btn { }
    public class ToggleLinkToPreviousItem : Btn { }
    public class ToggleMultiLevelListItem : Btn { }
    public class ToggleNumberingListItem : Btn { }
    public class ToggleParagraphAlignmentCenterItem : Btn { }
    public class ToggleParagraphAlignmentJustifyItem : Btn { }
    public class ToggleParagraphAlignmentLeftItem : Btn { }
    public class ToggleParagraphAlignmentRightItem : Btn { }
    public class ToggleParagraphSuppressLineNumbersItem : Btn { }
    public class ToggleShowHorizontalRulerItem : Btn { }
    public class ToggleShowTableGridLinesItem : Btn { }
    public class ToggleShowVerticalRulerItem : Btn { }
    public class ToggleShowWhitespaceItem : Btn { }
    public class ToggleTableAutoFitContentsItem : Btn { }
    public class ToggleTableAutoFitWindowItem : Btn { }
    public class ToggleTableCellsAllBordersItem : Btn { }
    public class ToggleTableCellsBottomBorderItem : Btn { }
    public class ToggleTableCellsBottomCenterAlignmentItem : Btn { }
    public class ToggleTableCellsBottomLeftAlignmentItem : Btn { }
    public class ToggleTableCellsBottomRightAlignmentItem : Btn { }
    public class ToggleTableCellsInsideBorderItem : Btn { }
    public class ToggleTableCellsInsideHorizontalBorderItem : Btn { }
    public class ToggleTableCellsInsideVerticalBorderItem : Btn { }
    public class ToggleTableCellsLeftBorderItem : Btn { }
    public class ToggleTableCellsMiddleCenterAlignmentItem : Btn { }
    public class ToggleTableCellsMiddleLeftAlignmentItem : Btn { }
    public class ToggleTableCellsMiddleRightAlignmentItem : Btn { }
    public class ToggleTableCellsOutsideBorderItem : Btn { }
    public class ToggleTableCellsRightBorderItem : Btn { }
    public class ToggleTableCellsTopBorderItem : Btn { }
    public class ToggleTableCellsTopCenterAlignmentItem : Btn { }
    public class ToggleTableCellsTopLeftAlignmentItem : Btn { }
    public class ToggleTableCellsTopRightAlignmentItem : Btn { }
    public class ToggleTableFixedColumnWidthItem : Btn { }
    public class ToggleTextCaseItem : Btn { }
    public class ToggleViewMergedDataItem : Btn { }
    public class UndoItem : Btn { }
    public class UnprotectDocumentItem : Btn { }
    public class UpdateTableOfContentsItem : Btn { }
    public class UpdateTableOfFiguresItem : Btn { }
    public class ZoomInItem : Btn { }
    public class ZoomOutItem : Btn { }
}
