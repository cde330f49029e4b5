' Creates a new Photoshop PathPoint COM object when a script calls PathPoint with no arguments,
' and the MEF Export registers it as an IElementResolver. Unlike the property resolvers, its
' action ignores what the previous step produced and checks only the argument count. The
' constructor and InitializeMetadata both use the same attributes value, one for the resolver and
' one for its action. The action never throws on a failed COM creation, because the empty Catch
' swallows the error.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PathPointResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_params(CType(1280, ResolverActionAttributes)))
    End Sub

    Public Sub New()
        ' The resolver-level attributes are set to the same value its action receives in
        ' InitializeMetadata, keeping the two consistent.
        m_attributes = CType(1280, ResolverActionAttributes)
    End Sub

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pathpoint"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PathPoint"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPathPointType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Shares the method image key with PointDefResolver rather than using its own name.
            Return "method"
        End Get
    End Property

    Public Class action_params
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPathPointType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only calls with zero arguments are accepted, the form that builds an object.
            If accessor.Has0Params Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The argument count is checked again here, so Execute behaves the same if it is
            ' invoked without a prior CanHandle.
            If accessor.Has0Params Then
                Dim ref As Object = Nothing
                Try
                    ' CreateObject creates the COM object by ProgID. Any failure, such as an
                    ' unregistered class, skips the two lines below and leaves resolved False.
                    ref = CreateObject("Photoshop.PathPoint")
                    accessor.result = PhotoshopPathPointType.Result(ref)
                    accessor.resolved = True
                Catch
                End Try
            End If
            ' Failed creation ends here. It yields
            ' Result.Null but still counts as resolved.
            If accessor.resolved = False Then accessor.result = Result.Null : accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
