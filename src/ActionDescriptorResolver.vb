' Provides a script method, exported through MEF as an IElementResolver, that creates a new
' Photoshop ActionDescriptor COM object when it is called with no arguments on a Photoshop
' subject. InitializeMetadata registers the single nested action. Its CanHandle accepts only
' zero-parameter calls, and its Execute creates the object by late-bound COM and wraps it as an
' ActionDescriptor result. If creation fails, the accessor still ends up resolved, holding the
' null result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ActionDescriptorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_params = New action_params(ResolverActionAttributes.Method)
        MyBase._actions.Add(action_params)
    End Sub

    Public Sub New()
        ' m_attributes marks the resolver as method-style, which matches the Method attribute
        ' given to its action in InitializeMetadata.
        m_attributes = ResolverActionAttributes.Method
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ActionDescriptor"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.actiondescriptor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "method"
        End Get
    End Property

    Public Class action_params
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The action uses the key "noparam", takes a Photoshop subject and produces an
            ' ActionDescriptor, mirroring SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopActionDescriptorType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            If accessor.Has0Params Then
                Dim descriptor As Object = Nothing

                Try
                    ' CreateObject resolves the ProgID at run time; if it throws, the empty Catch
                    ' leaves accessor.resolved unset, so the check below supplies the result.
                    descriptor = CreateObject("Photoshop.ActionDescriptor")
                    accessor.result = PhotoshopActionDescriptorType.Result(descriptor)
                    accessor.resolved = True
                Catch
                Finally

                End Try
            End If

            ' This fallback means Execute returns with the accessor resolved either way: it holds
            ' the wrapped descriptor, or Result.Null when creation failed.
            If Not accessor.resolved Then
                accessor.result = Result.Null
                accessor.resolved = True
            End If

            Return accessor.result
        End Function

    End Class

End Class
