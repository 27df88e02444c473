' Seeds security data after the schema update: a user named User holding a Default role, and a
' user named Admin holding an Administrators role, all saved in one commit. Each user and role is
' looked up by name and created only when absent, so repeated runs reuse existing records.
Imports System
Imports DevExpress.ExpressApp
Imports DevExpress.Data.Filtering
Imports DevExpress.Persistent.Base
Imports DevExpress.ExpressApp.Updating
Imports DevExpress.ExpressApp.Security
Imports DevExpress.Persistent.BaseImpl
Imports DevExpress.ExpressApp.Security.Strategy
Imports DevExpress.Persistent.BaseImpl.PermissionPolicy

Public Class Updater
    Inherits ModuleUpdater

    Public Sub New(objectSpace As IObjectSpace, currentDBVersion As Version)
        MyBase.New(objectSpace, currentDBVersion)
    End Sub

    Public Overrides Sub UpdateDatabaseAfterUpdateSchema()
        MyBase.UpdateDatabaseAfterUpdateSchema()

        Dim user As PermissionPolicyUser = ObjectSpace.FindObject(Of PermissionPolicyUser)(New BinaryOperator("UserName", "User"))

        If (user Is Nothing) Then
            user = ObjectSpace.CreateObject(Of PermissionPolicyUser)()
            user.UserName = "User"
            user.SetPassword("")
        End If
        Dim defaultRole As PermissionPolicyRole = CreateDefaultRole()
        ' Roles.Add runs on every update, including for a user that already existed.
        user.Roles.Add(defaultRole)

        Dim userAdmin As PermissionPolicyUser = ObjectSpace.FindObject(Of PermissionPolicyUser)(New BinaryOperator("UserName", "Admin"))
        If (userAdmin Is Nothing) Then
            userAdmin = ObjectSpace.CreateObject(Of PermissionPolicyUser)()
            userAdmin.UserName = "Admin"
            userAdmin.SetPassword("")
        End If
        Dim adminRole As PermissionPolicyRole = ObjectSpace.FindObject(Of PermissionPolicyRole)(New BinaryOperator("Name", "Administrators"))
        If (adminRole Is Nothing) Then
            adminRole = ObjectSpace.CreateObject(Of PermissionPolicyRole)()
            adminRole.Name = "Administrators"
        End If
        ' Set outside the creation branch, so an existing Administrators role is made
        ' administrative again on each update.
        adminRole.IsAdministrative = True
        userAdmin.Roles.Add(adminRole)

        ' A single commit saves the users, roles and permissions together, and nothing is
        ' persisted before this point.
        ObjectSpace.CommitChanges()
    End Sub

    Public Overrides Sub UpdateDatabaseBeforeUpdateSchema()
        MyBase.UpdateDatabaseBeforeUpdateSchema()
    End Sub

    ''' <summary>
    ''' Returns the role named Default, creating and configuring it when missing. An existing role
    ''' comes back unchanged, so permission edits here only reach databases without that role.
    ''' </summary>
    Private Function CreateDefaultRole() As PermissionPolicyRole
        Dim defaultRole As PermissionPolicyRole = ObjectSpace.FindObject(Of PermissionPolicyRole)(New BinaryOperator("Name", "Default"))
        If (defaultRole Is Nothing) Then
            defaultRole = ObjectSpace.CreateObject(Of PermissionPolicyRole)()
            defaultRole.Name = "Default"

            ' CurrentUserId() in these criteria limits the rules to the logged-in user's own
            ' record: reading it, and writing its two password members.
            defaultRole.AddObjectPermission(Of PermissionPolicyUser)(SecurityOperations.Read, "[Oid] = CurrentUserId()", SecurityPermissionState.Allow)
            defaultRole.AddNavigationPermission("Application/NavigationItems/Items/Default/Items/MyDetails", SecurityPermissionState.Allow)
            defaultRole.AddMemberPermission(Of PermissionPolicyUser)("Write", "ChangePasswordOnFirstLogon", "[Oid] = CurrentUserId()", SecurityPermissionState.Allow)
            defaultRole.AddMemberPermission(Of PermissionPolicyUser)("Write", "StoredPassword", "[Oid] = CurrentUserId()", SecurityPermissionState.Allow)
            ' Roles become readable, and model differences and their aspects readable, writable
            ' and creatable, so each user's layout changes can be stored.
            defaultRole.AddTypePermissionsRecursively(Of PermissionPolicyRole)(SecurityOperations.Read, SecurityPermissionState.Allow)
            defaultRole.AddTypePermissionsRecursively(Of ModelDifference)(SecurityOperations.ReadWriteAccess, SecurityPermissionState.Allow)
            defaultRole.AddTypePermissionsRecursively(Of ModelDifferenceAspect)(SecurityOperations.ReadWriteAccess, SecurityPermissionState.Allow)
            defaultRole.AddTypePermissionsRecursively(Of ModelDifference)(SecurityOperations.Create, SecurityPermissionState.Allow)
            defaultRole.AddTypePermissionsRecursively(Of ModelDifferenceAspect)(SecurityOperations.Create, SecurityPermissionState.Allow)
        End If
        Return defaultRole
    End Function
End Class
