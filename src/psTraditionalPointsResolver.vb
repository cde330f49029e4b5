' Defines a constant named psTraditionalPoints belonging to the PsPointType type, and it resolves
' to the integer 2. Its action runs only for a call with no arguments and answers with
' IntegerType.Result(2), which it stores on the accessor. psPostScriptPoints is the other constant
' of this subject type in this document, with value 1.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute makes the constant discoverable as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class psTraditionalPointsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 128 is used here, as in the other constant resolvers.
        Dim action = New action_noparam(128)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psTraditionalPoints"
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
            ' The id is "photoshop.pspointtype" with ".pstraditionalpoints" appended, and TypeId
            ' returns it.
            Return "photoshop.pspointtype.pstraditionalpoints"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The shared "constant" image key is used here, as in every value resolver.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPointTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' A call with any arguments is not handled by this action.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            ' The value is fixed at 2, while psPostScriptPoints returns 1 for the same subject
            ' type.
            resultValue = IntegerType.Result(2)

            accessor.result = (resultValue)
            ' The accessor keeps the integer Result and is marked resolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
