' Exposes a PsCropToType resolver through an MEF export of IElementResolver. The resolver turns a
' Photoshop-typed value into a value typed PhotoshopPsCropToTypeType. Its one action takes no
' parameters and sets only the type id on a new Result. Six resolvers shown here take that type as
' their subject and return fixed integers: psArtBox, psBleedBox, psBoundingBox, psCropBox,
' psMediaBox and psTrimBox.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsCropToTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result type ids here mirror SubjectTypeIds and ResultTypeIds, so
            ' they must be kept in step.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsCropToTypeType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a call with zero parameters matches.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim r As New Result()
            ' The Result holds a type id but no value. Its purpose is to select which member
            ' resolvers apply next.
            r.TypeId = PhotoshopPsCropToTypeType.Id
            accessor.result = r
            ' The result is stored before resolved is set, and the accessor's copy is what gets
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        ' The action is registered without flags, because its result is a type marker rather than
        ' a fixed value.
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsCropToType"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsCropToTypeType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The six box member ids share the prefix photoshop.pscroptotype.
            Return "photoshop.pscroptotype"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pscroptotype"
        End Get
    End Property

End Class
