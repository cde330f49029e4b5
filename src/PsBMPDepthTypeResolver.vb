' Exports, through MEF, a resolver for the PsBMPDepthType element. It applies to a Photoshop-typed
' subject and produces a result typed as PhotoshopPsBMPDepthTypeType. InitializeMetadata registers
' its single action, action_noparam, in _actions. That action accepts only a zero-parameter access
' and yields a Result that carries that type id and no value. The constant resolvers in the other
' files take that same type id as their subject.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
<Export(GetType(IElementResolver))> _
Public Class PsBMPDepthTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' This action is built with ResolverActionAttributes.NONE, whereas the constant resolvers
        ' pass ENFORCE_0_PARAM, so here the zero-parameter check is made by CanHandle alone.
        Dim a_noparam = New action_noparam(ResolverActionAttributes.NONE)
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsBMPDepthType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsBMPDepthTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Id is Shared, so other code can read the id without an instance, and TypeId returns the same
    ''' string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psbmpdepthtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psbmpdepthtype"
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids passed to the base are the same as the outer class's
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsBMPDepthTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any access that carries parameters is declined here.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Only TypeId is set on this Result, with no value, so its whole meaning is the
            ' PhotoshopPsBMPDepthTypeType id.
            Dim res As Result = New Result()
            res.TypeId = PhotoshopPsBMPDepthTypeType.Id
            ' The result is stored on the accessor and flagged resolved before that same object is
            ' returned, so it can be read from either place.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
End Class
