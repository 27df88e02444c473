Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports DevExpress.ExpressApp.DC

Public NotInheritable Class DCHelper
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Registers every DCRegister interface of the calling module's assembly as an entity under its name, and the
    ''' domain logic classes that implement their members.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Shared Sub AutoRegister()
        Dim caller As Assembly = Assembly.GetCallingAssembly()
        For Each type As Type In caller.GetExportedTypes()
            Dim register As DCRegisterAttribute = type.GetCustomAttribute(Of DCRegisterAttribute)()
            If register IsNot Nothing AndAlso type.IsInterface Then
                XafTypesInfo.Instance.RegisterEntity(register.Name, type)
            End If
            For Each logic As DomainLogicAttribute In type.GetCustomAttributes(Of DomainLogicAttribute)()
                XafTypesInfo.Instance.RegisterDomainLogic(logic.InterfaceType, type)
            Next
        Next
    End Sub
End Class
