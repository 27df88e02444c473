Partial Public Class RichEditUserControl
       Inherits DevExpress.XtraEditors.XtraUserControl

       Private Sub InitializeComponentPart3()
           Dim itemGroup1 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()

           Me.MailMergeBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.InsertMergeFieldItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowAllFieldCodesItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowAllFieldResultsItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleViewMergedDataItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "P", "")})
           Me.InsertMergeFieldItem1.Id = 123
           Me.InsertMergeFieldItem1.Name = "InsertMergeFieldItem1"
           Me.ShowAllFieldCodesItem1.Id = 124
           Me.ShowAllFieldCodesItem1.Name = "ShowAllFieldCodesItem1"
           Me.ShowAllFieldResultsItem1.Id = 125
           Me.ShowAllFieldResultsItem1.Name = "ShowAllFieldResultsItem1"
           Me.ToggleViewMergedDataItem1.Id = 126
           Me.ToggleViewMergedDataItem1.Name = "ToggleViewMergedDataItem1"
           Me.DocumentProofingBar1.Control = Me.RichEditControl1
           Me.DocumentProofingBar1.DockCol = 7
           Me.DocumentProofingBar1.DockRow = 2
           Me.DocumentProofingBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.DocumentProofingBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.CheckSpellingItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "S", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeLanguageItem1)})
           Me.CheckSpellingItem1.Id = 127
           Me.CheckSpellingItem1.Name = "CheckSpellingItem1"
           Me.ChangeLanguageItem1.Id = 128
           Me.ChangeLanguageItem1.Name = "ChangeLanguageItem1"
           Me.DocumentProtectionBar1.Control = Me.RichEditControl1
           Me.DocumentProtectionBar1.DockCol = 8
           Me.DocumentProtectionBar1.DockRow = 2
           Me.DocumentProtectionBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.DocumentProtectionBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ProtectDocumentItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeRangeEditingPermissionsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.UnprotectDocumentItem1)})
           Me.ProtectDocumentItem1.Id = 129
           Me.ProtectDocumentItem1.Name = "ProtectDocumentItem1"
           Me.ChangeRangeEditingPermissionsItem1.Id = 130
           Me.ChangeRangeEditingPermissionsItem1.Name = "ChangeRangeEditingPermissionsItem1"
           Me.UnprotectDocumentItem1.Id = 131
           Me.UnprotectDocumentItem1.Name = "UnprotectDocumentItem1"
           Me.DocumentCommentBar1.Control = Me.RichEditControl1
           Me.DocumentCommentBar1.DockCol = 9
           Me.DocumentCommentBar1.DockRow = 2
           Me.DocumentCommentBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.DocumentCommentBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.NewCommentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "C", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.DeleteCommentsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "D", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.PreviousCommentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "V", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.NextCommentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "N", "")})
           Me.NewCommentItem1.Id = 132
           Me.NewCommentItem1.Name = "NewCommentItem1"
           Me.DeleteCommentsItem1.Id = 133
           Me.DeleteCommentsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteOneCommentItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteAllCommentsShownItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteAllCommentsItem1)})
           Me.DeleteCommentsItem1.Name = "DeleteCommentsItem1"
           Me.DeleteOneCommentItem1.Id = 134
           Me.DeleteOneCommentItem1.Name = "DeleteOneCommentItem1"
           Me.DeleteAllCommentsShownItem1.Id = 135
           Me.DeleteAllCommentsShownItem1.Name = "DeleteAllCommentsShownItem1"
           Me.DeleteAllCommentsItem1.Id = 136
           Me.DeleteAllCommentsItem1.Name = "DeleteAllCommentsItem1"
           Me.PreviousCommentItem1.Id = 137
           Me.PreviousCommentItem1.Name = "PreviousCommentItem1"
           Me.NextCommentItem1.Id = 138
           Me.NextCommentItem1.Name = "NextCommentItem1"
           Me.DocumentTrackingBar1.Control = Me.RichEditControl1
           Me.DocumentTrackingBar1.DockCol = 10
           Me.DocumentTrackingBar1.DockRow = 2
           Me.DocumentTrackingBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.DocumentTrackingBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeCommentItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ReviewersItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ReviewingPaneItem1)})
           Me.ChangeCommentItem1.Id = 139
           Me.ChangeCommentItem1.Name = "ChangeCommentItem1"
           Me.ReviewersItem1.Id = 140
           Me.ReviewersItem1.Name = "ReviewersItem1"
           Me.ReviewingPaneItem1.Id = 141
           Me.ReviewingPaneItem1.Name = "ReviewingPaneItem1"
           Me.DocumentViewsBar1.Control = Me.RichEditControl1
           Me.DocumentViewsBar1.DockCol = 0
           Me.DocumentViewsBar1.DockRow = 2
           Me.DocumentViewsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.DocumentViewsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.SwitchToSimpleViewItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "L", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.SwitchToDraftViewItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "E", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.SwitchToPrintLayoutViewItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "P", "")})
           Me.SwitchToSimpleViewItem1.Id = 142
           Me.SwitchToSimpleViewItem1.Name = "SwitchToSimpleViewItem1"
           Me.SwitchToDraftViewItem1.Id = 143
           Me.SwitchToDraftViewItem1.Name = "SwitchToDraftViewItem1"
           Me.SwitchToPrintLayoutViewItem1.Id = 144
           Me.SwitchToPrintLayoutViewItem1.Name = "SwitchToPrintLayoutViewItem1"
           Me.ShowBar1.Control = Me.RichEditControl1
           Me.ShowBar1.DockCol = 1
           Me.ShowBar1.DockRow = 2
           Me.ShowBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.ShowBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleShowHorizontalRulerItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleShowVerticalRulerItem1)})
           Me.ToggleShowHorizontalRulerItem1.Id = 145
           Me.ToggleShowHorizontalRulerItem1.Name = "ToggleShowHorizontalRulerItem1"
           Me.ToggleShowVerticalRulerItem1.Id = 146
           Me.ToggleShowVerticalRulerItem1.Name = "ToggleShowVerticalRulerItem1"
           Me.ZoomBar1.Control = Me.RichEditControl1
           Me.ZoomBar1.DockCol = 2
           Me.ZoomBar1.DockRow = 2
           Me.ZoomBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.ZoomBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ZoomOutItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ZoomInItem1)})
           Me.ZoomOutItem1.Id = 147
           Me.ZoomOutItem1.Name = "ZoomOutItem1"
           Me.ZoomInItem1.Id = 148
           Me.ZoomInItem1.Name = "ZoomInItem1"
           Me.HeaderFooterToolsDesignNavigationBar1.Control = Me.RichEditControl1
           Me.HeaderFooterToolsDesignNavigationBar1.DockCol = 0
           Me.HeaderFooterToolsDesignNavigationBar1.DockRow = 3
           Me.HeaderFooterToolsDesignNavigationBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.HeaderFooterToolsDesignNavigationBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.GoToPageHeaderItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "E", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.GoToPageFooterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "G", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.GoToNextHeaderFooterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "X", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.GoToPreviousHeaderFooterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "R", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleLinkToPreviousItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "K", "")})
           Me.GoToPageHeaderItem1.Id = 149
           Me.GoToPageHeaderItem1.Name = "GoToPageHeaderItem1"
           Me.GoToPageFooterItem1.Id = 150
           Me.GoToPageFooterItem1.Name = "GoToPageFooterItem1"
           Me.GoToNextHeaderFooterItem1.Id = 151
           Me.GoToNextHeaderFooterItem1.Name = "GoToNextHeaderFooterItem1"
           Me.GoToPreviousHeaderFooterItem1.Id = 152
           Me.GoToPreviousHeaderFooterItem1.Name = "GoToPreviousHeaderFooterItem1"
           Me.ToggleLinkToPreviousItem1.Id = 153
           Me.ToggleLinkToPreviousItem1.Name = "ToggleLinkToPreviousItem1"
           Me.HeaderFooterToolsDesignOptionsBar1.Control = Me.RichEditControl1
           Me.HeaderFooterToolsDesignOptionsBar1.DockCol = 2
           Me.HeaderFooterToolsDesignOptionsBar1.DockRow = 3
           Me.HeaderFooterToolsDesignOptionsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.HeaderFooterToolsDesignOptionsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleDifferentFirstPageItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "A", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleDifferentOddAndEvenPagesItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "V", "")})
           Me.ToggleDifferentFirstPageItem1.Id = 154
           Me.ToggleDifferentFirstPageItem1.Name = "ToggleDifferentFirstPageItem1"
           Me.ToggleDifferentOddAndEvenPagesItem1.Id = 155
           Me.ToggleDifferentOddAndEvenPagesItem1.Name = "ToggleDifferentOddAndEvenPagesItem1"
           Me.HeaderFooterToolsDesignCloseBar1.Control = Me.RichEditControl1
           Me.HeaderFooterToolsDesignCloseBar1.DockCol = 1
           Me.HeaderFooterToolsDesignCloseBar1.DockRow = 3
           Me.HeaderFooterToolsDesignCloseBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.HeaderFooterToolsDesignCloseBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ClosePageHeaderFooterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "C", "")})
           Me.ClosePageHeaderFooterItem1.Id = 156
           Me.ClosePageHeaderFooterItem1.Name = "ClosePageHeaderFooterItem1"
           Me.TableStyleOptionsBar1.Control = Me.RichEditControl1
           Me.TableStyleOptionsBar1.DockCol = 3
           Me.TableStyleOptionsBar1.DockRow = 3
           Me.TableStyleOptionsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableStyleOptionsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFirstRowItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleLastRowItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleBandedRowsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFirstColumnItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleLastColumnItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleBandedColumnsItem1)})
           Me.ToggleFirstRowItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
           Me.ToggleFirstRowItem1.Id = 157
           Me.ToggleFirstRowItem1.Name = "ToggleFirstRowItem1"
           Me.ToggleLastRowItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
           Me.ToggleLastRowItem1.Id = 158
           Me.ToggleLastRowItem1.Name = "ToggleLastRowItem1"
           Me.ToggleBandedRowsItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
           Me.ToggleBandedRowsItem1.Id = 159
           Me.ToggleBandedRowsItem1.Name = "ToggleBandedRowsItem1"
           Me.ToggleFirstColumnItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
           Me.ToggleFirstColumnItem1.Id = 160
           Me.ToggleFirstColumnItem1.Name = "ToggleFirstColumnItem1"
           Me.ToggleLastColumnItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
           Me.ToggleLastColumnItem1.Id = 161
           Me.ToggleLastColumnItem1.Name = "ToggleLastColumnItem1"
           Me.ToggleBandedColumnsItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
           Me.ToggleBandedColumnsItem1.Id = 162
           Me.ToggleBandedColumnsItem1.Name = "ToggleBandedColumnsItem1"
           Me.TableStylesBar1.Control = Me.RichEditControl1
           Me.TableStylesBar1.DockCol = 5
           Me.TableStylesBar1.DockRow = 3
           Me.TableStylesBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableStylesBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.GalleryChangeTableStyleItem1)})
           Me.GalleryChangeTableStyleItem1.CurrentItem = Nothing
           Me.GalleryChangeTableStyleItem1.DeleteItemLink = Nothing
           Me.GalleryChangeTableStyleItem1.Gallery.ColumnCount = 3
           Me.GalleryChangeTableStyleItem1.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {itemGroup1})
           Me.GalleryChangeTableStyleItem1.Gallery.ImageSize = New System.Drawing.Size(65, 46)
           Me.GalleryChangeTableStyleItem1.Id = 163
           Me.GalleryChangeTableStyleItem1.ModifyItemLink = Nothing
           Me.GalleryChangeTableStyleItem1.Name = "GalleryChangeTableStyleItem1"
           Me.GalleryChangeTableStyleItem1.NewItemLink = Nothing
           Me.GalleryChangeTableStyleItem1.PopupGallery = Nothing
           Me.TableDrawBordersBar1.Control = Me.RichEditControl1
           Me.TableDrawBordersBar1.DockCol = 7
           Me.TableDrawBordersBar1.DockRow = 3
           Me.TableDrawBordersBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableDrawBordersBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeTableBorderLineStyleItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeTableBorderLineWeightItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeTableBorderColorItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "C", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeTableBordersItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeTableCellsShadingItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "H", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowBorderShadingFormItem1)})
           Me.ChangeTableBorderLineStyleItem1.Edit = Me.RepositoryItemBorderLineStyle1
           Me.ChangeTableBorderLineStyleItem1.EditWidth = 130
           Me.ChangeTableBorderLineStyleItem1.Id = 164
           Me.ChangeTableBorderLineStyleItem1.Name = "ChangeTableBorderLineStyleItem1"
           Me.RepositoryItemBorderLineStyle1.AutoHeight = False
           Me.RepositoryItemBorderLineStyle1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
           Me.RepositoryItemBorderLineStyle1.Control = Me.RichEditControl1
           Me.RepositoryItemBorderLineStyle1.Name = "RepositoryItemBorderLineStyle1"
           Me.ChangeTableBorderLineWeightItem1.Edit = Me.RepositoryItemBorderLineWeight1
           Me.ChangeTableBorderLineWeightItem1.EditValue = 20
           Me.ChangeTableBorderLineWeightItem1.EditWidth = 130
           Me.ChangeTableBorderLineWeightItem1.Id = 165
           Me.ChangeTableBorderLineWeightItem1.Name = "ChangeTableBorderLineWeightItem1"
           Me.RepositoryItemBorderLineWeight1.AutoHeight = False
           Me.RepositoryItemBorderLineWeight1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
           Me.RepositoryItemBorderLineWeight1.Control = Me.RichEditControl1
           Me.RepositoryItemBorderLineWeight1.Name = "RepositoryItemBorderLineWeight1"
           Me.ChangeTableBorderColorItem1.Id = 166
           Me.ChangeTableBorderColorItem1.Name = "ChangeTableBorderColorItem1"
           Me.ChangeTableBordersItem1.Id = 167
           Me.ChangeTableBordersItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsBottomBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsTopBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsLeftBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsRightBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ResetTableCellsAllBordersItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsAllBordersItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsOutsideBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsInsideBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsInsideHorizontalBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableCellsInsideVerticalBorderItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleShowTableGridLinesItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "TG", "")})
           Me.ChangeTableBordersItem1.Name = "ChangeTableBordersItem1"
           Me.ToggleTableCellsBottomBorderItem1.Id = 168
           Me.ToggleTableCellsBottomBorderItem1.Name = "ToggleTableCellsBottomBorderItem1"
           Me.ToggleTableCellsTopBorderItem1.Id = 169
           Me.ToggleTableCellsTopBorderItem1.Name = "ToggleTableCellsTopBorderItem1"
           Me.ToggleTableCellsLeftBorderItem1.Id = 170
           Me.ToggleTableCellsLeftBorderItem1.Name = "ToggleTableCellsLeftBorderItem1"
           Me.ToggleTableCellsRightBorderItem1.Id = 171
           Me.ToggleTableCellsRightBorderItem1.Name = "ToggleTableCellsRightBorderItem1"
           Me.ResetTableCellsAllBordersItem1.Id = 172
           Me.ResetTableCellsAllBordersItem1.Name = "ResetTableCellsAllBordersItem1"
           Me.ToggleTableCellsAllBordersItem1.Id = 173
           Me.ToggleTableCellsAllBordersItem1.Name = "ToggleTableCellsAllBordersItem1"
           Me.ToggleTableCellsOutsideBorderItem1.Id = 174
           Me.ToggleTableCellsOutsideBorderItem1.Name = "ToggleTableCellsOutsideBorderItem1"
           Me.ToggleTableCellsInsideBorderItem1.Id = 175
           Me.ToggleTableCellsInsideBorderItem1.Name = "ToggleTableCellsInsideBorderItem1"
           Me.ToggleTableCellsInsideHorizontalBorderItem1.Id = 176
           Me.ToggleTableCellsInsideHorizontalBorderItem1.Name = "ToggleTableCellsInsideHorizontalBorderItem1"
           Me.ToggleTableCellsInsideVerticalBorderItem1.Id = 177
           Me.ToggleTableCellsInsideVerticalBorderItem1.Name = "ToggleTableCellsInsideVerticalBorderItem1"
           Me.ToggleShowTableGridLinesItem1.Id = 178
           Me.ToggleShowTableGridLinesItem1.Name = "ToggleShowTableGridLinesItem1"
           Me.ChangeTableCellsShadingItem1.Id = 179
           Me.ChangeTableCellsShadingItem1.Name = "ChangeTableCellsShadingItem1"
           Me.ShowBorderShadingFormItem1.Id = 180
           Me.ShowBorderShadingFormItem1.Name = "ShowBorderShadingFormItem1"
           Me.TableTableBar1.Control = Me.RichEditControl1
           Me.TableTableBar1.DockCol = 8
           Me.TableTableBar1.DockRow = 3
           Me.TableTableBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableTableBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.SelectTableElementsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "K", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleShowTableGridLinesItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "TG", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ShowTablePropertiesFormItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "O", "")})
           Me.SelectTableElementsItem1.Id = 181
           Me.SelectTableElementsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SelectTableCellItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SelectTableColumnItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SelectTableRowItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SelectTableItem1)})
           Me.SelectTableElementsItem1.Name = "SelectTableElementsItem1"
           Me.SelectTableCellItem1.Id = 182
           Me.SelectTableCellItem1.Name = "SelectTableCellItem1"
           Me.SelectTableColumnItem1.Id = 183
           Me.SelectTableColumnItem1.Name = "SelectTableColumnItem1"
           Me.SelectTableRowItem1.Id = 184
           Me.SelectTableRowItem1.Name = "SelectTableRowItem1"
           Me.SelectTableItem1.Id = 185
           Me.SelectTableItem1.Name = "SelectTableItem1"
           Me.ShowTablePropertiesFormItem1.Id = 186
           Me.ShowTablePropertiesFormItem1.Name = "ShowTablePropertiesFormItem1"
           Me.TableRowsAndColumnsBar1.Control = Me.RichEditControl1
           Me.TableRowsAndColumnsBar1.DockCol = 9
           Me.TableRowsAndColumnsBar1.DockRow = 3
           Me.TableRowsAndColumnsBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableRowsAndColumnsBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.DeleteTableElementsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "D", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableRowAboveItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "A", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableRowBelowItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "E", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableColumnToLeftItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "L", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertTableColumnToRightItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "R", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowInsertTableCellsFormItem1)})
           Me.DeleteTableElementsItem1.Id = 187
           Me.DeleteTableElementsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ShowDeleteTableCellsFormItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteTableColumnsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteTableRowsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteTableItem1)})
           Me.DeleteTableElementsItem1.Name = "DeleteTableElementsItem1"
           Me.ShowDeleteTableCellsFormItem1.Id = 188
           Me.ShowDeleteTableCellsFormItem1.Name = "ShowDeleteTableCellsFormItem1"
           Me.DeleteTableColumnsItem1.Id = 189
           Me.DeleteTableColumnsItem1.Name = "DeleteTableColumnsItem1"
           Me.DeleteTableRowsItem1.Id = 190
           Me.DeleteTableRowsItem1.Name = "DeleteTableRowsItem1"
           Me.DeleteTableItem1.Id = 191
           Me.DeleteTableItem1.Name = "DeleteTableItem1"
           Me.InsertTableRowAboveItem1.Id = 192
           Me.InsertTableRowAboveItem1.Name = "InsertTableRowAboveItem1"
           Me.InsertTableRowBelowItem1.Id = 193
           Me.InsertTableRowBelowItem1.Name = "InsertTableRowBelowItem1"
           Me.InsertTableColumnToLeftItem1.Id = 194
           Me.InsertTableColumnToLeftItem1.Name = "InsertTableColumnToLeftItem1"
           Me.InsertTableColumnToRightItem1.Id = 195
           Me.InsertTableColumnToRightItem1.Name = "InsertTableColumnToRightItem1"
           Me.ShowInsertTableCellsFormItem1.Id = 196
           Me.ShowInsertTableCellsFormItem1.Name = "ShowInsertTableCellsFormItem1"
           Me.TableMergeBar1.Control = Me.RichEditControl1
           Me.TableMergeBar1.DockCol = 10
           Me.TableMergeBar1.DockRow = 3
           Me.TableMergeBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableMergeBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.MergeTableCellsItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "M", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ShowSplitTableCellsForm1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "P", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.SplitTableItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "Q", "")})
           Me.MergeTableCellsItem1.Id = 197
           Me.MergeTableCellsItem1.Name = "MergeTableCellsItem1"
           Me.ShowSplitTableCellsForm1.Id = 198
           Me.ShowSplitTableCellsForm1.Name = "ShowSplitTableCellsForm1"
           Me.SplitTableItem1.Id = 199
           Me.SplitTableItem1.Name = "SplitTableItem1"
           Me.TableCellSizeBar1.Control = Me.RichEditControl1
           Me.TableCellSizeBar1.DockCol = 11
           Me.TableCellSizeBar1.DockRow = 3
           Me.TableCellSizeBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableCellSizeBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableAutoFitItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "F", "")})
           Me.ToggleTableAutoFitItem1.Id = 200
           Me.ToggleTableAutoFitItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableAutoFitContentsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableAutoFitWindowItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTableFixedColumnWidthItem1)})
           Me.ToggleTableAutoFitItem1.Name = "ToggleTableAutoFitItem1"
           Me.ToggleTableAutoFitContentsItem1.Id = 201
           Me.ToggleTableAutoFitContentsItem1.Name = "ToggleTableAutoFitContentsItem1"
           Me.ToggleTableAutoFitWindowItem1.Id = 202
           Me.ToggleTableAutoFitWindowItem1.Name = "ToggleTableAutoFitWindowItem1"
           Me.ToggleTableFixedColumnWidthItem1.Id = 203
           Me.ToggleTableFixedColumnWidthItem1.Name = "ToggleTableFixedColumnWidthItem1"
           Me.TableAlignmentBar1.Control = Me.RichEditControl1
           Me.TableAlignmentBar1.DockCol = 12
           Me.TableAlignmentBar1.DockRow = 3
           Me.TableAlignmentBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.TableAlignmentBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsTopLeftAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "TL", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsMiddleLeftAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "CL", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsBottomLeftAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "BL", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsTopCenterAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "TC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsMiddleCenterAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "CC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsBottomCenterAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "BC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsTopRightAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "TR", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsMiddleRightAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "CR", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleTableCellsBottomRightAlignmentItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "BR", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ShowTableOptionsFormItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "N", "")})
           Me.ToggleTableCellsTopLeftAlignmentItem1.Id = 204
           Me.ToggleTableCellsTopLeftAlignmentItem1.Name = "ToggleTableCellsTopLeftAlignmentItem1"
           Me.ToggleTableCellsMiddleLeftAlignmentItem1.Id = 205
           Me.ToggleTableCellsMiddleLeftAlignmentItem1.Name = "ToggleTableCellsMiddleLeftAlignmentItem1"
           Me.ToggleTableCellsBottomLeftAlignmentItem1.Id = 206
           Me.ToggleTableCellsBottomLeftAlignmentItem1.Name = "ToggleTableCellsBottomLeftAlignmentItem1"
           Me.ToggleTableCellsTopCenterAlignmentItem1.Id = 207
           Me.ToggleTableCellsTopCenterAlignmentItem1.Name = "ToggleTableCellsTopCenterAlignmentItem1"
           Me.ToggleTableCellsMiddleCenterAlignmentItem1.Id = 208
           Me.ToggleTableCellsMiddleCenterAlignmentItem1.Name = "ToggleTableCellsMiddleCenterAlignmentItem1"
           Me.ToggleTableCellsBottomCenterAlignmentItem1.Id = 209
           Me.ToggleTableCellsBottomCenterAlignmentItem1.Name = "ToggleTableCellsBottomCenterAlignmentItem1"
           Me.ToggleTableCellsTopRightAlignmentItem1.Id = 210
           Me.ToggleTableCellsTopRightAlignmentItem1.Name = "ToggleTableCellsTopRightAlignmentItem1"
           Me.ToggleTableCellsMiddleRightAlignmentItem1.Id = 211
           Me.ToggleTableCellsMiddleRightAlignmentItem1.Name = "ToggleTableCellsMiddleRightAlignmentItem1"
           Me.ToggleTableCellsBottomRightAlignmentItem1.Id = 212
           Me.ToggleTableCellsBottomRightAlignmentItem1.Name = "ToggleTableCellsBottomRightAlignmentItem1"
           Me.ShowTableOptionsFormItem1.Id = 213
           Me.ShowTableOptionsFormItem1.Name = "ShowTableOptionsFormItem1"
           Me.FloatingPictureShapeStylesBar1.Control = Me.RichEditControl1
           Me.FloatingPictureShapeStylesBar1.DockCol = 6
           Me.FloatingPictureShapeStylesBar1.DockRow = 3
           Me.FloatingPictureShapeStylesBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
           Me.FloatingPictureShapeStylesBar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeFloatingObjectFillColorItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeFloatingObjectOutlineColorItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeFloatingObjectOutlineWeightItem1)})
           Me.ChangeFloatingObjectFillColorItem1.Id = 214
           Me.ChangeFloatingObjectFillColorItem1.Name = "ChangeFloatingObjectFillColorItem1"
           Me.ChangeFloatingObjectOutlineColorItem1.Id = 215
           Me.ChangeFloatingObjectOutlineColorItem1.Name = "ChangeFloatingObjectOutlineColorItem1"
           Me.ChangeFloatingObjectOutlineWeightItem1.Edit = Me.RepositoryItemFloatingObjectOutlineWeight1
           Me.ChangeFloatingObjectOutlineWeightItem1.EditValue = 20
           Me.ChangeFloatingObjectOutlineWeightItem1.Id = 216
           Me.ChangeFloatingObjectOutlineWeightItem1.Name = "ChangeFloatingObjectOutlineWeightItem1"
           Me.RepositoryItemFloatingObjectOutlineWeight1.AutoHeight = False
           Me.RepositoryItemFloatingObjectOutlineWeight1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
       End Sub


   End Class
