' Declares a PDF record as a domain component tagged with DCRegister as PDFFiles, with navigation,
' report visibility and deferred deletion. Saving needs a category and a unique subject.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Persistent.Base
Imports DevExpress.Xpo
Imports DevExpress.Persistent.Validation
Imports DevExpress.ExpressApp.Model

<DomainComponent> _
<XafDefaultProperty("Subject")> _
<NavigationItem(("文件管理"))> _
<DCRegister(("PDFFiles"))> _
<XafDisplayName(("Pdf 文件"))> _
<VisibleInReports()> _
<DeferredDeletion(True)> _
Public Interface iPdfMaster

    <RuleRequiredField("", DefaultContexts.Save)> _
    <XafDisplayName("文件分类")> _
    Property Category As iFileCategory

    <RuleUniqueValue("", DefaultContexts.Save)> _
    <RuleRequiredField("", DefaultContexts.Save)> _
    <XafDisplayName("文件主题")> _
    Property Subject As String

    <ModelDefault("RowCount", "2")> _
    <FieldSize(500)> _
    <XafDisplayName("文件介绍")> _
    Property Description As String

    ''' <summary>
    ''' Raw bytes of unlimited size, with no compression converter unlike the Excel content. They
    ''' load lazily and are shown through the editor registered as PDF.
    ''' </summary>
    <XafDisplayName("内容")> _
    <Delayed()> _
    <FieldSize(FieldSizeAttribute.Unlimited)> _
    <EditorAlias("PDF")> _
    Property PdfContent As Byte()


End Interface
