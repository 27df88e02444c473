' Registers a non-default String property editor under the name "Welcome", whose control is a
' WelcomeControl that shows a web page.
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.XtraRichEdit
Imports DevExpress.ExpressApp.Win.Editors
Imports DevExpress.ExpressApp.Model
<DevExpress.ExpressApp.Editors.PropertyEditor(GetType(String), "Welcome", False)> _
Public Class WelcomeEditor
	Inherits WinPropertyEditor
	Public Sub New(ByVal objectType As Type, ByVal info As IModelMemberViewItem)
		MyBase.New(objectType, info)
	End Sub

	''' <summary>
	''' Builds a new WelcomeControl on each call, and nothing here reads or writes the property's
	''' value.
	''' </summary>
	Protected Overrides Function CreateControlCore() As Object
		Return New WelcomeControl()
	End Function
End Class
