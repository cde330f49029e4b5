' Seven art-layer filter and style calls are exposed to the scripting engine, one resolver class
' per call, each published to MEF as an IElementResolver through its Export attribute. Every
' resolver registers one nested action in InitializeMetadata along with an ordered list of named,
' typed parameters, and declares an art layer as its subject and the empty type as its result.
' CanHandle in each action accepts a step only when the previous element produced an art layer.
' Execute then reads the positional parameters and forwards them, in the same order, to the
' same-named method on that layer object, and marks the step resolved with an empty result. The
' Add order in InitializeMetadata and the param1..paramN reads in Execute are paired only by
' position, so the two must change together.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.common.i18n
Imports cyrevan.script.photoshop.types

' public void ApplySpherize (int Amount,PsSpherizeMode Mode);
<Export(GetType(IElementResolver))>
Public Class ApplySpherizeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Fills the action list inherited through AbstractPhotoshopResolver; each resolver in this
    ''' file adds exactly one entry, so there is a single artlayer overload per call.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' The action's type ids are fixed in its own constructor, so only the parameters are
        ' supplied here.
        Dim action As New action_artlayer_applyspherize(0)

        ' Amount is added first and Mode second, so Execute sees them as accessor.param1 and
        ' accessor.param2; swapping these Add calls would swap the values passed to ApplySpherize.
        Dim param1 As New ElementResolverParameter("Amount", IntegerType.Id, False)
        action.Add(param1)
        ' Mode is declared with the Photoshop spherize-mode type id, so the metadata describes an
        ' enum value even though Execute hands it over as text.
        Dim param2 As New ElementResolverParameter("Mode", PhotoshopPsSpherizeModeType.Id, False)
        action.Add(param2)

        ' Nothing reaches _actions until every parameter has been attached to the action.
        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Name matches the method that Execute invokes on the layer object.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplySpherize"
        End Get
    End Property

    ''' <summary>
    ''' SubjectTypeIds and ResultTypeIds repeat the ids given to the action's base constructor, so
    ''' resolver-level and action-level metadata agree: an art layer in, nothing out.
    ''' </summary>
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

    ''' <summary>
    ''' Shared Id can be read without an instance, and TypeId returns this same string, so the
    ''' shared and instance lookups cannot diverge.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applyspherize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' ImageKeys is the lowercase method name, matching the suffix of Id.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyspherize"
        End Get
    End Property

    ''' <summary>
    ''' The only action of this resolver; it carries the parameter list and does the actual call.
    ''' </summary>
    Public Class action_artlayer_applyspherize
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The first base argument is the label "artlayer"; the last two fix the subject to the
            ' art-layer type and the result to the empty type.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ''' <summary>
        ''' The decision rests only on the previous result's TypeId; the parameters are not
        ''' inspected, so a wrong argument is not rejected here.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any other type id, including another Photoshop object type, makes this return False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Assumes CanHandle has already approved the previous result, because the layer method is
        ''' called on it with no further type check.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Each argument is converted with CType to String and passed through
            ' ScriptUtils.UndoubleQuotes, so the integer Amount and enum Mode both reach the layer
            ' method as text.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim param2 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))


            ' The call is made on the object held by the previous result, the art layer that
            ' CanHandle checked; no value is taken back from it.
            With accessor.prev.result.Obj
                .ApplySpherize(param1, param2)
            End With
            ' When the call returns, the step yields EmptyType's result, consistent with
            ' ResultTypeIds.
            accessor.result = EmptyType.Result()
            ' The resolved flag is set before the same result object is returned, so the accessor
            ' and the return value agree.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

' public void ApplyStyle (string StyleName);
<Export(GetType(IElementResolver))>
Public Class ApplyStyleResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action with a single StyleName string parameter, which Execute reads as
    ''' accessor.param1.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_applystyle(0)

        ' StringType is the only declared type here, so the CType in Execute does no numeric
        ' conversion for this call.
        Dim param1 As New ElementResolverParameter("StyleName", StringType.Id, False)
        action.Add(param1)

        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Must stay equal to the ApplyStyle method called in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyStyle"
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

    ''' <summary>
    ''' Follows the photoshop.&lt;lowercase name&gt; pattern; all seven ids in this file are
    ''' distinct.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applystyle"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applystyle"
        End Get
    End Property

    ''' <summary>
    ''' Same shape as the spherize action, but with one argument instead of two.
    ''' </summary>
    Public Class action_artlayer_applystyle
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ''' <summary>
        ''' The guard is identical to the other art-layer actions: only the previous result's type
        ''' id decides.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The style name goes to ApplyStyle exactly as ScriptUtils.UndoubleQuotes returns it,
            ' with no check for an empty or missing name.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))


            ' The previous result's object receives the call directly; no copy of the layer is
            ' made here.
            With accessor.prev.result.Obj
                .ApplyStyle(param1)
            End With
            ' No value from ApplyStyle is kept; the step's result is always the empty one.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

' public void ApplyTextureFill (string TextureFile);
<Export(GetType(IElementResolver))>
Public Class ApplyTextureFillResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' TextureFile is declared as a plain string, so the metadata carries no path type and any
    ''' script text becomes the argument.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_applytexturefill(0)

        Dim param1 As New ElementResolverParameter("TextureFile", StringType.Id, False)
        action.Add(param1)

        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' This name and the ImageKeys and Id values below all derive from the same call name,
    ''' ApplyTextureFill.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyTextureFill"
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
            Return "photoshop.applytexturefill"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id so callers holding only an instance see the same identifier.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applytexturefill"
        End Get
    End Property

    ''' <summary>
    ''' Action carrying the single texture-file argument.
    ''' </summary>
    Public Class action_artlayer_applytexturefill
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the step only for an art-layer result, the same rule used throughout this file.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The file value is unquoted and passed on with no existence or path check here, so a
            ' bad file shows up only when the layer call runs.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))


            ' The call runs on the layer produced by the preceding element.
            With accessor.prev.result.Obj
                .ApplyTextureFill(param1)
            End With
            ' The empty result matches the EmptyType.Id given to the base constructor.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

