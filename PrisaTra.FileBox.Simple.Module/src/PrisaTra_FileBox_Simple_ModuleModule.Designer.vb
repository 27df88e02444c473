Option Strict Off
Option Explicit On
Partial Public Class PrisaTra_FileBox_Simple_ModuleModule
    Inherits DevExpress.ExpressApp.ModuleBase
    '''<summary> 
    '''Required designer variable.
    '''</summary> 
    Private components As System.ComponentModel.IContainer = Nothing

    '''<summary> 
    ''' Clean up any resources being used.
    '''</summary> 
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing AndAlso (components IsNot Nothing)) Then Components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    '''<summary>
    ''' Required method for DesignerComponent support 
    '''</summary>
    Private Sub InitializeComponent()
        Me.AdditionalExportedTypes.Add(GetType(DevExpress.Persistent.BaseImpl.BaseObject))
        Me.AdditionalExportedTypes.Add(GetType(DevExpress.Persistent.BaseImpl.AuditDataItemPersistent))
        Me.AdditionalExportedTypes.Add(GetType(DevExpress.Persistent.BaseImpl.AuditedObjectWeakReference))
        Me.AdditionalExportedTypes.Add(GetType(DevExpress.Persistent.BaseImpl.FileData))
        Me.AdditionalExportedTypes.Add(GetType(DevExpress.Persistent.BaseImpl.FileAttachmentBase))
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.SystemModule.SystemModule))
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.AuditTrail.AuditTrailModule))
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.CloneObject.CloneObjectModule))
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.ConditionalAppearance.ConditionalAppearanceModule))
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.Validation.ValidationModule))
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.ViewVariantsModule.ViewVariantsModule))
        Me.RequiredModuleTypes.Add(GetType(PrisaTra.BaseDC.BaseDCModule))
        Me.RequiredModuleTypes.Add(GetType(PrisaTra.FileBox.[Module].PrisaTra_FileBox_ModuleModule))

    End Sub

End Class
