' Defines a resolver named PsPointType that turns an argument-free call on its subject type into a
' Result tagged with the PsPointType type id. Registration gives it one action: CanHandle checks
' for an empty argument list, and Execute creates the Result, marks the accessor resolved and
' returns it. psPostScriptPoints and psTraditionalPoints take this same type id as their subject,
' so their values hang under this type.
Imports cyrevan.script.common

''' <summary>
''' Through the MEF Export attribute, the class is offered to composition as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class PsPointTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Attribute value 0 is passed here, whereas the value resolvers in this document pass 128.
        Dim action = New action_noparam(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPointType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPointTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The constants below this type build their ids by appending a segment to this string,
            ' for example "photoshop.pspointtype.pspostscriptpoints".
            Return "photoshop.pspointtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspointtype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPointTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' CanHandle returns True only for zero parameters. Any other call is left to other
            ' actions.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result

            resultValue = New Result
            ' The Result carries no payload, only the PsPointType type id, which matches the
            ' subject type of the point-unit constants.
            resultValue.TypeId = PhotoshopPsPointTypeType.Id

            accessor.result = (resultValue)
            ' The accessor holds the result and its resolved flag, and Execute also returns that
            ' stored object.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
