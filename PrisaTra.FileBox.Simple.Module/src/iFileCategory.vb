' Declares the file category as a domain component that is also a tree node, so categories nest
' under a parent category. Each category also exposes lists of the Excel, Word and PDF records
' whose Category property points at it. The inherited tree-node members are hidden from views.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.DC
Imports DevExpress.Persistent.Base
Imports DevExpress.Persistent.Base.General
Imports DevExpress.Persistent.Validation
Imports DevExpress.Xpo

<DomainComponent> _
<XafDefaultProperty("NodePath")> _
<DCRegister(("文件分类"))> _
<NavigationItem(("文件管理"))> _
<XafDisplayName(("文件分类"))> _
<VisibleInReports()> _
<DeferredDeletion(True)> _
Public Interface iFileCategory
    Inherits ITreeNode


    <XafDisplayName("分类名称")> _
    <RuleRequiredField("", DefaultContexts.Save)> _
    <ImmediatePostData()> _
    Property CategoryName As String

    <XafDisplayName("分类路径")> _
    <PersistentAlias("CONCAT(IIF(CategoryParent IS NOT NULL,CategoryParent.NodePath+'/'+CategoryName,'/'+CategoryName))")> _
    ReadOnly Property NodePath As String

    <Browsable(False)> _
    Overloads Property Name As String
    <Browsable(False)> _
    Overloads ReadOnly Property Parent As ITreeNode
    <Browsable(False)> _
    Overloads ReadOnly Property Children As IBindingList

    <XafDisplayName("上级分类")> _
    <DataSourceCriteria("Oid <> '@This.Oid'")> _
    <ImmediatePostData()> _
    Overloads Property CategoryParent As iFileCategory

    <XafDisplayName("下级分类")> _
    Overloads ReadOnly Property CategoryChildren As IList(Of iFileCategory)


    <BackReferenceProperty("Category")> _
    ReadOnly Property Excel文件 As IList(Of iExcelMaster)

    <BackReferenceProperty("Category")> _
    ReadOnly Property Word文件 As IList(Of iWordMaster)

    <BackReferenceProperty("Category")> _
    ReadOnly Property PDF文件 As IList(Of iPdfMaster)
End Interface
