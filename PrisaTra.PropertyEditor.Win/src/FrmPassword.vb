''' <summary>
''' Shows a modal dialog that returns the typed password, or Nothing when the dialog closes any way
''' other than OK.
''' </summary>
Public Class FrmPassword
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Windows.Forms.Application.ProductName
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Public Shared Function GetPassword() As String
        Using dlg = New FrmPassword()
            If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                ' 点击取消 
                Return Nothing
            End If

            ' The text is read inside the Using block, before the form is disposed; an empty box
            ' returns an empty string, which callers can tell apart from Nothing for a cancel.
            Return dlg.txtPassword.Text
        End Using
    End Function
End Class
