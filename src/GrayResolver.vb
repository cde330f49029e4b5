' Registers a resolver, exported through MEF as an IElementResolver, that reads the Gray member
' from the object produced by the previous script step. InitializeMetadata adds two actions to the
' inherited _actions list. One takes a gray color subject and returns a double. The other takes a
' solid color subject and returns a gray color object. In each action, CanHandle checks the
' previous result's type id, and Execute calls Gray on that result's object, wraps the value with
' the result type's Result factory and marks the accessor resolved.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GrayResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    ''' <summary>
    ''' Both actions are built with zero as their attributes, and they sit in _actions in the order
    ''' they are added here.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_graycolor_gray As New action_graycolor_gray(0)
        _actions.Add(action_graycolor_gray)
        Dim action_solidcolor_gray As New action_solidcolor_gray(0)
        _actions.Add(action_solidcolor_gray)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Gray"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Comma-joined subject ids in the same order as the actions in InitializeMetadata, and
            ' ResultTypeIds lists their results in that same order, so gray color pairs with
            ' double and solid color pairs with gray color.
            Return PhotoshopGrayColorType.Id & "," & PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id & "," & PhotoshopGrayColorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.gray"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the instance and the class report the same identifier.
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "gray"
        End Get
    End Property

#End Region

    Public Class action_graycolor_gray
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Base arguments are the subject name, the attributes, the accepted subject type id
            ' and the produced result type id.
            MyBase.New("graycolor", attributes, PhotoshopGrayColorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Reads accessor.prev.result with no null check, so a preceding step with a result
            ' must exist. The match is on the exact id, so a solid color result is left to the
            ' other action.
            If accessor.prev.result.TypeId = PhotoshopGrayColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            Dim x As Object = subjectObject.Gray()
            accessor.result = DoubleType.Result(x)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Public Class action_solidcolor_gray
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, PhotoshopGrayColorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subjectObject = accessor.prev.result.Obj
            ' This is the same Gray call as the graycolor action, but the value is wrapped as a
            ' gray color instead of a double. Its type id then equals the one the graycolor
            ' action's CanHandle accepts.
            Dim x As Object = subjectObject.Gray()
            accessor.result = PhotoshopGrayColorType.Result(x)
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
