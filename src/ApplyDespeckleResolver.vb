' Provides a script element resolver that applies ApplyDespeckle to an art layer; it is discovered
' through its MEF IElementResolver export. InitializeMetadata registers one nested action with no
' parameters. At resolution time, CanHandle accepts the element only when the previous element's
' result is an art layer. Execute then despeckles that layer and produces an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyDespeckleResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applydespeckle
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids given to the base class duplicate SubjectTypeIds and
            ' ResultTypeIds, so both places need the same values.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Dispatch happens by name at run time because obj is an Object. CanHandle's type
            ' check is what makes this call expect a layer.
            obj.ApplyDespeckle()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applydespeckle(0)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyDespeckle"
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
            Return "photoshop.applydespeckle"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' TypeId forwards to the shared Id, so code holding only the class and code holding an
            ' instance see the same id.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applydespeckle"
        End Get
    End Property
End Class
