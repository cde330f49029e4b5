' Connects a script to a Photoshop instance that is already running. Unlike the property readers,
' its single action needs no previous result. CanHandle only checks that the step was given no
' parameters, and Execute looks up the running application through COM, makes it visible and
' returns it as an application result for later steps to use.
Imports cyrevan.script.common
Imports System.Runtime.InteropServices

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AttachResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.attach"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Attach"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "attach"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action0 = New action_noparam(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopApplicationType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Acceptance depends only on the parameter count, not on the type of any earlier
            ' result.
            If (accessor.Has0Params) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim app As Object = Nothing
            Try
                ' GetActiveObject returns the instance registered under this ProgID in the running
                ' object table and throws if none is registered, so this attaches to an existing
                ' process and does not start one.
                app = Marshal.GetActiveObject("Photoshop.Application")
                app.Visible = True
                accessor.result = PhotoshopApplicationType.Result(app)
                accessor.resolved = True
            Catch
                ' Any failure, including no running instance or an error setting Visible, still
                ' marks the step resolved, but with a null result, and no exception leaves
                ' Execute.
                accessor.result = Result.Null
                accessor.resolved = True
            Finally
            End Try

            Return accessor.result
        End Function
    End Class

End Class
