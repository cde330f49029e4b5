' Adds a script element resolver that runs ApplyClouds on an art layer; the MEF export under
' IElementResolver makes it discoverable. The metadata registers one nested action without
' parameters. CanHandle admits the action only when the preceding element's result is an art
' layer. Execute then applies the filter to that layer object and resolves to an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyCloudsResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applyclouds
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The art layer subject and empty result must stay consistent with SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            ' Only the result type id of the previous element is compared. Its Obj is not
            ' inspected until Execute runs.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The call is late-bound on an Object, so a missing ApplyClouds member surfaces only
            ' at run time.
            obj.ApplyClouds()
            accessor.result = EmptyType.Result()
            ' The empty result is stored before resolved is set, and the same result is returned
            ' to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applyclouds(0)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyClouds"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applyclouds"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyclouds"
        End Get
    End Property
End Class
