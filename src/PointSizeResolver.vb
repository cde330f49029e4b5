' Reads the point size setting from a preferences object and returns it to scripts as a
' PhotoshopPsPointTypeType element. The outer resolver declares the preferences subject and this
' project-specific result type, and InitializeMetadata registers the one nested action. canHandle
' checks the previous result's type id. execute reads the setting through late binding and wraps
' it with the same point type's Result.
Imports System.ComponentModel.Composition

''' <summary>
''' PointSize resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PointSizeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PointSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must match the subject id used in the action constructor and in canHandle.
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is a project-specific Photoshop type, so execute wraps with that type's
            ' Result.
            Return PhotoshopPsPointTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pointsize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the two ids stay equal.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' The only action registered. It declares no parameters.
        Dim action As New action_preferences_pointsize(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pointsize"
        End Get
    End Property

    ''' <summary>
    ''' PointSize resolver that handles (preferences)
    ''' </summary>
    Public Class action_preferences_pointsize
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "preferences" names the subject kind. The ids repeat the outer
            ' declarations.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsPointTypeType.Id)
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

            ' The check uses only the type id, so the PixelDoubling action also passes it for the
            ' same previous element.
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
            ' Late-bound read on the previous element's object.
            Dim v As Object = o.PointSize
            ' The wrapper must come from the declared result type, or the result's type id would
            ' not match ResultTypeIds.
            accessor.result = PhotoshopPsPointTypeType.Result(v)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
