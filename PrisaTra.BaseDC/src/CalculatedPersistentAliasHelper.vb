Imports DevExpress.ExpressApp.DC
Imports DevExpress.Xpo

Public NotInheritable Class CalculatedPersistentAliasHelper
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Makes each PersistentAlias member of the registered entities a calculated member, evaluated from its
    ''' expression whenever it is read.
    ''' </summary>
    Public Shared Sub CustomizeTypesInfo(ByVal typesInfo As ITypesInfo)
        For Each typeInfo As ITypeInfo In typesInfo.PersistentTypes
            For Each member As IMemberInfo In typeInfo.Members
                Dim aliasAttribute As PersistentAliasAttribute = member.FindAttribute(Of PersistentAliasAttribute)()
                If aliasAttribute IsNot Nothing AndAlso member.FindAttribute(Of CalculatedAttribute)() Is Nothing Then
                    member.AddAttribute(New CalculatedAttribute(aliasAttribute.AliasExpression))
                End If
            Next
        Next
    End Sub
End Class
