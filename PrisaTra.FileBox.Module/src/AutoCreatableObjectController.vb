' Turns a detail-view controller on only for views whose object type carries the auto-creatable
' marker with its flag true. Each view change first deactivates the controller, then reactivates
' it when that marker is found.
Imports DevExpress.ExpressApp

Public Class AutoCreatableObjectController
    Inherits ViewController(Of DetailView)

    Protected Overrides Sub OnViewChanging(ByVal view As View)
        MyBase.OnViewChanging(view)
        ' Reset first so that a value left from the previous view never carries over to the next
        ' one.
        Active.SetItemValue("AutoCreatableObject", False)
        If view IsNot Nothing AndAlso TypeOf view Is ObjectView Then
            ' True also searches base types. A type marked with AutoCreatable set to False opts out.
            Dim autoCreatableObjectAttribute As AutoCreatableObjectAttribute = DirectCast(view, ObjectView).ObjectTypeInfo.FindAttribute(Of AutoCreatableObjectAttribute)(True)
            If autoCreatableObjectAttribute IsNot Nothing AndAlso autoCreatableObjectAttribute.AutoCreatable Then
                Active.SetItemValue("AutoCreatableObject", True)
            End If
        End If
    End Sub
End Class
