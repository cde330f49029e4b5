' Defines a resolver named PsPolarConversionType whose only behaviour is to answer a call with no
' arguments with a Result tagged as the PsPolarConversionType type. The single registered action
' checks that there are no arguments in CanHandle, and then in Execute builds the Result and
' writes it to the accessor. psPolarToRectangular and psRectangularToPolar declare this type id as
' their subject, so their integers belong to this type.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute makes the class discoverable as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PsPolarConversionTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Only one action exists, created with attribute value 0. That differs from the 128 that
        ' the constant resolvers use.
        Dim action = New action_noparam(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPolarConversionType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPolarConversionTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The two conversion constants extend this id with their own segment, for example
            ' "photoshop.pspolarconversiontype.psrectangulartopolar".
            Return "photoshop.pspolarconversiontype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspolarconversiontype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPolarConversionTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' A call that has arguments gets False, so this action matches only the bare name.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            resultValue = New Result
            ' Execute sets only TypeId on the fresh Result. That id is the subject type that the
            ' two polar-conversion constant resolvers declare.
            resultValue.TypeId = PhotoshopPsPolarConversionTypeType.Id

            accessor.result = (resultValue)
            ' The resolved flag goes up together with the stored result, and the same object is
            ' returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
