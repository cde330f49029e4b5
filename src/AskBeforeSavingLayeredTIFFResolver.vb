' Reads the preference that decides whether saving a layered TIFF asks first, and hands it to
' scripts as a Boolean. The resolver is exported for composition, declares preferences as its only
' subject, and registers a single action. That action checks the previous step's type and then
' reads the value from the preferences object that step produced.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AskBeforeSavingLayeredTIFFResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.askbeforesavinglayeredtiff"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AskBeforeSavingLayeredTIFF"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "askbeforesavinglayeredtiff"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' One action matches the one subject type; its constructor receives the same preferences
        ' and Boolean type ids that the resolver advertises.
        Dim action0 = New action_preferences_askbeforesavinglayeredtiff(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_preferences_askbeforesavinglayeredtiff
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Rejects any input that is not a preferences result, so Execute can read the property
            ' from the stored object.
            If (accessor.prev.result.TypeId = PhotoshopPreferencesType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.AskBeforeSavingLayeredTIFF
            ' The raw value is passed straight to BooleanType.Result with no conversion in this
            ' method.
            accessor.result = BooleanType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
