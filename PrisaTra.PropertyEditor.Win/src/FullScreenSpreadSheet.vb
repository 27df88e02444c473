''' <summary>
''' Holds the spreadsheet control that the Excel editor shows and whose FileOpen command is replaced.
''' </summary>
Public Class FullScreenSpreadSheet
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents SpreadsheetControl1 As DevExpress.XtraSpreadsheet.SpreadsheetControl

    Public Sub New()
        Me.SpreadsheetControl1 = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
        Me.SuspendLayout()
        Me.SpreadsheetControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpreadsheetControl1.Name = "SpreadsheetControl1"
        Me.Controls.Add(Me.SpreadsheetControl1)
        Me.Name = "FullScreenSpreadSheet"
        Me.Size = New System.Drawing.Size(938, 627)
        Me.ResumeLayout(False)
    End Sub
End Class
