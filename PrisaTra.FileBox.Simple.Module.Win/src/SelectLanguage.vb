Imports System.Reflection
Imports PrisaTra.FileBox.Simple.[Module]

''' <summary>
''' Lets the user pick the interface language among the Language names. OK sets MyLanguage and keeps it for the
''' next start; closing without a choice sets EndApp.
''' </summary>
Public Class SelectLanguage
    Inherits Form

    ''' <summary>
    ''' A drop-down list, so only one of the listed language names can be chosen and nothing can be
    ''' typed.
    ''' </summary>
    Friend WithEvents cboLanguage As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(20, 20), .Width = 200}
    Friend WithEvents btnOk As New Button With {.Text = "确定", .Location = New Point(40, 60), .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "取消", .Location = New Point(130, 60), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Language"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(240, 100)
        Controls.AddRange(New Control() {cboLanguage, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
        ' Each public static field of Language is one enum member. The item's Key is its name,
        ' which is what MyLanguage holds, and its Value is the DisplayName from its Xpo
        ' DisplayNameAttribute, or the name again when it has none.
        For Each field As FieldInfo In GetType(Language).GetFields(BindingFlags.Public Or BindingFlags.Static)
            Dim name = field.GetCustomAttribute(Of DevExpress.Xpo.DisplayNameAttribute)()
            cboLanguage.Items.Add(New KeyValuePair(Of String, String)(field.Name, If(name Is Nothing, field.Name, name.DisplayName)))
        Next
        cboLanguage.DisplayMember = "Value"
        cboLanguage.ValueMember = "Key"
        ' Preselects the stored language. IndexOf gives -1 for a name that Language does not have,
        ' and Math.Max turns that into the first item.
        cboLanguage.SelectedIndex = Math.Max(0, Array.IndexOf([Enum].GetNames(GetType(Language)), PrisaTra.BaseDC.PubulicModule.MyLanguage))
    End Sub

    Private Sub SelectLanguage_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only OK with a selected item keeps the choice. The Cancel button, Escape and the close
        ' box all leave DialogResult other than OK, so they end the program.
        If DialogResult = DialogResult.OK AndAlso cboLanguage.SelectedItem IsNot Nothing Then
            PrisaTra.BaseDC.PubulicModule.MyLanguage = CType(cboLanguage.SelectedItem, KeyValuePair(Of String, String)).Key
            PrisaTra.BaseDC.PubulicModule.EndApp = False
            OnLineManager.GetRegKey("Language").SetValue("", PrisaTra.BaseDC.PubulicModule.MyLanguage)
        Else
            PrisaTra.BaseDC.PubulicModule.EndApp = True
        End If
    End Sub
End Class
