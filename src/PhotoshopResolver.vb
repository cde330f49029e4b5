' Provides the root element that starts a Photoshop chain in a script. Unlike the property
' resolvers, it declares a comma-joined pair of subject ids, EmptyType and EndPointType, so it can
' stand where no typed value comes before it. Its one action carries the ResultAsMaster attribute.
' canHandle accepts the element only when it has no parameters. On the first, unresolved element
' of a chain, execute creates a result tagged with PhotoshopType.Id, which following elements test
' against.
Imports System.ComponentModel.Composition

''' <summary>
''' Photoshop resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PhotoshopResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Two ids joined with a comma, so this property holds a list. The property resolvers
            ' in this set return a single id.
            Return common.EmptyType.Id + "," + common.EndPointType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' ResultAsMaster is set only on the two root actions here. Every property action passes
        ' None.
        Dim action As New action_noparam(common.ResolverActionAttributes.ResultAsMaster)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "photoshop"
        End Get
    End Property

    ''' <summary>
    ''' Photoshop resolver that handles (noparam)
    ''' </summary>
    Public Class action_noparam
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action's subject is EmptyType alone, while the outer resolver also lists
            ' EndPointType.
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

            ' Decides only by parameter count and never looks at a previous element.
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
            ' At any position other than first, the accessor is left unchanged and whatever result
            ' it already holds is returned, which may be none.
            If (accessor.isFirst) Then
                ' Guards against replacing a result that is already set on the accessor.
                If Not accessor.resolved Then
                    ' The new result gets only a type id. No obj is assigned here, so it tags the
                    ' chain's type rather than carrying an object.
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
