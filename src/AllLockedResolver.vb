' Exposes AllLocked as a Boolean query on both art layers and layer sets, registered through the
' MEF export. InitializeMetadata adds two actions to the inherited _actions list, one per subject
' type, both with attributes 0 and no parameters. Each action's CanHandle checks a single subject
' type id, so which action runs depends on whether the preceding result is an art layer or a layer
' set. Both Execute methods call AllLocked on the subject and wrap its return with
' BooleanType.Result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class AllLockedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_alllocked As New action_artlayer_alllocked(0)
        _actions.Add(action_artlayer_alllocked)

        ' A separate action is needed for layer sets because each action's CanHandle compares
        ' against only one subject type id.
        Dim action_layerset_alllocked As New action_layerset_alllocked(0)
        _actions.Add(action_layerset_alllocked)
    End Sub

    Public Class action_artlayer_alllocked
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then

                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subjectObj = accessor.prev.result.Obj

            ' AllLocked's return is wrapped as is; BooleanType.Result receives whatever value the
            ' layer reports.
            Dim funcRtn = subjectObj.AllLocked()

            accessor.result = BooleanType.Result(funcRtn)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Public Class action_layerset_alllocked
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' This is the same check as in the art-layer action, but against the layer-set id.
            If (accessor.prev.result.TypeId = PhotoshopLayerSetType.Id) Then

                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The body is identical to the art-layer Execute; only the CanHandle check before it
        ''' differs.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim subjectObj = accessor.prev.result.Obj

            Dim funcRtn = subjectObj.AllLocked()

            accessor.result = BooleanType.Result(funcRtn)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "AllLocked"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Both subject ids are joined into one string with a comma between them, the art-layer
            ' id first and the layer-set id second, matching the two registered actions.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.alllocked"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "alllocked"
        End Get
    End Property

End Class
