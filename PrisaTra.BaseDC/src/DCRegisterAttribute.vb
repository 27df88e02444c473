''' <summary>
''' Marks a domain-component interface to be registered as an entity under this name.
''' </summary>
<AttributeUsage(AttributeTargets.Interface, Inherited:=False, AllowMultiple:=False)>
Public NotInheritable Class DCRegisterAttribute
    Inherits Attribute

    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    Public ReadOnly Property Name As String
End Class
