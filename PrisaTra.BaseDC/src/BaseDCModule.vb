Imports DevExpress.ExpressApp

''' <summary>
''' The module of the domain-component helpers that the file box modules require.
''' </summary>
Public NotInheritable Class BaseDCModule
    Inherits ModuleBase
End Class
