' Adjusts list views and cleans up after them. Once a list view's controls exist, a view of
' exactly iImageMaster switches to client-side data access. When the controller is deactivated
' while its frame is being disposed, it disposes itself through a DisposeContainer.
Imports DevExpress.ExpressApp

Public Class ListviewDipose
    Inherits ViewController(Of ListView)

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

        ' 此调用是设计器所必需的。
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnActivated()
        MyBase.OnActivated()

    End Sub
    Protected Overrides Sub OnViewControlsCreated()
        MyBase.OnViewControlsCreated()

        ' The comparison is an exact type match, so list views of derived types keep their
        ' configured access mode.
        If Me.View.ObjectTypeInfo.Type = GetType(Simple.[Module].iImageMaster) Then
            Me.View.Model.DataAccessMode = CollectionSourceDataAccessMode.Client
        End If

    End Sub

    Protected Overrides Sub OnDeactivated()
        MyBase.OnDeactivated()
        ' Base deactivation runs first, then disposal, but only when the frame itself goes: a frame that
        ' switches views reactivates this controller later.
        If Frame.IsDisposing Then
            Dim disposeContainer As New Utils.DisposeContainer()
            disposeContainer.Add(Me)
            disposeContainer.Dispose()
            MyBase.Dispose()
        End If
        ' A full garbage collection is forced on every deactivation, including the ones that do
        ' not dispose anything.
        GC.Collect()
    End Sub

End Class
