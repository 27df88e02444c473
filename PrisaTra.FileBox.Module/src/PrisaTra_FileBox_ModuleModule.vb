Imports DevExpress.ExpressApp

''' <summary>
''' Module entry point of the database updater and the auto-creatable object controller; the file box's data module requires it.
''' </summary>
Public NotInheritable Class PrisaTra_FileBox_ModuleModule
    Inherits ModuleBase
End Class
