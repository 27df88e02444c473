Imports DevExpress.ExpressApp

''' <summary>
''' Module entry point of the document editors (Word, Excel, PDF, Welcome) and the backup action.
''' </summary>
Public NotInheritable Class PrisaTra_PropertyEditor_WinModule
    Inherits ModuleBase

    Public Sub New()
        Me.RequiredModuleTypes.Add(GetType(DevExpress.ExpressApp.Win.SystemModule.SystemWindowsFormsModule))
    End Sub
End Class
