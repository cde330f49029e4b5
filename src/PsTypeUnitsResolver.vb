' Exposes PsTypeUnits as a parameterless element on the PhotoshopType subject. Its value is a
' Result tagged only with the PhotoshopPsTypeUnitsType id. That id is the subject of psTypeMM,
' psTypePixels and psTypePoints, so their integers are reached through this element.
' InitializeMetadata registers the single action, which reports success by writing the result and
' the resolved flag onto the accessor it is given.
Imports cyrevan.script.common

''' <summary>
''' The MEF Export makes this class discoverable as an IElementResolver.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsTypeUnitsResolver
    Inherits cyrevan.script.photoshop.resolvers.AbstractPhotoshopResolver

#Region " Actions"
    Public Class action_noparam
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(ByVal attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTypeUnitsType.Id) 

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            ' Bare PsTypeUnits matches, while PsTypeUnits(1) or any other argument list does not.
            If (accessor.Has0Params) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim result As New cyrevan.script.common.Result()
            ' Only the type id is filled in, so the result has no payload of its own.
            result.TypeId = PhotoshopPsTypeUnitsType.Id
            accessor.result = result
            ' Marks the access as done, and Execute then returns the very object it stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
#End Region

    Protected Overrides Sub InitializeMetadata()
        ' Uses None attributes: unlike its unit constants, this element is not registered as a
        ' StaticConstant.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsTypeUnits"
        End Get
    End Property 

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsTypeUnitsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstypeunits"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pstypeunits"
        End Get
    End Property
End Class
