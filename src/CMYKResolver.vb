' Reads the CMYK property of a Photoshop SolidColor and returns it typed as a CMYKColor, so that
' later elements in the script chain dispatch on it as a CMYK color. The one nested action is
' chosen when the previous element in the chain produced a SolidColor. Its Execute reads the
' property by late binding on that COM object.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class CMYKResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'SolidColor.CMYK
        Dim action_solidcolor_cmyk = New action_solidcolor_cmyk(0)
        ' The action is given 0 rather than the Method attribute, and this resolver has no
        ' constructor that sets m_attributes.
        MyBase._actions.Add(action_solidcolor_cmyk)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "CMYK"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopCMYKColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.cmyk"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "cmyk"
        End Get
    End Property

    'COLLECTION OF METHODS

    'SolidColor.CMYK
    Public Class action_solidcolor_cmyk
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopCMYKColorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Dispatch depends on accessor.prev, the result of the preceding element; only a
            ' SolidColor type id there selects this action.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            ' obj is typed Object, so CMYK is looked up at run time, and an error from the COM
            ' call is not caught in this method.
            Dim val = obj.CMYK

            ' The value is tagged with the CMYKColor type id, which later resolvers test in their
            ' CanHandle checks.
            accessor.result = PhotoshopCMYKColorType.Result(val)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
