''' <summary>
''' Holds the PDF viewer of the PDF editor.
''' </summary>
Public Class PDFUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents PdfViewer1 As DevExpress.XtraPdfViewer.PdfViewer

    ''' <summary>
    ''' The document last written into the record by the open command.
    ''' </summary>
    Public Property PDFValue As Byte()

    Public Sub New()
        Me.PdfViewer1 = New DevExpress.XtraPdfViewer.PdfViewer()
        Me.SuspendLayout()
        Me.PdfViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PdfViewer1.Name = "PdfViewer1"
        Me.Controls.Add(Me.PdfViewer1)
        Me.Name = "PDFUserControl"
        Me.Size = New System.Drawing.Size(938, 627)
        Me.ResumeLayout(False)
    End Sub
End Class
