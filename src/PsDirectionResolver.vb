' Makes PsDirection resolvable on a Photoshop subject, producing a marker value typed as the
' direction type. A single action, added in InitializeMetadata, handles only the argument-free
' form and returns a new Result each time it runs. psHorizontal and psVertical use the direction
' type as their subject and resolve to 1 and 2.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class PsDirectionResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsDirection"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsDirectionType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdirection"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psdirection"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(0)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDirectionType.Id)
        End Sub

        ''' <summary>
        ''' Has0Params is the whole test: a reference with arguments is declined, and
        ''' InitializeMetadata registers no other action on this resolver.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The Result holds no value; its TypeId equals the SubjectTypeIds of psHorizontal and
            ' psVertical, which is what ties those constants to it.
            Dim resultValue = New Result()
            resultValue.TypeId = PhotoshopPsDirectionType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
