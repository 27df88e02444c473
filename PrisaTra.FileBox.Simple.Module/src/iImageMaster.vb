' Declares an image record as a domain component tagged with DCRegister as ImageMastor, with
' navigation, report visibility and deferred deletion. Saving requires a category and a subject
' unique among image records. The description is limited to 500 characters and shown in two rows.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Xpo
Imports System.ComponentModel
Imports DevExpress.ExpressApp.Model
Imports System.Drawing
Imports DevExpress.Persistent.Validation
Imports DevExpress.Persistent.Base

<DomainComponent> _
<XafDefaultProperty("Subject")> _
<DCRegister("ImageMastor")> _
<NavigationItem("文件管理")> _
<XafDisplayName(("图片文件"))> _
<VisibleInReports()> _
<DeferredDeletion(True)> _
Public Interface iImageMaster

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
    ''' The picture is stored through the image value converter with unlimited size and loads
    ''' lazily. It is owned by the record, skipped when cloning, and edited as a picture in both
    ''' list and detail views.
    ''' </summary>
    <Delayed()> _
    <FileTypeFilter("DocumentFiles", 1, "*.JPG", "*.JPEG", "*.GIF", "*.PNG", "*.BMP", "*.TTF", "*.ico")> _
    <ExpandObjectMembers(DevExpress.Persistent.Base.ExpandObjectMembers.Never)> _
    <Aggregated()> _
    <NonCloneable()> _
    <XafDisplayName("图片")> _
    <VisibleInListView(True)> _
    <SizeAttribute(SizeAttribute.Unlimited)> _
    <ImageEditor(ListViewImageEditorMode:=ImageEditorMode.PictureEdit, DetailViewImageEditorMode:=ImageEditorMode.PictureEdit)> _
    <ValueConverter(GetType(DevExpress.Xpo.Metadata.ImageValueConverter))> Property ImageContent As Image
End Interface
