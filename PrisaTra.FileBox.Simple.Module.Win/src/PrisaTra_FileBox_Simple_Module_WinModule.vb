Imports DevExpress.ExpressApp

''' <summary>
''' Module entry point of the Windows controllers: language, file types, the model editor and view disposal.
''' </summary>
Public NotInheritable Class PrisaTra_FileBox_Simple_Module_WinModule
    Inherits ModuleBase

    Public Sub New()
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.Win.SystemModule.SystemWindowsFormsModule))
        Me.RequiredModuleTypes.Add(GetType(PrisaTra.FileBox.Simple.[Module].PrisaTra_FileBox_Simple_ModuleModule))
    End Sub
End Class
