' Lets a script switch a Photoshop document's mode by calling ChangeMode with a destination mode
' and an options value. The MEF-exported resolver registers one action, with DestinationMode typed
' as PhotoshopPsChangeModeType and Options as ObjectType. CanHandle gates the action on the
' previous element having produced a PhotoshopDocumentType result. Execute forwards both arguments
' to that document through late binding and then stores an empty result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ChangeModeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim document_changemode As action_document_changemode = new action_document_changemode(ResolverActionAttributes.None) 
        ' The order of these Add calls fixes which argument Execute reads as param1
        ' (DestinationMode) and which as param2 (Options).
        Dim action_document_changemode_param1 As ElementResolverParameter = New ElementResolverParameter("DestinationMode", PhotoshopPsChangeModeType.Id, False)
        document_changemode.Add(action_document_changemode_param1)
        Dim action_document_changemode_param2 As ElementResolverParameter = New ElementResolverParameter("Options", ObjectType.Id, False)
        document_changemode.Add(action_document_changemode_param2)
        _actions.Add(document_changemode)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "ChangeMode"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.changemode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "changemode"
        End Get
    End Property

    Public Class action_document_changemode 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Returns True only when the preceding result's type id equals
            ' PhotoshopDocumentType.Id, which is what lets Execute use its Obj as the document.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        ''' <summary>
        ''' DestinationMode is declared as PhotoshopPsChangeModeType yet is converted with CStr, so
        ''' the document gets a string, not the typed value. Options arrives as a string, or as the object of a Result.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim destinationmode As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim options As Object = accessor.param2
            If TypeOf options Is Result Then options = CType(options, Result).AnyVal Else options = ScriptUtils.UndoubleQuotes(options)
            Dim document As Object = accessor.prev.result.Obj
            ' This is a late-bound call on the document. If the document rejects the mode or
            ' options, the exception leaves Execute before the accessor is marked resolved.
            document.ChangeMode(destinationmode, options)
            ' The empty result follows the EmptyType id given in ResultTypeIds and passed to the
            ' action's base constructor.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
