' Defines a constant named psBinaryEncoding that belongs to the PsPrintEncoding subject type and
' resolves to the integer 1. One action is registered, and it matches only a call with no
' arguments; its Execute wraps 1 with IntegerType.Result and records it on the accessor. This
' constant and psAsciiEncoding (value 3) are the two print-encoding values in this document.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute registers the constant under the IElementResolver contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psBinaryEncodingResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 128 matches the other constant resolvers, whereas the type resolvers use
        ' 0.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBinaryEncoding"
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
            ' The id appends ".psbinaryencoding" to the subject segment, and TypeId exposes the
            ' same string.
            Return "photoshop.psprintencoding.psbinaryencoding"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This resolver uses the shared "constant" image key rather than a key of its own.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPrintEncodingType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' With one or more arguments, CanHandle returns False and this action does not run.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The constant 1 is returned on every call, and it must stay distinct from the 3 of
            ' psAsciiEncoding.
            resultValue = IntegerType.Result(1)

            accessor.result = (resultValue)
            ' The flag and the stored result change together, and the returned object is the
            ' stored one.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
