' Opens a file with the stock load command, then copies the loaded document as OpenXml bytes into
' the container and into the property editor's value.
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit
Public Class CustomLoadDocumentCommand
    Inherits LoadDocumentCommand
    Public Property Container As RichEditUserControl
    Public Property WinPropertyEditor As RichEditPropertyEditor
    Public Sub New(control As IRichEditControl, ssContainer As RichEditUserControl, propertyEditor As RichEditPropertyEditor)
        MyBase.New(control)
        Me.Container = ssContainer
        Me.WinPropertyEditor = propertyEditor
    End Sub
    Protected Overrides Sub ExecuteCore()
        ' The base command loads the file first, and the save below reads whatever document the
        ' control holds, so reversing them would store the previous content.
        MyBase.ExecuteCore()
        Using stream As New System.IO.MemoryStream()
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            Me.Container.RichEditControl.SaveDocument(stream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)
            Container.RtfValue = stream.ToArray
            WinPropertyEditor.PropertyValue = Container.RtfValue
            stream.Close()
            stream.Dispose()
            System.GC.Collect()
        End Using
    End Sub

End Class
