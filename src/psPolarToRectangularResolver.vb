' Defines a constant named psPolarToRectangular in the PsPolarConversionType family, and it
' resolves to the integer 2. The registered action accepts only an argument-free call and returns
' IntegerType.Result(2) after storing it on the accessor. psRectangularToPolar is the other
' constant under the same subject type, with value 1, so the two directions carry different
' integers.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the class as an IElementResolver for composition.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psPolarToRectangularResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is created with attribute value 128, as every constant resolver here is.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPolarToRectangular"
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
            ' The id appends ".pspolartorectangular" to "photoshop.pspolarconversiontype", the id
            ' of PsPolarConversionTypeResolver.
            Return "photoshop.pspolarconversiontype.pspolartorectangular"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Like the other value resolvers, this one uses the shared "constant" image key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPolarConversionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' If the call has any arguments, this action reports False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is fixed at 2. The opposite direction, psRectangularToPolar, returns 1.
            resultValue = IntegerType.Result(2)

            accessor.result = (resultValue)
            ' The result and the resolved flag are written before the return.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
