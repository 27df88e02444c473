' Wraps a command factory so FileOpen yields the custom open command bound to the stored container
' and property editor; every other id goes to the wrapped service.
Imports DevExpress.XtraSpreadsheet



Public Class FullScreenCustomSpreadsheetCommandService
    Inherits DevExpress.XtraSpreadsheet.Services.SpreadsheetCommandFactoryServiceWrapper

    Public Property Container As FullScreenSpreadSheet
    Public Property WinPropertyEditor As SpreadSheetWinPropertyEditor

    Public Sub New(ByVal service As DevExpress.XtraSpreadsheet.Services.ISpreadsheetCommandFactoryService, ByVal ssContainer As FullScreenSpreadSheet, ByVal propertyEditor As SpreadSheetWinPropertyEditor)

        MyBase.New(service)
        Container = ssContainer
        WinPropertyEditor = propertyEditor

    End Sub

    Public Overrides Function CreateCommand(ByVal id As DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommandId) As DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommand

        ' The new command uses Container's control rather than the caller's, so Container must be
        ' set before any FileOpen is created.
        If (id = DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommandId.FileOpen) Then Return New FullScreenCustomOpenDocumentCommand(Container.SpreadsheetControl1, Container, WinPropertyEditor)
        Return MyBase.CreateCommand(id)

    End Function

End Class
