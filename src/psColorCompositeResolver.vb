' Exposes a psColorComposite resolver through an MEF export of IElementResolver. The resolver
' accepts a PhotoshopPsDCSTypeType value and returns an integer. Its one action needs zero
' parameters and always yields 3, ignoring subject, scope and context. Its siblings under the same
' subject, psGrayscaleComposite and psNoComposite, return 2 and 1, so the three values are
' distinct.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psColorCompositeResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is the PsDCSType marker type rather than Photoshop itself, and the
            ' result is integer.
            MyBase.New("noparam", attributes, PhotoshopPsDCSTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only calls with no parameters match.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The fixed integer 3 is resolved for photoshop.psdcstype.pscolorcomposite on every
            ' call.
            Dim r As Result = IntegerType.Result(3)
            accessor.result = r
            ' The result is stored first, then flagged resolved, and then read back for the
            ' return.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The action is marked Constant because its output never varies.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psColorComposite"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsDCSTypeType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psdcstype.pscolorcomposite"
        End Get
    End Property
    
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The constant key is shared with the other fixed-integer resolvers.
            Return "constant"
        End Get
    End Property

End Class
