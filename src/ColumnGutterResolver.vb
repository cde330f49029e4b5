' Resolves ColumnGutter on a preferences subject and yields a double. InitializeMetadata registers
' a single action, so SubjectTypeIds holds one id with no comma. That action's CanHandle accepts
' only a prev result whose type id is the preferences type. Its Execute then reads ColumnGutter
' from the result's object through late binding, wraps the value with DoubleType.Result, and marks
' the accessor resolved.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ColumnGutterResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'Preferences -- object that specifies the Preferences dialog items
        Dim preferencesAction As New action_preferences_columngutter(ResolverActionAttributes.None)
        _actions.Add(preferencesAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ColumnGutter"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' A single id; further subjects would be appended with "," and would each need their
            ' own action.
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.columngutter"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "columngutter"
        End Get
    End Property

    Public Class action_preferences_columngutter
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result type passed here, DoubleType.Id, must match ResultTypeIds and the
            ' DoubleType.Result call in Execute.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, DoubleType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests only on the type id of the prev result. A null prev result throws
            ' here instead of yielding False.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' The property is resolved by name at runtime because subject is typed As Object; a
            ' missing member raises a MissingMemberException.
            Dim result As Object = subject.ColumnGutter

            ' The value is stored before resolved is set to True, so readers of the flag always
            ' find the wrapped double already in place.
            accessor.result = DoubleType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
