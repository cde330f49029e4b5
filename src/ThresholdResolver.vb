''' <summary>
''' Applies a threshold to an art layer, taking a Level argument, and MEF exports it as an
''' IElementResolver. InitializeMetadata builds the single art-layer action and attaches one
''' parameter declared with the integer type id before registering it. When the previous step holds
''' an art layer, Execute reads the first argument, calls Threshold on the layer, and resolves to an
''' empty result. The call changes the layer and yields no value to the chain.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class ThresholdResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The Level parameter is added to the action before the action joins _actions, so the
    ''' registered action already carries its parameter.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public void threshold(int level)
        Dim action As action_artlayer_threshold = New action_artlayer_threshold(0)
        Dim param As cyrevan.script.common.ElementResolverParameter = New cyrevan.script.common.ElementResolverParameter("Level", cyrevan.script.common.IntegerType.Id, False)
        action.Add(param)
        _actions.Add(action)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "Threshold"
        End Get

    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopArtLayerType.Id
        End Get

    End Property

    ''' <summary>
    ''' The empty type, because the action runs a command on the layer instead of returning a value.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return cyrevan.script.common.EmptyType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.threshold"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "threshold"
        End Get

    End Property
    Public Class action_artlayer_threshold
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, cyrevan.script.common.EmptyType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when the previous step's result is an art layer.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Takes param1, the first argument, as text after ScriptUtils.UndoubleQuotes, and passes
        ''' it to Threshold as a String even though the parameter was declared with the integer type
        ''' id.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim level As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim subject = accessor.prev.result.Obj

            subject.Threshold(level)

            ' EmptyType.Result() is still stored and flagged resolved, so the step completes with
            ' no value after the call.
            accessor.result = cyrevan.script.common.EmptyType.Result()
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
