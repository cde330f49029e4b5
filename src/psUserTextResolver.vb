' Defines a constant named psUserText under the PsPicturePackageTextType subject type that
' resolves to the integer 2. A single action accepts only a call with no arguments and returns
' IntegerType.Result(2), storing it on the accessor first. No other constant or type resolver in
' this document uses this subject type id.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute registers the class under the IElementResolver contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psUserTextResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action gets attribute value 128, the same value the other constant resolvers pass.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psUserText"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id is the subject segment "pspicturepackagetexttype" followed by ".psusertext".
            Return "photoshop.pspicturepackagetexttype.psusertext"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Like all value resolvers here, this one uses the image key "constant".
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' CanHandle returns False for any nonzero argument count.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value 2 is returned on every call, with no input involved.
            resultValue = IntegerType.Result(2)

            accessor.result = (resultValue)
            ' The resolved flag is set alongside the stored result, and that same object is
            ' returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
