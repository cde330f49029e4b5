' Links an art layer or layer set with another object supplied as the With argument.
' InitializeMetadata builds one action per subject kind and attaches a With parameter to each
' before adding it. CanHandle chooses the action by the previous result's type id. Execute unwraps
' the argument when needed, calls Link on the layer through late binding and returns an empty
' result. The two actions differ only in the subject type they accept.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LinkResolver
    Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Each action gets its own parameter object. With is the first parameter added, which is why
    ''' Execute reads it back as param1.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim artLayerAction As New action_artlayer_link(ResolverActionAttributes.None)
        Dim artLayerWith As New ElementResolverParameter("With", ObjectType.Id, False)
        artLayerAction.Add(artLayerWith)
        _actions.Add(artLayerAction)
        Dim layerSetAction As New action_layerset_link(ResolverActionAttributes.None)
        Dim layerSetWith As New ElementResolverParameter("With", ObjectType.Id, False)
        layerSetAction.Add(layerSetWith)
        _actions.Add(layerSetAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "Link"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id + "," + PhotoshopLayerSetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is empty because Link is run for its effect, and both action constructors
            ' pass the same EmptyType id.
            Return EmptyType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.link"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "link"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_artlayer_link
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' param1 is the With argument registered in InitializeMetadata. A layer from an
            ' earlier step arrives wrapped in a Result, and the editor gets the layer itself.
            Dim [with] As Object = accessor.param1
            If TypeOf [with] Is Result Then [with] = CType([with], Result).AnyVal

            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound call: whether the argument is accepted is decided by the wrapped layer at
            ' run time. An exception here skips setting resolved.
            obj.Link([with])
            ' Unlike the path point setters, which hand back the previous result, this step's
            ' result is the empty value, not the layer.
            accessor.result = EmptyType.Result
            accessor.resolved = True

            Return accessor.result
        End Function


    End Class

    ''' <summary>
    ''' Layer set counterpart: same parameter handling and Link call, selected when the previous
    ''' result carries the layer set type id.
    ''' </summary>
    Public Class action_layerset_link
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, EmptyType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' A With argument that is not a Result, including Nothing, reaches Link unchanged.
            Dim [with] As Object = accessor.param1
            If TypeOf [with] Is Result Then [with] = CType([with], Result).AnyVal

            Dim obj As Object = accessor.prev.result.Obj
            obj.Link([with])
            accessor.result = EmptyType.Result
            accessor.resolved = True

            Return accessor.result
        End Function


    End Class

End Class
