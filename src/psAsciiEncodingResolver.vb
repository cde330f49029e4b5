' Defines a constant named psAsciiEncoding under the PsPrintEncoding subject type, and the
' constant resolves to the integer 3. Its single action accepts only a call with no arguments and
' answers with IntegerType.Result(3), which it stores on the accessor. Because ResultTypeIds is
' the integer type id, callers receive a plain integer rather than a type-tagged Result.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes the constant as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psAsciiEncodingResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The value resolvers in this document pass attribute value 128, where the type resolvers
        ' pass 0.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAsciiEncoding"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPrintEncodingType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id is the subject segment "psprintencoding" followed by ".psasciiencoding", and
            ' TypeId returns this same string.
            Return "photoshop.psprintencoding.psasciiencoding"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Every value resolver in this document shares the image key "constant", while the
            ' type resolvers use their own name instead.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPrintEncodingType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Arguments are rejected: only an empty argument list makes CanHandle return True.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is fixed at 3. The sibling psBinaryEncoding returns 1, so the two
            ' encodings differ.
            resultValue = IntegerType.Result(3)

            accessor.result = (resultValue)
            ' The integer Result is stored and marked resolved before it is returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
