Imports DevExpress.XtraRichEdit.Commands

Imports DevExpress.XtraEditors

Partial Public Class RichEditUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "InitializeComponent"
    Private Sub InitializeComponentPart2()
        Me.FontBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeFontNameItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FF", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeFontSizeItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.FontSizeIncreaseItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FG", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.FontSizeDecreaseItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FK", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontBoldItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontItalicItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontUnderlineItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontDoubleUnderlineItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontStrikeoutItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontDoubleStrikeoutItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontSuperscriptItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontSubscriptItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeFontColorItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeFontHighlightColorItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "I", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeTextCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ClearFormattingItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "E", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowFontFormItem1)})
        Me.ChangeFontNameItem1.Edit = Me.RepositoryItemFontEdit1
        Me.ChangeFontNameItem1.Id = 14
        Me.ChangeFontNameItem1.Name = "ChangeFontNameItem1"
        Me.RepositoryItemFontEdit1.AutoHeight = False
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        Me.ChangeFontSizeItem1.Edit = Me.RepositoryItemRichEditFontSizeEdit1
        Me.ChangeFontSizeItem1.Id = 15
        Me.ChangeFontSizeItem1.Name = "ChangeFontSizeItem1"
        Me.RepositoryItemRichEditFontSizeEdit1.AutoHeight = False
        Me.RepositoryItemRichEditFontSizeEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemRichEditFontSizeEdit1.Control = Me.RichEditControl1
        Me.RepositoryItemRichEditFontSizeEdit1.Name = "RepositoryItemRichEditFontSizeEdit1"
        Me.FontSizeIncreaseItem1.Id = 16
        Me.FontSizeIncreaseItem1.Name = "FontSizeIncreaseItem1"
        Me.FontSizeDecreaseItem1.Id = 17
        Me.FontSizeDecreaseItem1.Name = "FontSizeDecreaseItem1"
        Me.ToggleFontBoldItem1.Id = 18
        Me.ToggleFontBoldItem1.Name = "ToggleFontBoldItem1"
        Me.ToggleFontItalicItem1.Id = 19
        Me.ToggleFontItalicItem1.Name = "ToggleFontItalicItem1"
        Me.ToggleFontUnderlineItem1.Id = 20
        Me.ToggleFontUnderlineItem1.Name = "ToggleFontUnderlineItem1"
        Me.ToggleFontDoubleUnderlineItem1.Id = 21
        Me.ToggleFontDoubleUnderlineItem1.Name = "ToggleFontDoubleUnderlineItem1"
        Me.ToggleFontStrikeoutItem1.Id = 22
        Me.ToggleFontStrikeoutItem1.Name = "ToggleFontStrikeoutItem1"
        Me.ToggleFontDoubleStrikeoutItem1.Id = 23
        Me.ToggleFontDoubleStrikeoutItem1.Name = "ToggleFontDoubleStrikeoutItem1"
        Me.ToggleFontSuperscriptItem1.Id = 24
        Me.ToggleFontSuperscriptItem1.Name = "ToggleFontSuperscriptItem1"
        Me.ToggleFontSubscriptItem1.Id = 25
        Me.ToggleFontSubscriptItem1.Name = "ToggleFontSubscriptItem1"
        Me.ChangeFontColorItem1.Id = 26
        Me.ChangeFontColorItem1.Name = "ChangeFontColorItem1"
        Me.ChangeFontHighlightColorItem1.Id = 27
        Me.ChangeFontHighlightColorItem1.Name = "ChangeFontHighlightColorItem1"
        Me.ChangeTextCaseItem1.Id = 28
        Me.ChangeTextCaseItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MakeTextUpperCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.MakeTextLowerCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.CapitalizeEachWordCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTextCaseItem1)})
        Me.ChangeTextCaseItem1.Name = "ChangeTextCaseItem1"
        Me.MakeTextUpperCaseItem1.Id = 29
        Me.MakeTextUpperCaseItem1.Name = "MakeTextUpperCaseItem1"
        Me.MakeTextLowerCaseItem1.Id = 30
        Me.MakeTextLowerCaseItem1.Name = "MakeTextLowerCaseItem1"
        Me.CapitalizeEachWordCaseItem1.Id = 31
        Me.CapitalizeEachWordCaseItem1.Name = "CapitalizeEachWordCaseItem1"
        Me.ToggleTextCaseItem1.Id = 32
        Me.ToggleTextCaseItem1.Name = "ToggleTextCaseItem1"
        Me.ClearFormattingItem1.Id = 33
        Me.ClearFormattingItem1.Name = "ClearFormattingItem1"
        Me.ShowFontFormItem1.Id = 34
        Me.ShowFontFormItem1.Name = "ShowFontFormItem1"
        Me.ParagraphBar1.Control = Me.RichEditControl1
        Me.ParagraphBar1.DockCol = 6
        Me.ParagraphBar1.DockRow = 0
        Me.ParagraphBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.ParagraphBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleBulletedListItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "U", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleNumberingListItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "N", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleMultiLevelListItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "M", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.DecreaseIndentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AO", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.IncreaseIndentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AI", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentLeftItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AL", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentCenterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentRightItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AR", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentJustifyItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AJ", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleShowWhitespaceItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeParagraphLineSpacingItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "K", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeParagraphBackColorItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "H", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowParagraphFormItem1)})
        Me.ToggleBulletedListItem1.Id = 35
        Me.ToggleBulletedListItem1.Name = "ToggleBulletedListItem1"
        Me.ToggleNumberingListItem1.Id = 36
        Me.ToggleNumberingListItem1.Name = "ToggleNumberingListItem1"
        Me.ToggleMultiLevelListItem1.Id = 37
        Me.ToggleMultiLevelListItem1.Name = "ToggleMultiLevelListItem1"
        Me.DecreaseIndentItem1.Id = 38
        Me.DecreaseIndentItem1.Name = "DecreaseIndentItem1"
        Me.IncreaseIndentItem1.Id = 39
        Me.IncreaseIndentItem1.Name = "IncreaseIndentItem1"
        Me.ToggleParagraphAlignmentLeftItem1.Id = 40
        Me.ToggleParagraphAlignmentLeftItem1.Name = "ToggleParagraphAlignmentLeftItem1"
        Me.ToggleParagraphAlignmentCenterItem1.Id = 41
        Me.ToggleParagraphAlignmentCenterItem1.Name = "ToggleParagraphAlignmentCenterItem1"
        Me.ToggleParagraphAlignmentRightItem1.Id = 42
        Me.ToggleParagraphAlignmentRightItem1.Name = "ToggleParagraphAlignmentRightItem1"
        Me.ToggleParagraphAlignmentJustifyItem1.Id = 43
        Me.ToggleParagraphAlignmentJustifyItem1.Name = "ToggleParagraphAlignmentJustifyItem1"
        Me.ToggleShowWhitespaceItem1.Id = 44
        Me.ToggleShowWhitespaceItem1.Name = "ToggleShowWhitespaceItem1"
        Me.ChangeParagraphLineSpacingItem1.Id = 45
        Me.ChangeParagraphLineSpacingItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetSingleParagraphSpacingItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSesquialteralParagraphSpacingItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetDoubleParagraphSpacingItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowLineSpacingFormItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.AddSpacingBeforeParagraphItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.RemoveSpacingBeforeParagraphItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.AddSpacingAfterParagraphItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.RemoveSpacingAfterParagraphItem1)})
        Me.ChangeParagraphLineSpacingItem1.Name = "ChangeParagraphLineSpacingItem1"
        Me.SetSingleParagraphSpacingItem1.Id = 46
        Me.SetSingleParagraphSpacingItem1.Name = "SetSingleParagraphSpacingItem1"
        Me.SetSesquialteralParagraphSpacingItem1.Id = 47
        Me.SetSesquialteralParagraphSpacingItem1.Name = "SetSesquialteralParagraphSpacingItem1"
        Me.SetDoubleParagraphSpacingItem1.Id = 48
        Me.SetDoubleParagraphSpacingItem1.Name = "SetDoubleParagraphSpacingItem1"
        Me.ShowLineSpacingFormItem1.Id = 49
        Me.ShowLineSpacingFormItem1.Name = "ShowLineSpacingFormItem1"
        Me.AddSpacingBeforeParagraphItem1.Id = 50
        Me.AddSpacingBeforeParagraphItem1.Name = "AddSpacingBeforeParagraphItem1"
        Me.RemoveSpacingBeforeParagraphItem1.Id = 51
        Me.RemoveSpacingBeforeParagraphItem1.Name = "RemoveSpacingBeforeParagraphItem1"
        Me.AddSpacingAfterParagraphItem1.Id = 52
        Me.AddSpacingAfterParagraphItem1.Name = "AddSpacingAfterParagraphItem1"
        Me.RemoveSpacingAfterParagraphItem1.Id = 53
        Me.RemoveSpacingAfterParagraphItem1.Name = "RemoveSpacingAfterParagraphItem1"
        Me.ChangeParagraphBackColorItem1.Id = 54
        Me.ChangeParagraphBackColorItem1.Name = "ChangeParagraphBackColorItem1"
        Me.ShowParagraphFormItem1.Id = 55
        Me.ShowParagraphFormItem1.Name = "ShowParagraphFormItem1"
        Me.StylesBar1.Control = Me.RichEditControl1
        Me.StylesBar1.DockCol = 2
        Me.StylesBar1.DockRow = 0
        Me.StylesBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.StylesBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeStyleItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowEditStyleFormItem1)})
        Me.ChangeStyleItem1.Edit = Me.RepositoryItemRichEditStyleEdit1
        Me.ChangeStyleItem1.Id = 56
        Me.ChangeStyleItem1.Name = "ChangeStyleItem1"
        Me.RepositoryItemRichEditStyleEdit1.AutoHeight = False
        Me.RepositoryItemRichEditStyleEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemRichEditStyleEdit1.Control = Me.RichEditControl1
        Me.RepositoryItemRichEditStyleEdit1.Name = "RepositoryItemRichEditStyleEdit1"
        Me.ShowEditStyleFormItem1.Id = 57
        Me.ShowEditStyleFormItem1.Name = "ShowEditStyleFormItem1"
        Me.EditingBar1.Control = Me.RichEditControl1
        Me.EditingBar1.DockCol = 5
        Me.EditingBar1.DockRow = 0
        Me.EditingBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.EditingBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.FindItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FD", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ReplaceItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "R", "")})
        Me.FindItem1.Id = 58
        Me.FindItem1.Name = "FindItem1"
        Me.ReplaceItem1.Id = 59
        Me.ReplaceItem1.Name = "ReplaceItem1"
        Me.PagesBar1.Control = Me.RichEditControl1
        Me.PagesBar1.DockCol = 2
        Me.PagesBar1.DockRow = 1
        Me.PagesBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.PagesBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertPageBreakItem21, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", "")})
        Me.InsertPageBreakItem21.Id = 60
        Me.InsertPageBreakItem21.Name = "InsertPageBreakItem21"
        Me.TablesBar1.Control = Me.RichEditControl1
        Me.TablesBar1.DockCol = 4
        Me.TablesBar1.DockRow = 1
        Me.TablesBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.TablesBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "T", "")})
        Me.InsertTableItem1.Id = 61
        Me.InsertTableItem1.Name = "InsertTableItem1"
        Me.IllustrationsBar1.Control = Me.RichEditControl1
        Me.IllustrationsBar1.DockCol = 0
        Me.IllustrationsBar1.DockRow = 1
        Me.IllustrationsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.IllustrationsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertPictureItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "P", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertFloatingPictureItem1)})
        Me.InsertPictureItem1.Id = 62
        Me.InsertPictureItem1.Name = "InsertPictureItem1"
        Me.InsertFloatingPictureItem1.Id = 63
        Me.InsertFloatingPictureItem1.Name = "InsertFloatingPictureItem1"
        Me.LinksBar1.Control = Me.RichEditControl1
        Me.LinksBar1.DockCol = 5
        Me.LinksBar1.DockRow = 1
        Me.LinksBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.LinksBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertBookmarkItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "K", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertHyperlinkItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "I", "")})
        Me.InsertBookmarkItem1.Id = 64
        Me.InsertBookmarkItem1.Name = "InsertBookmarkItem1"
        Me.InsertHyperlinkItem1.Id = 65
        Me.InsertHyperlinkItem1.Name = "InsertHyperlinkItem1"
        Me.HeaderFooterBar1.Control = Me.RichEditControl1
        Me.HeaderFooterBar1.DockCol = 3
        Me.HeaderFooterBar1.DockRow = 2
        Me.HeaderFooterBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.HeaderFooterBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.EditPageHeaderItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "H", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.EditPageFooterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "O", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertPageNumberItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "NU", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertPageCountItem1)})
        Me.EditPageHeaderItem1.Id = 66
        Me.EditPageHeaderItem1.Name = "EditPageHeaderItem1"
        Me.EditPageFooterItem1.Id = 67
        Me.EditPageFooterItem1.Name = "EditPageFooterItem1"
        Me.InsertPageNumberItem1.Id = 68
        Me.InsertPageNumberItem1.Name = "InsertPageNumberItem1"
        Me.InsertPageCountItem1.Id = 69
        Me.InsertPageCountItem1.Name = "InsertPageCountItem1"
        Me.TextBar1.Control = Me.RichEditControl1
        Me.TextBar1.DockCol = 1
        Me.TextBar1.DockRow = 1
        Me.TextBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.TextBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTextBoxItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "X", "")})
        Me.InsertTextBoxItem1.Id = 70
        Me.InsertTextBoxItem1.Name = "InsertTextBoxItem1"
        Me.SymbolsBar1.Control = Me.RichEditControl1
        Me.SymbolsBar1.DockCol = 3
        Me.SymbolsBar1.DockRow = 1
        Me.SymbolsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.SymbolsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertSymbolItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "U", "")})
        Me.InsertSymbolItem1.Id = 71
        Me.InsertSymbolItem1.Name = "InsertSymbolItem1"
        Me.PageSetupBar1.Control = Me.RichEditControl1
        Me.PageSetupBar1.DockCol = 4
        Me.PageSetupBar1.DockRow = 2
        Me.PageSetupBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.PageSetupBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeSectionPageMarginsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "M", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeSectionPageOrientationItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "O", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeSectionPaperKindItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "SZ", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeSectionColumnsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "J", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertBreakItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeSectionLineNumberingItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "LN", "")})
        Me.ChangeSectionPageMarginsItem1.Id = 72
        Me.ChangeSectionPageMarginsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetNormalSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetNarrowSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetModerateSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetWideSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowPageMarginsSetupFormItem1)})
        Me.ChangeSectionPageMarginsItem1.Name = "ChangeSectionPageMarginsItem1"
        Me.SetNormalSectionPageMarginsItem1.Id = 73
        Me.SetNormalSectionPageMarginsItem1.Name = "SetNormalSectionPageMarginsItem1"
        Me.SetNarrowSectionPageMarginsItem1.Id = 74
        Me.SetNarrowSectionPageMarginsItem1.Name = "SetNarrowSectionPageMarginsItem1"
        Me.SetModerateSectionPageMarginsItem1.Id = 75
        Me.SetModerateSectionPageMarginsItem1.Name = "SetModerateSectionPageMarginsItem1"
        Me.SetWideSectionPageMarginsItem1.Id = 76
        Me.SetWideSectionPageMarginsItem1.Name = "SetWideSectionPageMarginsItem1"
        Me.ShowPageMarginsSetupFormItem1.Id = 77
        Me.ShowPageMarginsSetupFormItem1.Name = "ShowPageMarginsSetupFormItem1"
        Me.ChangeSectionPageOrientationItem1.Id = 78
        Me.ChangeSectionPageOrientationItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetPortraitPageOrientationItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetLandscapePageOrientationItem1)})
        Me.ChangeSectionPageOrientationItem1.Name = "ChangeSectionPageOrientationItem1"
        Me.SetPortraitPageOrientationItem1.Id = 79
        Me.SetPortraitPageOrientationItem1.Name = "SetPortraitPageOrientationItem1"
        Me.SetLandscapePageOrientationItem1.Id = 80
        Me.SetLandscapePageOrientationItem1.Name = "SetLandscapePageOrientationItem1"
        Me.ChangeSectionPaperKindItem1.Id = 81
        Me.ChangeSectionPaperKindItem1.Name = "ChangeSectionPaperKindItem1"
        Me.ChangeSectionColumnsItem1.Id = 82
        Me.ChangeSectionColumnsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionOneColumnItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionTwoColumnsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionThreeColumnsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowColumnsSetupFormItem1)})
        Me.ChangeSectionColumnsItem1.Name = "ChangeSectionColumnsItem1"
        Me.SetSectionOneColumnItem1.Id = 83
        Me.SetSectionOneColumnItem1.Name = "SetSectionOneColumnItem1"
        Me.SetSectionTwoColumnsItem1.Id = 84
        Me.SetSectionTwoColumnsItem1.Name = "SetSectionTwoColumnsItem1"
        Me.SetSectionThreeColumnsItem1.Id = 85
        Me.SetSectionThreeColumnsItem1.Name = "SetSectionThreeColumnsItem1"
        Me.ShowColumnsSetupFormItem1.Id = 86
        Me.ShowColumnsSetupFormItem1.Name = "ShowColumnsSetupFormItem1"
        Me.InsertBreakItem1.Id = 87
        Me.InsertBreakItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertPageBreakItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertColumnBreakItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertSectionBreakNextPageItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertSectionBreakEvenPageItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertSectionBreakOddPageItem1)})
        Me.InsertBreakItem1.Name = "InsertBreakItem1"
        Me.InsertPageBreakItem1.Id = 88
        Me.InsertPageBreakItem1.Name = "InsertPageBreakItem1"
        Me.InsertColumnBreakItem1.Id = 89
        Me.InsertColumnBreakItem1.Name = "InsertColumnBreakItem1"
        Me.InsertSectionBreakNextPageItem1.Id = 90
        Me.InsertSectionBreakNextPageItem1.Name = "InsertSectionBreakNextPageItem1"
        Me.InsertSectionBreakEvenPageItem1.Id = 91
        Me.InsertSectionBreakEvenPageItem1.Name = "InsertSectionBreakEvenPageItem1"
        Me.InsertSectionBreakOddPageItem1.Id = 92
        Me.InsertSectionBreakOddPageItem1.Name = "InsertSectionBreakOddPageItem1"
        Me.ChangeSectionLineNumberingItem1.Id = 93
        Me.ChangeSectionLineNumberingItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingNoneItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingContinuousItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingRestartNewPageItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingRestartNewSectionItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleParagraphSuppressLineNumbersItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowLineNumberingFormItem1)})
        Me.ChangeSectionLineNumberingItem1.Name = "ChangeSectionLineNumberingItem1"
        Me.SetSectionLineNumberingNoneItem1.Id = 94
        Me.SetSectionLineNumberingNoneItem1.Name = "SetSectionLineNumberingNoneItem1"
        Me.SetSectionLineNumberingContinuousItem1.Id = 95
        Me.SetSectionLineNumberingContinuousItem1.Name = "SetSectionLineNumberingContinuousItem1"
        Me.SetSectionLineNumberingRestartNewPageItem1.Id = 96
        Me.SetSectionLineNumberingRestartNewPageItem1.Name = "SetSectionLineNumberingRestartNewPageItem1"
        Me.SetSectionLineNumberingRestartNewSectionItem1.Id = 97
        Me.SetSectionLineNumberingRestartNewSectionItem1.Name = "SetSectionLineNumberingRestartNewSectionItem1"
        Me.ToggleParagraphSuppressLineNumbersItem1.Id = 98
        Me.ToggleParagraphSuppressLineNumbersItem1.Name = "ToggleParagraphSuppressLineNumbersItem1"
        Me.ShowLineNumberingFormItem1.Id = 99
        Me.ShowLineNumberingFormItem1.Name = "ShowLineNumberingFormItem1"
        Me.PageBackgroundBar1.Control = Me.RichEditControl1
        Me.PageBackgroundBar1.DockCol = 5
        Me.PageBackgroundBar1.DockRow = 2
        Me.PageBackgroundBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.PageBackgroundBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangePageColorItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "PC", "")})
        Me.ChangePageColorItem1.Id = 100
        Me.ChangePageColorItem1.Name = "ChangePageColorItem1"
        Me.TableOfContentsBar1.Control = Me.RichEditControl1
        Me.TableOfContentsBar1.DockCol = 6
        Me.TableOfContentsBar1.DockRow = 1
        Me.TableOfContentsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.TableOfContentsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableOfContentsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "T", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.UpdateTableOfContentsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "U", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.AddParagraphsToTableOfContentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "A", "")})
        Me.InsertTableOfContentsItem1.Id = 101
        Me.InsertTableOfContentsItem1.Name = "InsertTableOfContentsItem1"
        Me.UpdateTableOfContentsItem1.Id = 102
        Me.UpdateTableOfContentsItem1.Name = "UpdateTableOfContentsItem1"
        Me.AddParagraphsToTableOfContentItem1.Id = 103
        Me.AddParagraphsToTableOfContentItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem6), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem7), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem8), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem9), New DevExpress.XtraBars.LinkPersistInfo(Me.SetParagraphHeadingLevelItem10)})
        Me.AddParagraphsToTableOfContentItem1.Name = "AddParagraphsToTableOfContentItem1"
        Me.SetParagraphHeadingLevelItem1.Id = 104
        Me.SetParagraphHeadingLevelItem1.Name = "SetParagraphHeadingLevelItem1"
        Me.SetParagraphHeadingLevelItem1.OutlineLevel = 0
        Me.SetParagraphHeadingLevelItem2.Id = 105
        Me.SetParagraphHeadingLevelItem2.Name = "SetParagraphHeadingLevelItem2"
        Me.SetParagraphHeadingLevelItem2.OutlineLevel = 1
        Me.SetParagraphHeadingLevelItem3.Id = 106
        Me.SetParagraphHeadingLevelItem3.Name = "SetParagraphHeadingLevelItem3"
        Me.SetParagraphHeadingLevelItem3.OutlineLevel = 2
        Me.SetParagraphHeadingLevelItem4.Id = 107
        Me.SetParagraphHeadingLevelItem4.Name = "SetParagraphHeadingLevelItem4"
        Me.SetParagraphHeadingLevelItem4.OutlineLevel = 3
        Me.SetParagraphHeadingLevelItem5.Id = 108
        Me.SetParagraphHeadingLevelItem5.Name = "SetParagraphHeadingLevelItem5"
        Me.SetParagraphHeadingLevelItem5.OutlineLevel = 4
        Me.SetParagraphHeadingLevelItem6.Id = 109
        Me.SetParagraphHeadingLevelItem6.Name = "SetParagraphHeadingLevelItem6"
        Me.SetParagraphHeadingLevelItem6.OutlineLevel = 5
        Me.SetParagraphHeadingLevelItem7.Id = 110
        Me.SetParagraphHeadingLevelItem7.Name = "SetParagraphHeadingLevelItem7"
        Me.SetParagraphHeadingLevelItem7.OutlineLevel = 6
        Me.SetParagraphHeadingLevelItem8.Id = 111
        Me.SetParagraphHeadingLevelItem8.Name = "SetParagraphHeadingLevelItem8"
        Me.SetParagraphHeadingLevelItem8.OutlineLevel = 7
        Me.SetParagraphHeadingLevelItem9.Id = 112
        Me.SetParagraphHeadingLevelItem9.Name = "SetParagraphHeadingLevelItem9"
        Me.SetParagraphHeadingLevelItem9.OutlineLevel = 8
        Me.SetParagraphHeadingLevelItem10.Id = 113
        Me.SetParagraphHeadingLevelItem10.Name = "SetParagraphHeadingLevelItem10"
        Me.SetParagraphHeadingLevelItem10.OutlineLevel = 9
        Me.CaptionsBar1.Control = Me.RichEditControl1
        Me.CaptionsBar1.DockCol = 7
        Me.CaptionsBar1.DockRow = 1
        Me.CaptionsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.CaptionsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertCaptionPlaceholderItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "C", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableOfFiguresPlaceholderItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "G", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.UpdateTableOfFiguresItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "V", "")})
        Me.InsertCaptionPlaceholderItem1.Id = 114
        Me.InsertCaptionPlaceholderItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.InsertFiguresCaptionItems1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertTablesCaptionItems1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertEquationsCaptionItems1)})
        Me.InsertCaptionPlaceholderItem1.Name = "InsertCaptionPlaceholderItem1"
        Me.InsertFiguresCaptionItems1.Id = 115
        Me.InsertFiguresCaptionItems1.Name = "InsertFiguresCaptionItems1"
        Me.InsertTablesCaptionItems1.Id = 116
        Me.InsertTablesCaptionItems1.Name = "InsertTablesCaptionItems1"
        Me.InsertEquationsCaptionItems1.Id = 117
        Me.InsertEquationsCaptionItems1.Name = "InsertEquationsCaptionItems1"
        Me.InsertTableOfFiguresPlaceholderItem1.Id = 118
        Me.InsertTableOfFiguresPlaceholderItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.InsertTableOfFiguresItems1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertTableOfTablesItems1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertTableOfEquationsItems1)})
        Me.InsertTableOfFiguresPlaceholderItem1.Name = "InsertTableOfFiguresPlaceholderItem1"
        Me.InsertTableOfFiguresItems1.Id = 119
        Me.InsertTableOfFiguresItems1.Name = "InsertTableOfFiguresItems1"
        Me.InsertTableOfTablesItems1.Id = 120
        Me.InsertTableOfTablesItems1.Name = "InsertTableOfTablesItems1"
        Me.InsertTableOfEquationsItems1.Id = 121
        Me.InsertTableOfEquationsItems1.Name = "InsertTableOfEquationsItems1"
        Me.UpdateTableOfFiguresItem1.Id = 122
        Me.UpdateTableOfFiguresItem1.Name = "UpdateTableOfFiguresItem1"
        Me.MailMergeBar1.Control = Me.RichEditControl1
        Me.MailMergeBar1.DockCol = 6
        Me.MailMergeBar1.DockRow = 2
        Me.MailMergeBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
    End Sub
#End Region

End Class
