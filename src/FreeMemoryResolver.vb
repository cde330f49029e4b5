' Reads FreeMemory from a Photoshop application object and returns it as a double result. There is
' one subject, one result type and one registered action. The action accepts only
' application-typed previous results, fetches the property through late binding and marks the
' accessor resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
    Public Class FreeMemoryResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        Dim applicationAction = New action_application_freememory(Nothing)
        _actions.Add(applicationAction)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FreeMemory"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return String.Join(",", {PhotoshopApplicationType.Id})
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result is declared as the double type, matching the DoubleType.Result wrapper in
            ' Execute; one id means no comma in the joined string.
            Return String.Join(",", {DoubleType.Id})
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.freememory"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "freememory"
        End Get
    End Property

    Public Class action_application_freememory
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Applies only when the previous step produced the application type, compared as an
            ' exact string.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim prevObj As Object = accessor.prev.result.Obj
            ' The late-bound read returns whatever the application object reports;
            ' DoubleType.Result receives that value directly, and any conversion happens there.
            Dim psObj = prevObj.FreeMemory
            accessor.result = DoubleType.Result(psObj)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
