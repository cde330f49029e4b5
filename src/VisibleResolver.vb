' Handles the Visible property for four kinds of Photoshop subject: the application, art layers,
' channels and layer sets. InitializeMetadata registers one nested action per subject. Each
' action's CanHandle accepts a step only when the previous result has that action's own type id.
' The application action only reads Visible. The art layer, channel and layer set actions also
' write it when the accessor is in setting mode, and then the result is the subject rather than a
' Boolean.
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.common

''' <summary>
''' Exported to MEF as an IElementResolver so composition finds it without manual registration.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class VisibleResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Four actions are registered, one for each subject type listed in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_application_visible(Nothing)
        _actions.Add(a)

        Dim b As New action_artlayer_visible(Nothing)
        _actions.Add(b)

        Dim o As New action_channel_visible(Nothing)
        _actions.Add(o)

        Dim p As New action_layerset_visible(Nothing)
        _actions.Add(p)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Visible"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Several subject ids are joined with commas into one string in the same order as the
            ' actions above, so four ids A, B, C and D yield "A,B,C,D".
            Return PhotoshopApplicationType.Id & "," & PhotoshopArtLayerType.Id & "," & PhotoshopChannelType.Id & "," & PhotoshopLayerSetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The declared result type stays Boolean even though the setting branches below return
            ' the subject itself.
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.visible"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return VisibleResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "visible"
        End Get
    End Property

    Public Class action_application_visible
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This action has no setting branch, so it reads Visible whatever isSettingValue
            ' holds.
            Dim obj As Object = subject.Visible
            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Public Class action_artlayer_visible
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Setting mode: the accessor's BooleanVal is written to the art layer through late
            ' binding.
            If accessor.isSettingValue = True Then
                Dim subject As Object = accessor.prev.result.Obj
                subject.Visible = accessor.value.BooleanVal
                ' In setting mode the result is the previous step's result, the art layer itself,
                ' not the new Boolean, so a caller reading the result after an assignment gets the
                ' subject.
                accessor.result = accessor.prev.result
            Else
                Dim subject As Object = accessor.prev.result.Obj
                Dim obj As Object = subject.Visible
                ' Getting mode: the current Visible value is read and wrapped as a Boolean result.
                accessor.result = BooleanType.Result(obj)
            End If
            ' Both branches mark the accessor resolved before returning.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Public Class action_channel_visible
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("channel", attributes, PhotoshopChannelType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopChannelType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Same get/set split as the art layer action, applied to a channel.
            If accessor.isSettingValue = True Then
                Dim subject As Object = accessor.prev.result.Obj
                ' The assignment goes through late binding; a subject missing a writable Visible
                ' fails at run time.
                subject.Visible = accessor.value.BooleanVal
                ' Returning the channel result unchanged keeps the subject as the step's output
                ' after a write.
                accessor.result = accessor.prev.result
            Else
                Dim subject As Object = accessor.prev.result.Obj
                Dim obj As Object = subject.Visible
                accessor.result = BooleanType.Result(obj)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Public Class action_layerset_visible
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches layer sets only; art layers are handled by their own action above.
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            If accessor.isSettingValue = True Then
                Dim subject As Object = accessor.prev.result.Obj
                ' The value comes from accessor.value.BooleanVal, so the incoming value must
                ' expose a Boolean form.
                subject.Visible = accessor.value.BooleanVal
                accessor.result = accessor.prev.result
            Else
                Dim subject As Object = accessor.prev.result.Obj
                Dim obj As Object = subject.Visible
                ' Reading wraps the raw property value with BooleanType.Result, as the other
                ' actions do.
                accessor.result = BooleanType.Result(obj)
            End If
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
