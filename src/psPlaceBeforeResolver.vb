' Provides the integer 3 for psPlaceBefore read from a PhotoshopPsElementPlacementType subject.
' The class is an MEF IElementResolver export whose InitializeMetadata adds a single A128 action.
' That action's CanHandle passes only accessors with Has0Params true. Its Execute gives each one a
' freshly built IntegerType result and marks it resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common
Imports cyrevan.script.common.util
Imports cyrevan.script.common.resolvers

<Export(GetType(IElementResolver))> _
Public Class psPlaceBeforeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim actblock As New action_noparam(ResolverActionAttributes.A128)
        _actions.Add(actblock)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPlaceBefore"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsElementPlacementType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pselementplacement.psplacebefore"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
    Get
        Return "constant"
    End get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids must stay in step with SubjectTypeIds and ResultTypeIds
            ' above.
            MyBase.New("noparam",attributes,PhotoshopPsElementPlacementType.Id,IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 3 here, while psPlaceAfterResolver uses 4 and psPlaceAtEndResolver 2 for the same
            ' subject.
            Dim res As Result = IntegerType.Result(3)
            accessor.result = res
            ' resolved is set after result, so within this call the accessor is not flagged
            ' resolved before its result is in place.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
