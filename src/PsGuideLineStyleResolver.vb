' Registers the PsGuideLineStyle element as a MEF-exported IElementResolver on the Photoshop
' subject. Its one action takes an access with no parameters and stores on the accessor a Result
' tagged with the guide-line-style type id. psGuideSolidLine and psGuideDashedLine take that type
' as their subject and return the integers 1 and 2.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.uia.common

<Export(GetType(IElementResolver))>
Public Class PsGuideLineStyleResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' None, not Constant: this resolver yields a typed Result that the guide-line constants
        ' use as their subject, rather than a fixed integer.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsGuideLineStyle"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsGuideLineStyleType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psguidelinestyle"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psguidelinestyle"
        End Get
    End Property


    Public Class action_noparam : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Keep these ids in step with SubjectTypeIds and ResultTypeIds, since the action and
            ' the resolver both describe the same subject-to-result mapping.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGuideLineStyleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            'no match, don't raise fault
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Execute performs no argument check of its own; the Result gets only a TypeId, and
            ' the value returned is the one left on the accessor.
            Dim resultValue As New Result()
            resultValue.TypeId = PhotoshopPsGuideLineStyleType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
