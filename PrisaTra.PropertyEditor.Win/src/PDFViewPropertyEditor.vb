' Shows a byte-array property as a PDF in an embedded viewer and keeps the two in step. The
' control gets a command factory that wraps the viewer's own, so opening a file runs the custom
' open command, which writes the new bytes back to this editor. Reading loads the bytes into the
' viewer, and a document change saves the viewer's document to bytes and writes them to the
' property. The IsValueWriting flag keeps a write from reloading the document it just saved.
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.ExpressApp.Model
Imports DevExpress.ExpressApp.Utils
Imports DevExpress.ExpressApp.Win.Editors
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraTab
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.XtraPdfViewer

''' <summary>
''' Registered for Object under the alias "PDF"; the False argument keeps it from being the default
''' editor for that type.
''' </summary>
<DevExpress.ExpressApp.Editors.PropertyEditor(GetType(Object), "PDF", False)>
Public Class PDFViewPropertyEditor
    Inherits DevExpress.ExpressApp.Editors.PropertyEditor
    Private _pdfViewer As PDFUserControl
    ''' <summary>
    ''' Set during a write-back so that ReadValueCore skips reloading the viewer in the middle of
    ''' it.
    ''' </summary>
    Private IsValueWriting As Boolean
    Private Sub PdfViewer_DocumentChanged(ByVal sender As Object, ByVal e As PdfDocumentChangedEventArgs)
        ' Skipped while a value is being read or written, so loading a document in ReadValueCore
        ' does not echo back as a write.
        If Not IsValueWriting And Not IsValueReading Then
            IsValueWriting = True
            Try
                OnControlValueChanged()
                WriteValue()
            Finally
                IsValueWriting = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Leaves the viewer unchanged when it has no factory service; otherwise the original is
    ''' removed before the wrapper holding it is added in its place.
    ''' </summary>
    Private Sub ReplacePdfViewerCommandFactoryService(ByVal control As DevExpress.XtraPdfViewer.PdfViewer, ByVal pdfcontrol As PDFUserControl, ByVal editor As PDFViewPropertyEditor)
        Dim sourceService As IPdfViewerCommandFactoryService = control.GetService(Of IPdfViewerCommandFactoryService)()
        If sourceService Is Nothing Then
            Return
        End If
        control.RemoveService(GetType(IPdfViewerCommandFactoryService))
        control.AddService(GetType(IPdfViewerCommandFactoryService), New PDFCustomCommandService(sourceService, pdfcontrol, editor))
    End Sub
    Protected Overrides Function CreateControlCore() As Object
        _pdfViewer = New PDFUserControl()
        ' Lets ReadValueCore dispose its stream right after loading.
        _pdfViewer.PdfViewer1.DetachStreamAfterLoadComplete = True
        ReplacePdfViewerCommandFactoryService(_pdfViewer.PdfViewer1, _pdfViewer, Me)
        AddHandler _pdfViewer.PdfViewer1.DocumentChanged, AddressOf PdfViewer_DocumentChanged
        Return _pdfViewer
    End Function

    Protected Overrides Sub OnControlCreated()
        MyBase.OnControlCreated()
        ' Loads the property value only now, as ReadValueCore needs _pdfViewer to exist.
        ReadValue()
    End Sub
    Protected Overrides Function GetControlValueCore() As Object
        Using ms As New MemoryStream
            _pdfViewer.PdfViewer1.SaveDocument(ms)
            Return ms.ToArray
        End Using
    End Function
    Protected Overrides Sub ReadValueCore()
        If Not IsValueWriting Then
            ' A Nothing value keeps the viewer's current document; any other value must be a Byte
            ' array or the cast throws.
            If PropertyValue IsNot Nothing Then
                Dim val As Byte() = CType(PropertyValue, Byte())
                Dim stream As New System.IO.MemoryStream(val)
                Using stream
                    _pdfViewer.PdfViewer1.LoadDocument(stream)
                End Using
            End If
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If _pdfViewer IsNot Nothing Then
                    _pdfViewer.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Public Sub New(ByVal objectType As Type, ByVal info As IModelMemberViewItem)
        MyBase.New(objectType, info)
    End Sub
    Public Overrides Sub BreakLinksToControl(ByVal unwireEventsOnly As Boolean)
        If _pdfViewer IsNot Nothing Then
            ' Unhooked so the control stops writing into this editor.
            RemoveHandler _pdfViewer.PdfViewer1.DocumentChanged, AddressOf PdfViewer_DocumentChanged
        End If
        MyBase.BreakLinksToControl(unwireEventsOnly)
    End Sub
End Class
