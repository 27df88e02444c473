' Declares a general file record as a domain component tagged with DCRegister as FilesMastor. It
' appears in navigation and reports and uses deferred deletion. Saving needs a category and a
' subject that is unique among these records.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Persistent.Validation
Imports DevExpress.Persistent.Base
Imports DevExpress.ExpressApp.Model
Imports DevExpress.Xpo

<DomainComponent> _
<DCRegister(("FilesMastor"))> _
<XafDefaultProperty("Subject")> _
<NavigationItem(("文件管理"))> _
<XafDisplayName(("通用文件"))> _
<VisibleInReports()> _
<DeferredDeletion(True)> _
Public Interface iFileMaster

    <RuleRequiredField("", DefaultContexts.Save)> _
    <XafDisplayName("文件分类")> _
    Property Category As iFileCategory

    <RuleUniqueValue("", DefaultContexts.Save)> _
    <RuleRequiredField("", DefaultContexts.Save)> _
    <XafDisplayName("文件主题")> _
    Property Subject As String

    <FieldSize(500)> _
    <ModelDefault("RowCount", "2")> _
    <XafDisplayName("文件介绍")> _
    Property Description As String

    ''' <summary>
    ''' The attachment is an IPersistentFileData object that loads lazily. The file picker offers
    ''' all files, and the attachment is left out when the record is cloned.
    ''' </summary>
    <DevExpress.Persistent.Base.FileTypeFilter("AllFiles", 1, "*.*")> _
    <NonCloneable()> _
    <XafDisplayName("附件")> _
    <Delayed()> Property Content As IPersistentFileData

End Interface
