' Registers a scripting resolver named Rotate that rotates a Photoshop art layer, layer set or
' selection by an angle around an anchor. InitializeMetadata fills the inherited _actions list
' with one action per subject type, and each action declares an Angle and an Anchor parameter. At
' run time an action's CanHandle accepts the call only when the previous step in the chain
' resolved to that action's own subject type. Its Execute then calls Rotate on that object by late
' binding and passes the same subject back, so later steps keep working on the rotated element.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.Runtime.InteropServices

''' <summary>
''' The Export attribute is how MEF composition finds this class as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class RotateResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Rotate"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Comma-separated list of the three subject type ids. InitializeMetadata registers one
            ' action for each id, in the same order.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Declared as EmptyType, yet every Execute below returns the previous result
            ' unchanged, so a script can keep chaining on the rotated element.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Shared so other code can use this id without an instance; TypeId returns the same
            ' string.
            Return "photoshop.rotate"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    '' resolver meta data
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "rotate"
        End Get
    End Property


    Protected Overrides Sub InitializeMetadata()
        ''''''''''''''''''''''''''''''''
        '' add action action_artlayer_rotate_angle_anchor
        Dim actionArtlayerRotate = New action_artlayer_rotate(ResolverActionAttributes.None)

        ' Angle and Anchor are added in the order Execute reads them: the first argument is parsed
        ' as the angle, the second as the anchor.
        Dim parmAngle As New ElementResolverParameter("Angle", DoubleType.Id, False)
        actionArtlayerRotate.Add(parmAngle)
        Dim parmAnchor As New ElementResolverParameter("Anchor", ObjectType.Id, False)
        actionArtlayerRotate.Add(parmAnchor)

        ' Each action in _actions compares the previous result against a different subject type id
        ' in CanHandle.
        _actions.Add(actionArtlayerRotate)

        ''''''''''''''''''''''''''''''''
        '' add action action_layerset_rotate_angle_anchor
        Dim actionLayersetRotate = New action_layerset_rotate(ResolverActionAttributes.None)

        ' Each action gets its own parameter instances, so the three actions share no parameter
        ' objects.
        Dim parmAngle1 As New ElementResolverParameter("Angle", DoubleType.Id, False)
        actionLayersetRotate.Add(parmAngle1)
        Dim parmAnchor1 As New ElementResolverParameter("Anchor", ObjectType.Id, False)
        actionLayersetRotate.Add(parmAnchor1)

        _actions.Add(actionLayersetRotate)

        ''''''''''''''''''''''''''''''''
        '' add action action_selection_rotate_angle_anchor
        Dim actionSelectionRotate = New action_selection_rotate(ResolverActionAttributes.None)

        Dim parmAngle2 As New ElementResolverParameter("Angle", DoubleType.Id, False)
        actionSelectionRotate.Add(parmAngle2)
        Dim parmAnchor2 As New ElementResolverParameter("Anchor", ObjectType.Id, False)
        actionSelectionRotate.Add(parmAnchor2)

        _actions.Add(actionSelectionRotate)
    End Sub

    '' action definitions
    ''''''''''''''''''''''''''''''''
    '' rotate Angle, Anchor for artlayer, applied to PhotoshopArtLayerType
    Public Class action_artlayer_rotate
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Registers PhotoshopArtLayerType as the subject and EmptyType as the declared result
            ' of this action.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Exact string comparison on the previous result's type id. A layer set or selection
            ' subject fails here and is left to the sibling actions.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' Both arguments are read as text from the accessor and passed through
            ' ScriptUtils.UndoubleQuotes before being parsed below.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            ' Obj holds the underlying object of the previous step. It is typed Object, so the
            ' Rotate call that follows binds late.
            Dim prevObj As Object = accessor.prev.result.Obj

            ' Double.Parse and Integer.Parse throw FormatException on text that is not a
            ' number; the angle is read with the invariant culture, so an angle like 12.5
            ' uses a dot on every machine, and the anchor must be whole-number text. Rotate is
            ' late-bound on the COM object and is resolved only at run time.
            prevObj.Rotate(Double.Parse(param1, CultureInfo.InvariantCulture), Integer.Parse(param2))

            ' Reusing prev.result makes this step's value the same art layer, so a following
            ' member applies to the layer and not to an empty value.
            accessor.result = accessor.prev.result
            ' Marks the accessor as handled; the same result is also returned to the caller.
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    ''''''''''''''''''''''''''''''''
    '' rotate Angle, Anchor for layerset, applied to PhotoshopLayerSetType
    Public Class action_layerset_rotate
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Registers PhotoshopLayerSetType as the subject; otherwise this is identical to the
            ' art layer action.
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, EmptyType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Only an exact layer set type id passes; art layers and selections go to their own
            ' actions.
            If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            ' The late-bound Rotate call needs the layer set object from the previous step, not
            ' the result wrapper.
            Dim prevObj As Object = accessor.prev.result.Obj

            ' Uses the same parsing rules as the art layer action: an invariant-culture angle
            ' and a whole-number anchor.
            prevObj.Rotate(Double.Parse(param1, CultureInfo.InvariantCulture), Integer.Parse(param2))

            ' The layer set itself stays the chain's value after rotating.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    ''''''''''''''''''''''''''''''''
    '' rotate Angle, Anchor for selection, applied to PhotoshopSelectionType
    Public Class action_selection_rotate
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Only an exact selection type id passes this check.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            Dim prevObj As Object = accessor.prev.result.Obj

            ' For example, an angle of "90" and an anchor of "1" become Rotate(90.0, 1). Anchor
            ' text such as "1.5" fails Integer.Parse, so Rotate is never called.
            prevObj.Rotate(Double.Parse(param1, CultureInfo.InvariantCulture), Integer.Parse(param2))

            ' The selection is handed back unchanged, so a script can keep working on it after the
            ' rotation.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class
