' Lets scripts run ApplyDeInterlace on an art layer through an element resolver, exported through
' MEF as an IElementResolver. Its single nested action takes two parameters, EliminateFields and
' CreateFields, each typed with its own Photoshop enumeration type id. CanHandle lets the action
' run only after an element whose result is an art layer. Execute reads the two parameters in
' registration order, applies the filter to that layer and returns an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyDeInterlaceResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applydeinterlace
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            ' The check looks only at the previous result's type id. A result without an art layer
            ' id leaves the element to other actions.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            ' The two values are read positionally as param1 and param2, so they must match the
            ' order in which InitializeMetadata adds EliminateFields and CreateFields.
            Dim eliminateFields As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim createFields As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim obj As Object = accessor.prev.result.Obj
            ' This late-bound call on an Object receives both enumeration values as strings, as
            ' produced by UndoubleQuotes.
            obj.ApplyDeInterlace(eliminateFields, createFields)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applydeinterlace(0)
        ' EliminateFields is added first and CreateFields second. Swapping these lines would swap
        ' the arguments seen in Execute.
        Dim param1 As New ElementResolverParameter("EliminateFields", PhotoshopPsEliminateFieldsType.Id, False)
        member.Add(param1)
        Dim param2 As New ElementResolverParameter("CreateFields", PhotoshopPsCreateFieldsType.Id, False)
        member.Add(param2)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyDeInterlace"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.applydeinterlace"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applydeinterlace"
        End Get
    End Property
End Class
