' Reads BaselineShift from a text item and passes it on as a double result. MEF exports the class
' as an IElementResolver. InitializeMetadata registers a single nested action, which applies only
' when the previous element resolved to the text item type. Execute reads the property through
' late binding, wraps it with DoubleType.Result, and stores it on the accessor as resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class BaselineShiftResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "BaselineShift"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.baselineshift"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "baselineshift"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_textitem_baselineshift(0)
        _actions.Add(action1)

    End Sub

    Class action_textitem_baselineshift
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            ' Exact type ID match: only a text item result is accepted, and every other type
            ' returns False.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' This is a late-bound property read; whatever value it returns is handed straight to
            ' DoubleType.Result.
            Dim val = subject.BaselineShift
            accessor.result = DoubleType.Result(val)
            ' Marking the accessor resolved and storing the result there lets the next element
            ' read this value through accessor.prev.result.
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class
