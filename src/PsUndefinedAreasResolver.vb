' Exposes PsUndefinedAreas as a parameterless element on the PhotoshopType subject. It returns a
' Result that holds only the PhotoshopPsUndefinedAreasType id. psRepeatEdgePixels and psWrapAround
' name that id as their subject, so their constants are reached through this element.
' InitializeMetadata places one action in _actions. That action checks the accessor for zero
' parameters, then writes the result and the resolved flag back onto it.
Imports cyrevan.script.common

''' <summary>
''' Exported under IElementResolver so that MEF composition finds it by contract.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsUndefinedAreasResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            ' Takes PhotoshopType.Id as subject and gives PhotoshopPsUndefinedAreasType.Id as
            ' result, mirroring the outer properties.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsUndefinedAreasType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim result As New cyrevan.script.common.Result()
            ' Sets the type id only, with no payload.
            result.TypeId = PhotoshopPsUndefinedAreasType.Id
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsUndefinedAreas"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsUndefinedAreasType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            ' This string is the prefix of photoshop.psundefinedareas.psrepeatedgepixels and
            ' photoshop.psundefinedareas.pswraparound.
            Return "photoshop.psundefinedareas"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' This resolver has a key of its own, while every constant resolver here returns the
            ' shared key "constant".
            Return "psundefinedareas"
        End Get
    End Property
End Class
