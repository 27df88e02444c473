' Wraps the control's command factory so that File Open builds the custom load command tied to
' this container and editor.
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Services
Public Class CustomRichEditCommandFactoryService
    Inherits RichEditCommandFactoryServiceWrapper

    Public Property Container As RichEditUserControl
    Public Property WinPropertyEditor As RichEditPropertyEditor
    Public Sub New(service As IRichEditCommandFactoryService, ssContainer As RichEditUserControl, propertyEditor As RichEditPropertyEditor)
        MyBase.New(service)
        Me.Container = ssContainer
        Me.WinPropertyEditor = propertyEditor

    End Sub
    Public Overrides Function CreateCommand(id As RichEditCommandId) As RichEditCommand
        If (id = RichEditCommandId.FileOpen) Then
            Return New CustomLoadDocumentCommand(Container.RichEditControl, Container, WinPropertyEditor)
        End If
        ' Every other command id goes unchanged to the wrapped factory.
        Return Service.CreateCommand(id)
    End Function

End Class
