' Reads BestFit from a contact sheet options object and passes it on as a boolean result. MEF
' exports the class as an IElementResolver. InitializeMetadata registers one nested action, whose
' CanHandle accepts only a previous result with the contact sheet options type ID. Execute reads
' the property by late binding, wraps it with BooleanType.Result, and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class BestFitResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "BestFit"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopContactSheetOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.bestfit"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "bestfit"
        End Get
    End Property

    ''' <summary>
    ''' In Visual Basic, declaration order inside a class does not matter, so this nested action can
    ''' come before the InitializeMetadata that creates it.
    ''' </summary>
    Class action_contactsheetoptions_bestfit
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, BooleanType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            ' Only an exact contact sheet options type ID matches; any other result returns False.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj

            ' This is a late-bound read on an Object subject, so a missing member surfaces only at
            ' run time.
            Dim val = subject.BestFit
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        ' This single action provides all of the resolver's behavior; its type IDs match
        ' SubjectTypeIds and ResultTypeIds above.
        Dim action1 As New action_contactsheetoptions_bestfit(0)
        _actions.Add(action1)
    End Sub

End Class
