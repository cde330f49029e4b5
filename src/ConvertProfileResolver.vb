' Runs a profile conversion on a document from a script step; it takes four arguments and produces
' no value. InitializeMetadata registers the document action together with its DestinationProfile,
' Intent, BlackPointCompensation and Dither parameters. Execute reads the four arguments from
' param1 to param4, turns each into a string and passes them in that order to the document's
' ConvertProfile. The step's result is the empty result.
Option Explicit On
Option Strict Off

Imports cyrevan.script.common
Imports System
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class ConvertProfileResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action_document_convertprofile = New action_document_convertprofile(CType(0, ResolverActionAttributes))
        ' Parameters are added in the order DestinationProfile, Intent, BlackPointCompensation,
        ' Dither. Execute reads param1 to param4 and passes ConvertProfile's arguments in this
        ' same order, so change both lists together.
        Dim resolverparameter_document_convertprofile_destinationprofile = New ElementResolverParameter("DestinationProfile", StringType.Id, False) : action_document_convertprofile.Add(resolverparameter_document_convertprofile_destinationprofile)
        ' Intent is declared with the intent type, but Execute still delivers it as a string like
        ' the other arguments.
        Dim resolverparameter_document_convertprofile_intent = New ElementResolverParameter("Intent", PhotoshopPsIntentType.Id, False) : action_document_convertprofile.Add(resolverparameter_document_convertprofile_intent)
        ' BlackPointCompensation and Dither are typed as ObjectType, so no narrower value type is
        ' declared for them.
        Dim resolverparameter_document_convertprofile_blackpointcompensation = New ElementResolverParameter("BlackPointCompensation", ObjectType.Id, False) : action_document_convertprofile.Add(resolverparameter_document_convertprofile_blackpointcompensation)
        Dim resolverparameter_document_convertprofile_dither = New ElementResolverParameter("Dither", ObjectType.Id, False) : action_document_convertprofile.Add(resolverparameter_document_convertprofile_dither)
        _actions.Add(action_document_convertprofile)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ConvertProfile"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.convertprofile"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "convertprofile"
        End Get
    End Property

    Class action_document_convertprofile
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopDocumentType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Every argument, whatever its declared type, goes through CStr and
            ' ScriptUtils.UndoubleQuotes, so ConvertProfile receives four String values rather
            ' than an intent value or booleans.
            Dim destinationprofile As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim intent As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim blackpointcompensation As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
            Dim dither As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param4))
            Dim subject = accessor.prev.result.Obj
            ' All four arguments are passed on every call; unlike the Copy actions, there is no
            ' branch for fewer parameters.
            subject.ConvertProfile(destinationprofile, intent, blackpointcompensation, dither)
            ' EmptyType.Result() matches the EmptyType.Id declared in ResultTypeIds and in the
            ' action constructor.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class ' End Of Action

End Class ' End of Reslver
