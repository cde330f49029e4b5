' Defines a constant named psRectangularToPolar in the PsPolarConversionType family, and it
' resolves to the integer 1. Its single action requires that there are no arguments and then
' returns IntegerType.Result(1), which it first stores on the accessor. Together with
' psPolarToRectangular (2), it covers the two conversion directions present in this document.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute exposes the constant to composition as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psRectangularToPolarResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' As with every constant resolver here, the action gets attribute value 128.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psRectangularToPolar"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPolarConversionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id is "photoshop.pspolarconversiontype" followed by ".psrectangulartopolar".
            Return "photoshop.pspolarconversiontype.psrectangulartopolar"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key "constant" is shared across the value resolvers.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPolarConversionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any call that passes arguments is declined.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is fixed at 1, the opposite of psPolarToRectangular's 2.
            resultValue = IntegerType.Result(1)

            accessor.result = (resultValue)
            ' Execute marks the accessor resolved and returns the stored Result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
