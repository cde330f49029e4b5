' Reads the pixel size setting of Photo CD open options and returns it to scripts as a
' PhotoshopPsPhotoCDSizeType element. Unlike the boolean and numeric property resolvers, its
' result type and wrapper come from this project's own Photoshop type rather than a common script
' type. The nested action is registered in InitializeMetadata. canHandle gates on the previous
' result's type id, and execute reads, wraps and stores the value.
Imports System.ComponentModel.Composition

''' <summary>
''' PixelSize resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PixelSizeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PixelSize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must match the subject id in the action constructor and in canHandle.
            Return PhotoshopPhotoCDOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is a project-specific Photoshop type, so the wrapper in execute must come
            ' from the same type.
            Return PhotoshopPsPhotoCDSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pixelsize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the two ids stay aligned.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' The only action registered. It declares no parameters.
        Dim action As New action_photocdopenoptions_pixelsize(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pixelsize"
        End Get
    End Property

    ''' <summary>
    ''' PixelSize resolver that handles (photocdopenoptions)
    ''' </summary>
    Public Class action_photocdopenoptions_pixelsize
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "photocdopenoptions" matches the subject kind. The result id is the
            ' Photo CD size type, as in the outer resolver.
            MyBase.New("photocdopenoptions", attributes, PhotoshopPhotoCDOpenOptionsType.Id, PhotoshopPsPhotoCDSizeType.Id)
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

            ' Reads accessor.prev unconditionally, so this element must follow one with a result
            ' already set.
            If accessor.prev.result.typeId = PhotoshopPhotoCDOpenOptionsType.Id Then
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
            ' Late-bound read of PixelSize on the previous element's object.
            Dim v As Object = o.PixelSize
            ' PhotoshopPsPhotoCDSizeType.Result receives the raw value. Swapping in a common
            ' wrapper would contradict the declared result id.
            accessor.result = PhotoshopPsPhotoCDSizeType.Result(v)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