' public void ApplyTwirl (int Angle);
<Export(GetType(IElementResolver))>
Public Class ApplyTwirlResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One integer parameter, Angle, is the whole signature of this action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_applytwirl(0)

        ' Because Angle is the only parameter, Execute reads just accessor.param1.
        Dim param1 As New ElementResolverParameter("Angle", IntegerType.Id, False)
        action.Add(param1)

        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Must match the ApplyTwirl call in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyTwirl"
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

    ''' <summary>
    ''' Shared identifier, also returned by TypeId.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applytwirl"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applytwirl"
        End Get
    End Property

    ''' <summary>
    ''' Action that forwards the single angle argument.
    ''' </summary>
    Public Class action_artlayer_applytwirl
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ''' <summary>
        ''' Checks only that the previous element evaluated to an art layer.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' CType turns the integer into text, so an Angle of 90 becomes the string "90" before
            ' UndoubleQuotes and the call.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))


            ' Invoked on the art layer approved by CanHandle.
            With accessor.prev.result.Obj
                .ApplyTwirl(param1)
            End With
            ' Sets the empty result, then marks the step resolved and returns that result.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

' public void ApplyUnSharpMask (double Amount, double Radius, int Threshold);
<Export(GetType(IElementResolver))>
Public Class ApplyUnSharpMaskResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Three parameters are registered, mirroring the unsharp-mask signature.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_applyunsharpmask(0)

        ' Amount and Radius are doubles and come first; they become param1 and param2 in Execute.
        Dim param1 As New ElementResolverParameter("Amount", DoubleType.Id, False)
        action.Add(param1)
        Dim param2 As New ElementResolverParameter("Radius", DoubleType.Id, False)
        action.Add(param2)
        ' Threshold is the only integer here and is read last as param3.
        Dim param3 As New ElementResolverParameter("Threshold", IntegerType.Id, False)
        action.Add(param3)

        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Matches the ApplyUnSharpMask method called in Execute, including its capitalisation.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyUnSharpMask"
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
            Return "photoshop.applyunsharpmask"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyunsharpmask"
        End Get
    End Property

    ''' <summary>
    ''' Action that passes two doubles and an integer to the layer.
    ''' </summary>
    Public Class action_artlayer_applyunsharpmask
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Relies on CanHandle having confirmed an art layer before this runs.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim param2 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))
            ' All three arguments are read as strings whatever their declared double or integer
            ' types, so Radius is handed on as text rather than as a Double.
            Dim param3 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param3, String))


            ' The three values are passed in declaration order: Amount, Radius, Threshold.
            With accessor.prev.result.Obj
                .ApplyUnSharpMask(param1, param2, param3)
            End With
            ' The step ends the same way as every action here: empty result, resolved flag set.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

