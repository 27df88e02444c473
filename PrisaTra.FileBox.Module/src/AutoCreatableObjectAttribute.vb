' Declares a per-type marker read from type metadata: a flag that is true unless the constructor
' is given False, plus a settable view edit mode that defaults to Edit.
Imports System
Imports DevExpress.ExpressApp.Editors

''' <summary>
''' Inherited lets subclasses carry the marker from a base type, and AllowMultiple False keeps one
''' instance per type.
''' </summary>
<AttributeUsage(AttributeTargets.[Class] Or AttributeTargets.Interface, Inherited := True, AllowMultiple := False)> _
Public Class AutoCreatableObjectAttribute
    Inherits Attribute

    Private m_autoCreatable As Boolean = True
    Private m_viewEditMode As ViewEditMode = ViewEditMode.Edit

    Public Sub New()
    End Sub

    Public Sub New(ByVal autoCreatable As Boolean)
        m_autoCreatable = autoCreatable
    End Sub

    Public ReadOnly Property AutoCreatable() As Boolean
        Get
            Return m_autoCreatable
        End Get
    End Property

    Public Property ViewEditMode() As ViewEditMode
        Get
            Return m_viewEditMode
        End Get
        Set(ByVal value As ViewEditMode)
            m_viewEditMode = value
        End Set
    End Property
End Class
