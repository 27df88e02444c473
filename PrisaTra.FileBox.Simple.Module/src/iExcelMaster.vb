' Declares the Excel file record as a domain component tagged with DCRegister as ExcelFiles, shown
' in navigation and reports, with deferred deletion. Saving fails unless a category is set and the
' subject is present and unique among these records.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Persistent.Validation
Imports DevExpress.Persistent.Base
Imports DevExpress.ExpressApp.Model
Imports DevExpress.Xpo

<XafDefaultProperty("Subject")> _
<DomainComponent> _
<DCRegister(("ExcelFiles"))> _
<DeferredDeletion(True)> _
<NavigationItem(("文件管理"))> _
<XafDisplayName(("Excel 文件"))> _
<VisibleInReports()> _
Public Interface iExcelMaster
    <RuleRequiredField("", DefaultContexts.Save)> _
    <XafDisplayName("文件分类")> _
    Property Category As iFileCategory

    <RuleUniqueValue("", DefaultContexts.Save)> _
    <RuleRequiredField("", DefaultContexts.Save)> _
    <XafDisplayName("文件主题")> _
    Property Subject As String

    <ModelDefault("RowCount", "2")> _
    <FieldSize(500)> _
    <XafDisplayName("介绍")> _
    Property Description As String

    ''' <summary>
    ''' Workbook bytes are stored compressed and loaded only on demand.
    ''' </summary>
    <Delayed()> _
    <ValueConverter(GetType(CompressionConverter))> _
    <EditorAlias("Excel")> _
    <XafDisplayName("内容")> _
   Property ExcelContent As Byte()

End Interface
