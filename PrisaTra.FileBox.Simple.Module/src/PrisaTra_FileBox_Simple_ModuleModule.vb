' Configures this XAF module. The constructor makes BaseObject initialize Oids right after
' construction, and that setting applies to every BaseObject. Setup calls DCHelper.AutoRegister
' before the base setup runs. CustomizeTypesInfo lets CalculatedPersistentAliasHelper adjust the
' types info only after the base customization has finished.
Imports System
Imports System.Collections.Generic
Imports DevExpress.Persistent.Base
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Updating
Imports DevExpress.ExpressApp.DC
Imports DevExpress.ExpressApp.Xpo
Imports DevExpress.Xpo
Imports DevExpress.Persistent.Validation
Public NotInheritable Class PrisaTra_FileBox_Simple_ModuleModule

    Public Sub New()
        Me.InitializeComponent()
        DevExpress.Persistent.BaseImpl.BaseObject.OidInitializationMode = DevExpress.Persistent.BaseImpl.OidInitializationMode.AfterConstruction
    End Sub
    Public Overrides Function GetModuleUpdaters(ByVal objectSpace As IObjectSpace, ByVal versionFromDB As Version) As IEnumerable(Of ModuleUpdater)
        ' Returns a one-element array that holds this module's Updater, built from the object
        ' space and the version read from the database.
        Dim updater As ModuleUpdater = New Updater(objectSpace, versionFromDB)
        Return New ModuleUpdater() {updater}
    End Function
    Public Overrides Sub Setup(ByVal application As XafApplication)
        DCHelper.AutoRegister()
        MyBase.Setup(application)
    End Sub
    Public Overrides Sub CustomizeTypesInfo(ByVal typesInfo As ITypesInfo)
        MyBase.CustomizeTypesInfo(typesInfo)
        CalculatedPersistentAliasHelper.CustomizeTypesInfo(typesInfo)
    End Sub
End Class
