' Adds an AutoLevels step to the script resolver, for elements whose previous result is an art
' layer. The Export attribute lets MEF discover the class as an IElementResolver.
' InitializeMetadata puts the single nested action into _actions. That action's CanHandle checks
' the previous result's type ID, and Execute then calls AutoLevels on the wrapped object. The step
' runs only for its effect, so it resolves to an EmptyType result and not to a value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class AutoLevelsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "AutoLevels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.autolevels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "autolevels"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' The action's subject and result type IDs match SubjectTypeIds and ResultTypeIds above,
        ' so the resolver's declared metadata and its one action agree.
        Dim action1 As New action_artlayer_autolevels(0)
        _actions.Add(action1)
    End Sub

    Class action_artlayer_autolevels
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)

        End Sub

        ''' <summary>
        ''' Accepts the element only when the previous element's result carries the art layer type
        ''' ID; a result of any other type returns False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' subject is typed Object, so this call is late-bound and resolved at run time; a
            ' subject without an AutoLevels member fails here, not at compile time.
            subject.AutoLevels()

            ' Setting resolved marks the element as done; the value returned is the same object
            ' now stored on the accessor.
            accessor.result = EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
