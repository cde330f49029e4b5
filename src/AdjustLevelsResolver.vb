' Registers an AdjustLevels operation for art layers with the scripting engine through the MEF
' export. InitializeMetadata declares one action with five parameters in fixed order: input start,
' input end, input gamma, output start and output end. The gamma parameter is typed as a double
' and the rest as integers. CanHandle limits the action to elements whose preceding result is an
' art layer. Execute reads the five arguments back in order, removes their quotes, forwards them
' to the layer's AdjustLevels and records an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class AdjustLevelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_artlayer_adjustlevels As New action_artlayer_adjustlevels(0)
        Dim param_action_artlayer_adjustlevels_inputrangestart As New ElementResolverParameter("InputRangeStart", IntegerType.Id, false)
        action_artlayer_adjustlevels.Add(param_action_artlayer_adjustlevels_inputrangestart)

        Dim param_action_artlayer_adjustlevels_inputrangeend As New ElementResolverParameter("InputRangeEnd", IntegerType.Id, false)
        action_artlayer_adjustlevels.Add(param_action_artlayer_adjustlevels_inputrangeend)

        ' Gamma is the only parameter declared with DoubleType.Id, so its declared type differs
        ' from the four integer bounds around it.
        Dim param_action_artlayer_adjustlevels_inputrangegamma As New ElementResolverParameter("InputRangeGamma", DoubleType.Id, false)
        action_artlayer_adjustlevels.Add(param_action_artlayer_adjustlevels_inputrangegamma)

        Dim param_action_artlayer_adjustlevels_outputrangestart As New ElementResolverParameter("OutputRangeStart", IntegerType.Id, false)
        action_artlayer_adjustlevels.Add(param_action_artlayer_adjustlevels_outputrangestart)

        Dim param_action_artlayer_adjustlevels_outputrangeend As New ElementResolverParameter("OutputRangeEnd", IntegerType.Id, false)
        action_artlayer_adjustlevels.Add(param_action_artlayer_adjustlevels_outputrangeend)

        _actions.Add(action_artlayer_adjustlevels)
    End Sub

    Public Class action_artlayer_adjustlevels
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
            ' param1 to param5 follow the Add order in InitializeMetadata; inserting or reordering
            ' a parameter there would shift which value lands in which argument here.
            Dim inputRangeStart As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim inputRangeEnd As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            ' Like the other arguments, gamma stays a string after UndoubleQuotes; no numeric
            ' parsing happens in this method.
            Dim inputRangeGamma As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim outputRangeStart As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            Dim outputRangeEnd As String = ScriptUtils.UndoubleQuotes(accessor.param5)
            Dim subjectObj = accessor.prev.result.Obj

            ' Arguments go to AdjustLevels in the declared order, with the input range first and
            ' the output range second.
            subjectObj.AdjustLevels(inputRangeStart, inputRangeEnd, inputRangeGamma, outputRangeStart, outputRangeEnd)
            accessor.result = EmptyType.Result()

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AdjustLevels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    ''' <summary>
    ''' This empty id matches the result type the action passes to its base constructor and the
    ''' EmptyType.Result that Execute stores.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.adjustlevels"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "adjustlevels"
        End Get
    End Property

End Class
