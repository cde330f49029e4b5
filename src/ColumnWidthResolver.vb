' Resolves ColumnWidth on a preferences subject and yields a double. It has the same shape as the
' gutter resolver: one action is registered, and SubjectTypeIds and ResultTypeIds each hold a
' single id. CanHandle accepts only a prev result of the preferences type. Execute reads
' ColumnWidth by late binding, wraps it with DoubleType.Result, and stores it on the accessor
' before flagging the accessor resolved.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ColumnWidthResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'Preferences -- object that specifies the Preferences dialog items
        Dim preferencesAction As New action_preferences_columnwidth(ResolverActionAttributes.None)
        _actions.Add(preferencesAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ColumnWidth"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' One id only, so no comma separator appears; adding a subject means extending this
            ' string and registering a matching action.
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
            Return "photoshop.columnwidth"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "columnwidth"
        End Get
    End Property

    Public Class action_preferences_columnwidth
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The key "preferences" is shared with the gutter resolver's action; the two are told
            ' apart by the resolver that owns them, not by the key.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, DoubleType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Resolver, scope and context are ignored here; only the prev result's type id
            ' matters.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This is a late-bound read: an object of another shape passed to Execute fails at
            ' runtime, because Execute does not check the type again.
            Dim result As Object = subject.ColumnWidth

            ' DoubleType.Result matches DoubleType.Id as declared in ResultTypeIds and the base
            ' constructor.
            accessor.result = DoubleType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
