' Exposes the PNG8 flag of a save-for-web export options object to scripts as a boolean element.
' The outer resolver declares through SubjectTypeIds and ResultTypeIds that it turns a
' PhotoshopExportOptionsSaveForWebType value into a BooleanType value, and InitializeMetadata
' registers the one nested action that does the work. At run time canHandle checks the type id of
' the previous element's result, and execute reads the flag from that result's object and stores
' the wrapped value on the accessor.
Imports System.ComponentModel.Composition

''' <summary>
''' PNG8 resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PNG8Resolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PNG8"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must stay equal to the subject id given to the action constructor and tested in
            ' canHandle, or the declared metadata and the runtime check disagree.
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.png8"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the instance TypeId and the static Id cannot drift apart.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' No parameters are added to this action, so the element takes no arguments.
        Dim action As New action_exportoptionssaveforweb_png8(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "png8"
        End Get
    End Property

    ''' <summary>
    ''' PNG8 resolver that handles (exportoptionssaveforweb)
    ''' </summary>
    Public Class action_exportoptionssaveforweb_png8
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' Registers the action under the name "exportoptionssaveforweb" with the same subject
            ' and result ids the outer resolver declares.
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, cyrevan.script.common.BooleanType.Id)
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

            ' Reads accessor.prev without checking it, so this action expects to follow another
            ' element whose result is already set.
            If accessor.prev.result.typeId = PhotoshopExportOptionsSaveForWebType.Id Then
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
            ' Late binding: PNG8 is looked up at run time on the previous element's object, so an
            ' object without that member fails here rather than at compile time.
            Dim v As Object = o.PNG8
            accessor.result = cyrevan.script.common.BooleanType.Result(v)
            ' Setting resolved after assigning the result marks this element as having produced
            ' its value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
