' Declares a presentation record as a domain component tagged with DCRegister as PPTMastor, with
' navigation, report visibility and deferred deletion. Saving requires a category and a subject
' unique among these records.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Xpo
Imports DevExpress.Persistent.Validation
Imports DevExpress.Persistent.Base
Imports DevExpress.ExpressApp.Model

<DomainComponent> _
<XafDefaultProperty("Subject")> _
<DCRegister("PPTMastor")> _
<NavigationItem("文件管理")> _
<XafDisplayName(("PPT 文件"))> _
<VisibleInReports()> _
<DeferredDeletion(True)> _
Public Interface iPPTMaster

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
    ''' The attachment is an IPersistentFileData owned by the record that loads lazily. It is never
    ''' expanded inline, is not cloned, and the file picker limits it to presentation extensions.
    ''' </summary>
    <Aggregated()> _
    <NonCloneable()> _
    <ExpandObjectMembers(DevExpress.Persistent.Base.ExpandObjectMembers.Never)> _
    <Delayed()> _
    <FileTypeFilter("DocumentFiles", 1, "*.ppt", "*.pptx", "*.ppsx", "*.pps", "*.potx", "*.pot", "*.potm")> _
    <XafDisplayName("附件")> _
        Property Content As IPersistentFileData

End Interface
