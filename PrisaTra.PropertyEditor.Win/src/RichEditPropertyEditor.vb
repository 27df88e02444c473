Imports System.IO
Imports DevExpress.ExpressApp.Model
Imports DevExpress.ExpressApp.Win.Editors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Services

''' <summary>
''' The Word editor (alias "Word"): a RichEditUserControl that shows the member's document; File → Open writes the
''' opened document into the member through CustomRichEditCommandFactoryService.
''' </summary>
<DevExpress.ExpressApp.Editors.PropertyEditor(GetType(Byte()), "Word", False)>
Public Class RichEditPropertyEditor
    Inherits WinPropertyEditor

    ''' <summary>
    ''' Created in CreateControlCore, so ReadValueCore and GetControlValueCore run only after the
    ''' control exists.
    ''' </summary>
    Private _richEdit As RichEditUserControl

    Public Sub New(ByVal objectType As Type, ByVal info As IModelMemberViewItem)
        MyBase.New(objectType, info)
    End Sub

    Protected Overrides Function CreateControlCore() As Object
        _richEdit = New RichEditUserControl()
        ' The current command factory is taken before it is replaced, so the custom factory is
        ' built with it, the user control and this editor.
        Dim service As IRichEditCommandFactoryService = _richEdit.RichEditControl.GetService(Of IRichEditCommandFactoryService)()
        _richEdit.RichEditControl.ReplaceService(Of IRichEditCommandFactoryService)(New CustomRichEditCommandFactoryService(service, _richEdit, Me))
        Return _richEdit
    End Function

    Protected Overrides Sub ReadValueCore()
        Dim bytes As Byte() = TryCast(PropertyValue, Byte())
        ' RtfValue keeps the bytes as read and GetControlValueCore returns them, so the member
        ' gets back those bytes rather than a fresh save of the control's document.
        _richEdit.RtfValue = bytes
        ' A null member value gives an empty stream.
        Using stream As New MemoryStream(If(bytes, New Byte() {}))
            _richEdit.RichEditControl.LoadDocument(stream, DocumentFormat.OpenXml)
        End Using
    End Sub

    Protected Overrides Function GetControlValueCore() As Object
        Return _richEdit.RtfValue
    End Function
End Class
