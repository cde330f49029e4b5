' Defines a constant named psPostScriptPoints belonging to the PsPointType type, and it resolves
' to the integer 1. One action handles calls with no arguments by producing IntegerType.Result(1)
' and saving it on the accessor. psTraditionalPoints is the other constant under this subject
' type, with value 2, so the two point units stay distinguishable.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute registers the constant under the IElementResolver contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psPostScriptPointsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 128 is shared with the other constant resolvers.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPostScriptPoints"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPointTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id extends PsPointTypeResolver's "photoshop.pspointtype" with
            ' ".pspostscriptpoints".
            Return "photoshop.pspointtype.pspostscriptpoints"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This resolver uses the shared "constant" image key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPointTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a call without arguments gets True.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is always 1, and psTraditionalPoints uses 2 under the same subject.
            resultValue = IntegerType.Result(1)

            accessor.result = (resultValue)
            ' The accessor ends up holding the integer and the resolved flag.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
