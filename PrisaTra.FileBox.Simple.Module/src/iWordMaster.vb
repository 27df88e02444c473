' Declares a Word record as a domain component tagged with DCRegister as WordFiles, with
' navigation, report visibility and deferred deletion. Saving needs a category and a unique
' subject.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Persistent.Base
Imports DevExpress.Xpo
Imports DevExpress.Persistent.Validation
Imports DevExpress.ExpressApp.Model

<DomainComponent> _
<DCRegister(("WordFiles"))> _
<XafDefaultProperty("Subject")> _
<NavigationItem(("文件管理"))> _
<XafDisplayName(("Word 文件"))> _
<VisibleInReports()> _
<DeferredDeletion(True)> _
Public Interface iWordMaster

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
    ''' Raw bytes of unlimited size without a compression converter. They load lazily and are shown
    ''' through the editor registered under the Word alias.
    ''' </summary>
    <XafDisplayName("内容")> _
    <EditorAlias("Word")> _
    <Size(SizeAttribute.Unlimited)> _
    <Delayed()> _
    Property WContent As Byte()
End Interface
