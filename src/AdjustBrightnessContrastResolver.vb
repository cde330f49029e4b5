' Maps an AdjustBrightnessContrast script call onto an art layer and is registered with the engine
' by the MEF export. InitializeMetadata declares one action with two integer parameters,
' Brightness then Contrast, and stores it in the inherited _actions list. At run time CanHandle
' admits the element only when the preceding result is an art layer. Execute then reads the two
' argument values, calls AdjustBrightnessContrast on the layer and records an empty result in
' place of any returned value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class AdjustBrightnessContrastResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_adjustbrightnesscontrast As New action_artlayer_adjustbrightnesscontrast(0)
        ' Parameters are added in the order Brightness, Contrast, and Execute reads them back in
        ' that same order as param1 and param2.
        Dim param_action_artlayer_adjustbrightnesscontrast_brightness As New ElementResolverParameter("Brightness", IntegerType.Id, false)
        action_artlayer_adjustbrightnesscontrast.Add(param_action_artlayer_adjustbrightnesscontrast_brightness)

        Dim param_action_artlayer_adjustbrightnesscontrast_contrast As New ElementResolverParameter("Contrast", IntegerType.Id, false)
        action_artlayer_adjustbrightnesscontrast.Add(param_action_artlayer_adjustbrightnesscontrast_contrast)

        _actions.Add(action_artlayer_adjustbrightnesscontrast)
    End Sub

    Public Class action_artlayer_adjustbrightnesscontrast
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then

                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' UndoubleQuotes is applied to each raw argument; the values stay strings and are
            ' passed on without conversion to the integer type declared for them.
            Dim brightness As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim contrast As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim subjectObj = accessor.prev.result.Obj

            subjectObj.AdjustBrightnessContrast(brightness, contrast)
            ' The empty result is stored on the accessor before resolved is set to True, and that
            ' same result object is what the method returns.
            accessor.result = EmptyType.Result()

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AdjustBrightnessContrast"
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
            Return "photoshop.adjustbrightnesscontrast"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "adjustbrightnesscontrast"
        End Get
    End Property

End Class
