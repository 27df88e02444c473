' Declares a file attachment as an XAF domain component that combines the platform file-data
' contract with an emptiness check. Content bytes pass through a compression value converter, load
' lazily and stay hidden from the UI. IsEmpty is marked non-persistent, so it is not stored.
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Persistent.Base
Imports DevExpress.Xpo
Imports DevExpress.Persistent.Validation
Imports System
Imports System.ComponentModel
<DomainComponent> _
<DCRegister(("文档数据"))> _
<XafDefaultProperty("FileName")> _
<XafDisplayName("文件附件数据")> _
Public Interface IPersistentFileData
    Inherits DevExpress.Persistent.Base.IFileData, IEmptyCheckable
    <DefaultValue("")> _
    Property FileName() As String
    <DefaultValue(0)> _
    Property Size() As Integer

    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ValueConverter(GetType(CompressionConverter))> _
    <Delayed()> _
    <MemberDesignTimeVisibility(False)> _
    Property Content() As Byte()

    <MemberDesignTimeVisibility(False)> _
    <NonPersistentDc()> _
    ReadOnly Property IsEmpty() As Boolean
End Interface
