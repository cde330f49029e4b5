' Reads a document's pixel aspect ratio and returns it to scripts as a double element. The
' resolver pairs PhotoshopDocumentType as the subject with DoubleType as the result, and
' InitializeMetadata registers its one nested action. canHandle lets the element run only when the
' previous element's result is a document. execute reads the property from that result's object,
' wraps it and marks the accessor resolved.
Imports System.ComponentModel.Composition

''' <summary>
''' PixelAspectRatio resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PixelAspectRatioResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PixelAspectRatio"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Must match the subject id in the action constructor and the type tested in
            ' canHandle.
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pixelaspectratio"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the instance and static ids cannot disagree.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' One action with no declared parameters, so the element takes no arguments.
        Dim action As New action_document_pixelaspectratio(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pixelaspectratio"
        End Get
    End Property

    ''' <summary>
    ''' PixelAspectRatio resolver that handles (document)
    ''' </summary>
    Public Class action_document_pixelaspectratio
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "document" matches the subject kind. The ids repeat the outer
            ' resolver's declarations.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, cyrevan.script.common.DoubleType.Id)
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

            ' Reads accessor.prev without a check, so this element must follow one with a result
            ' already set.
            If accessor.prev.result.typeId = PhotoshopDocumentType.Id Then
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
            ' Late-bound read, so a previous object lacking PixelAspectRatio fails at run time
            ' here.
            Dim v As Object = o.PixelAspectRatio
            ' The raw late-bound value is handed to DoubleType.Result as an Object. Any conversion
            ' to double happens inside that wrapper.
            accessor.result = cyrevan.script.common.DoubleType.Result(v)
            ' Set after the result, so a resolved accessor always has its value in place.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
