' Provides a second root element, "Ps", that starts a Photoshop chain in the same way as the
' Photoshop resolver. It has the same comma-joined subject ids, the same result type, the same
' image key and an equal noparam action carrying ResultAsMaster. Only Name and Id differ.
' canHandle accepts the element when it has no parameters. On the first, unresolved element,
' execute creates a result tagged with PhotoshopType.Id.
Imports System.ComponentModel.Composition

''' <summary>
''' Ps resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Ps"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' A comma-joined list of two ids, EmptyType and EndPointType, rather than a single id.
            Return common.EmptyType.Id + "," + common.EndPointType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.ps"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns "photoshop.ps", which keeps this resolver's id distinct from the "photoshop"
            ' root.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' ResultAsMaster matches the Photoshop root action. The property actions pass None.
        Dim action As New action_noparam(common.ResolverActionAttributes.ResultAsMaster)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Shares the "photoshop" image key with the Photoshop resolver.
            Return "photoshop"
        End Get
    End Property

    ''' <summary>
    ''' Ps resolver that handles (noparam)
    ''' </summary>
    Public Class action_noparam
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, common.EmptyType.Id, PhotoshopType.Id)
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

            ' Decides only by parameter count and ignores any previous element.
            If accessor.Has0Params Then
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
            ' At any position other than first, the accessor is left unchanged and its current
            ' result is returned, which may be none.
            If (accessor.isFirst) Then
                ' Prevents overwriting a result that is already set.
                If Not accessor.resolved Then
                    ' Only typeId is assigned. No obj is attached, so the result tags the chain's
                    ' type.
                    Dim resultPhotoshop As New common.Result
                    resultPhotoshop.typeId = PhotoshopType.Id
                    accessor.result = resultPhotoshop
                    accessor.resolved = True
                End If

            End If
            Return accessor.result
        End Function
    End Class
End Class
