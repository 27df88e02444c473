Imports System.IO
Imports DevExpress.ExpressApp.Model
Imports DevExpress.ExpressApp.Win.Editors
Imports DevExpress.XtraSpreadsheet.Services

''' <summary>
''' The Excel editor (alias "Excel"): a FullScreenSpreadSheet that shows the member's workbook; File → Open writes
''' the opened workbook into the member through FullScreenCustomSpreadsheetCommandService.
''' </summary>
<DevExpress.ExpressApp.Editors.PropertyEditor(GetType(Byte()), "Excel", False)>
Public Class SpreadSheetWinPropertyEditor
    Inherits WinPropertyEditor

    ''' <summary>
    ''' Created in CreateControlCore; the value methods use it afterwards.
    ''' </summary>
    Private _sheet As FullScreenSpreadSheet

    Public Sub New(ByVal objectType As Type, ByVal info As IModelMemberViewItem)
        MyBase.New(objectType, info)
    End Sub

    Protected Overrides Function CreateControlCore() As Object
        _sheet = New FullScreenSpreadSheet()
        ' The original command factory is fetched first and handed to its replacement, together
        ' with the control and this editor.
        Dim service As ISpreadsheetCommandFactoryService = _sheet.SpreadsheetControl1.GetService(Of ISpreadsheetCommandFactoryService)()
        _sheet.SpreadsheetControl1.ReplaceService(Of ISpreadsheetCommandFactoryService)(New FullScreenCustomSpreadsheetCommandService(service, _sheet, Me))
        Return _sheet
    End Function

    Protected Overrides Sub ReadValueCore()
        ' A member that is Nothing or is not a byte array loads from an empty stream.
        Using stream As New MemoryStream(If(TryCast(PropertyValue, Byte()), New Byte() {}))
            _sheet.SpreadsheetControl1.LoadDocument(stream, DevExpress.Spreadsheet.DocumentFormat.OpenXml)
        End Using
    End Sub

    ''' <summary>
    ''' The member value is the workbook currently in the control, saved as OpenXml, so edits made
    ''' in the grid reach the record. The Word editor instead returns its stored RtfValue.
    ''' </summary>
    Protected Overrides Function GetControlValueCore() As Object
        Using stream As New MemoryStream()
            _sheet.SpreadsheetControl1.SaveDocument(stream, DevExpress.Spreadsheet.DocumentFormat.OpenXml)
            Return stream.ToArray()
        End Using
    End Function
End Class