' public void ApplyWave (int GeneratorNumber, int MinimumWavelength, int MaximumWavelength, int MinimumAmplitude, int MaximumAmplitude, int HorizontalScale, int VerticalScale, PsWaveType WaveType, PsUndefinedAreas UndefinedAreas, int RandomSeed);
<Export(GetType(IElementResolver))>
Public Class ApplyWaveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The ten parameters follow the order of the ApplyWave signature; Execute reads them
    ''' positionally, so moving or inserting one here shifts every later argument.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_applywave(0)

        ' The first seven parameters are integers, from GeneratorNumber through VerticalScale.
        Dim param1 As New ElementResolverParameter("GeneratorNumber", IntegerType.Id, False)
        action.Add(param1)
        Dim param2 As New ElementResolverParameter("MinimumWavelength", IntegerType.Id, False)
        action.Add(param2)
        Dim param3 As New ElementResolverParameter("MaximumWavelength", IntegerType.Id, False)
        action.Add(param3)
        Dim param4 As New ElementResolverParameter("MinimumAmplitude", IntegerType.Id, False)
        action.Add(param4)
        Dim param5 As New ElementResolverParameter("MaximumAmplitude", IntegerType.Id, False)
        action.Add(param5)
        Dim param6 As New ElementResolverParameter("HorizontalScale", IntegerType.Id, False)
        action.Add(param6)
        Dim param7 As New ElementResolverParameter("VerticalScale", IntegerType.Id, False)
        action.Add(param7)
        ' WaveType and UndefinedAreas are the eighth and ninth parameters and carry Photoshop enum
        ' type ids.
        Dim param8 As New ElementResolverParameter("WaveType", PhotoshopPsWaveTypeType.Id, False)
        action.Add(param8)
        Dim param9 As New ElementResolverParameter("UndefinedAreas", PhotoshopPsUndefinedAreasType.Id, False)
        action.Add(param9)
        ' RandomSeed must stay last, since Execute reads it as param10.
        Dim param10 As New ElementResolverParameter("RandomSeed", IntegerType.Id, False)
        action.Add(param10)

        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Matches the ApplyWave call in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyWave"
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

    ''' <summary>
    ''' Shared identifier for this resolver, returned by TypeId too.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applywave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applywave"
        End Get
    End Property

    ''' <summary>
    ''' Action with the longest parameter list in this file.
    ''' </summary>
    Public Class action_artlayer_applywave
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ''' <summary>
        ''' Only the previous result's type matters; all ten arguments are left unchecked.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' One read per declared parameter, each converted and unquoted the same way; integer
            ' and enum values alike become strings.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim param2 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))
            Dim param3 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param3, String))
            Dim param4 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param4, String))
            Dim param5 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param5, String))
            Dim param6 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param6, String))
            Dim param7 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param7, String))
            Dim param8 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param8, String))
            Dim param9 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param9, String))
            ' The seed comes last, matching the tenth Add in InitializeMetadata.
            Dim param10 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param10, String))


            ' Arguments are passed to ApplyWave in the same order they were declared, param1
            ' through param10.
            With accessor.prev.result.Obj
                .ApplyWave(param1, param2, param3, param4, param5, param6, param7, param8, param9, param10)
            End With
            ' As with the other actions, nothing from ApplyWave is kept; the result is empty.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

' public void ApplyZigZag (int Amount, int Ridges, PsZigZagType Style);
<Export(GetType(IElementResolver))>
Public Class ApplyZigZagResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action with three parameters for the zigzag call.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_artlayer_applyzigzag(0)

        ' Amount and Ridges are integers and become param1 and param2.
        Dim param1 As New ElementResolverParameter("Amount", IntegerType.Id, False)
        action.Add(param1)
        Dim param2 As New ElementResolverParameter("Ridges", IntegerType.Id, False)
        action.Add(param2)
        ' Style carries the zigzag-type enum id and is read as param3.
        Dim param3 As New ElementResolverParameter("Style", PhotoshopPsZigZagTypeType.Id, False)
        action.Add(param3)

        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Matches the ApplyZigZag call in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyZigZag"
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

    ''' <summary>
    ''' Identifier shared with TypeId, following the same pattern as the other resolvers.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applyzigzag"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyzigzag"
        End Get
    End Property

    ''' <summary>
    ''' Action forwarding two integers and a style value to the layer.
    ''' </summary>
    Public Class action_artlayer_applyzigzag
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the step only when the prior element produced an art layer.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Assumes an approved art layer, as the other Execute methods do.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim param2 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))
            ' Style is passed on as text, the same as the two integer arguments before it.
            Dim param3 As String = ScriptUtils.UndoubleQuotes(CType(accessor.param3, String))


            ' The three values go to ApplyZigZag in declaration order.
            With accessor.prev.result.Obj
                .ApplyZigZag(param1, param2, param3)
            End With
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            ' The returned object is the empty result just stored in accessor.result.
            Return accessor.result
        End Function
    End Class

End Class
