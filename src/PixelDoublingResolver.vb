' Reads the pixel doubling setting from a preferences object and returns it to scripts as a
' boolean element. The outer resolver declares PhotoshopPreferencesType as the subject and
' BooleanType as the result, and registers one action in InitializeMetadata. canHandle gates on
' the previous element's result type. execute reads the setting through late binding, wraps it and
' records it on the accessor.
Imports System.ComponentModel.Composition

''' <summary>
''' PixelDoubling resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PixelDoublingResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PixelDoubling"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must agree with the subject id passed to the action and checked in canHandle.
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pixeldoubling"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so TypeId and Id stay equal.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' The only action registered. It declares no parameters.
        Dim action As New action_preferences_pixeldoubling(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pixeldoubling"
        End Get
    End Property

    ''' <summary>
    ''' PixelDoubling resolver that handles (preferences)
    ''' </summary>
    Public Class action_preferences_pixeldoubling
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "preferences" matches the subject kind. The ids mirror the outer
            ' resolver's declarations.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, cyrevan.script.common.BooleanType.Id)
        End Sub

        ''' <summary>
        ''' can I handle
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>True if can</returns>
        Public Overrides Function canHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean

            ' The check uses only the type id, so the other preferences action in this set passes
            ' it for the same previous element.
            If accessor.prev.result.typeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' execute resolver
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>result</returns>
        Public Overrides Function execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.obj
            ' Late-bound property read on the previous element's object. A missing member fails
            ' here at run time.
            Dim v As Object = o.PixelDoubling
            ' The value goes to BooleanType.Result as an untyped Object, and that wrapper handles
            ' any conversion.
            accessor.result = cyrevan.script.common.BooleanType.Result(v)
            ' Marks the element done once its result is stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
