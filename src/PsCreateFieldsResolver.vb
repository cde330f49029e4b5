' Exposes a PsCreateFields resolver through an MEF export of IElementResolver. The resolver
' applies to a value of the Photoshop type and yields a value typed PhotoshopPsCreateFieldsType.
' Its single action takes no parameters and returns a Result that carries only a type id and no
' data. That typed result is the subject accepted by the psDuplication and psInterpolation
' resolvers, so resolution can continue from here to one of those members.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsCreateFieldsResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' Passes the action name, the subject type id and the result type id. These repeat
            ' SubjectTypeIds and ResultTypeIds below, so changing one pair means changing the
            ' other.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsCreateFieldsType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any argument makes this action decline the call.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim r As New Result()
            r.TypeId = PhotoshopPsCreateFieldsType.Id
            ' The accessor keeps the result and is flagged resolved, and that same object is
            ' returned.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        ' The None flag differs from the Constant flag used by the member resolvers.
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsCreateFields"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsCreateFieldsType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The member ids extend this dotted id, as in photoshop.pscreatefields.psduplication.
            Return "photoshop.pscreatefields"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pscreatefields"
        End Get
    End Property

End Class
