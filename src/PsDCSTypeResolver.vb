' Exposes a PsDCSType resolver through an MEF export of IElementResolver. The resolver accepts a
' Photoshop-typed value and returns a value typed PhotoshopPsDCSTypeType. Its only action matches
' parameterless calls and builds a Result that carries just that type id. The psColorComposite,
' psGrayscaleComposite and psNoComposite resolvers take this type as their subject, so this
' resolver is the step between the Photoshop value and those integer constants.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsDCSTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The ids given here must stay equal to SubjectTypeIds and ResultTypeIds declared
            ' below.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDCSTypeType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any supplied parameter makes CanHandle return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim r As New Result()
            ' No value is set on the Result, only its type id.
            r.TypeId = PhotoshopPsDCSTypeType.Id
            accessor.result = r
            ' Marking the accessor resolved comes after the result is stored. The return reads the
            ' result back from the accessor.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        ' The action is added to the inherited _actions list with no attributes.
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsDCSType"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsDCSTypeType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The member resolver ids extend this value, for example
            ' photoshop.psdcstype.pscolorcomposite.
            Return "photoshop.psdcstype"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psdcstype"
        End Get
    End Property

End Class
