' Resolves the Lab value of a solid-colour subject into a PhotoshopLabColorType result, through a
' MEF-exported resolver with one registered action. CanHandle accepts the step only when the
' previous result carries the solid-colour type id. Execute reads Lab from that result's object
' and wraps it with the Lab colour type's Result helper. It stores the wrapped value on the
' accessor, marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' Lab
'</summary>
<Export(GetType(IElementResolver))>
Public Class LabResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' A single action handles solid colours, matching the one id in SubjectTypeIds.
        action = New action_solidcolor_lab(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Lab"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopLabColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.lab"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "lab"
        End Get
    End Property

    Public Class action_solidcolor_lab
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes the solid-colour subject id and the Lab colour result id, which are the same
            ' pair that CanHandle and Execute use.
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopLabColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim solidcolor = accessor.prev.result.Obj
            Dim lab = solidcolor.Lab
            ' The Lab value is passed as read, so its result is tagged with the Lab colour type
            ' rather than with a primitive type.
            accessor.result = PhotoshopLabColorType.Result(lab)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
