Imports DevExpress.ExpressApp.Win.SystemModule
Imports DevExpress.ExpressApp

''' <summary>
''' Window controller that hides the model editor and skin chooser actions in the frames where it is
''' active.
''' </summary>
Public Class DisableEditModel
    Inherits WindowController

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()

    End Sub
    Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub
    '//<summary>
    '/// Fires when the Controller is activated. OnActivated overrides the Controller Activated event.
    '/// </summary>
    Protected Overrides Sub OnActivated()
        MyBase.OnActivated()
        ' Requires EditModelController in the frame. If it is absent, GetController returns
        ' Nothing and the next line throws.
        Dim myEditModelController As EditModelController = Frame.GetController(Of EditModelController)()
        ' A single False entry in Active hides the action whatever other keys hold. Setting
        ' "IsAllowed" back to True is what restores it.
        myEditModelController.EditModelAction.Active.SetItemValue("IsAllowed", False)

        Dim myChooseSkinController As DevExpress.ExpressApp.Win.SystemModule.ChooseSkinController = Frame.GetController(Of DevExpress.ExpressApp.Win.SystemModule.ChooseSkinController)()
        ' Same rule for the skin chooser, which must also be present in the frame.
        myChooseSkinController.ChooseSkinAction.Active.SetItemValue("IsAllowed", False)


    End Sub
    '<summary>
    '/// This method is called when a Controller is deactivated. OnDeactivated overrides the Controller Deactivated event method.
    '/// </summary>
    Protected Overrides Sub OnDeactivated()
        MyBase.OnDeactivated()
    End Sub
End Class
