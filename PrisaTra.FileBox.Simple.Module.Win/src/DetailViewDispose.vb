Imports DevExpress.ExpressApp

''' <summary>
''' Detail-view controller that disposes itself when deactivated and forces a garbage collection.
''' </summary>
Public Class DetailViewDispose
    Inherits ViewController(Of DetailView)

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
        ' Forces a full blocking collection every time a detail view is deactivated.
        GC.Collect()
    End Sub

End Class
