' Replaces the spreadsheet's open action: after the standard open finishes, the workbook in the
' full-screen control is saved as OpenXml bytes and assigned to the property editor's value, using
' the container and editor given to the constructor.
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Services
Imports DevExpress.XtraSpreadsheet.Menu
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Win.Editors


Public Class FullScreenCustomOpenDocumentCommand
    Inherits DevExpress.XtraSpreadsheet.Commands.OpenDocumentCommand

    Public Property Container As FullScreenSpreadSheet
    Public Property WinPropertyEditor As SpreadSheetWinPropertyEditor

    Public Sub New(ByVal control As ISpreadsheetControl, ByVal ssContainer As FullScreenSpreadSheet, ByVal propertyEditor As SpreadSheetWinPropertyEditor)

        MyBase.New(control)

        Container = ssContainer
        WinPropertyEditor = propertyEditor

    End Sub

    Public Overrides Sub Execute()

        ' Runs first so the save below captures the newly loaded workbook.
        MyBase.Execute()

        Using stream As New System.IO.MemoryStream()

            Container.SpreadsheetControl1.SaveDocument(stream, DevExpress.Spreadsheet.DocumentFormat.OpenXml)
            WinPropertyEditor.PropertyValue = stream.ToArray

        End Using

    End Sub

End Class
