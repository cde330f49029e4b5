' Resolves psPentagon to the integer 1 for a subject of type PhotoshopPsGeometryType.Id, the
' result type of PsGeometryResolver, so the constant is reached through that geometry member. MEF
' discovers it through Export as an IElementResolver. InitializeMetadata registers a single
' CONSTANT action whose CanHandle needs zero arguments and whose Execute puts the integer on the
' accessor, marks it resolved and returns it.
Imports System
Imports cyrevan.script.common

''' <summary>
''' Represents the Photoshop psPentagon object resolver element.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psPentagonResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Resolver initialization.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        _actions.Add(noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPentagon"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsGeometryType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Built from "photoshop.psgeometry", the id of PsGeometryResolver, plus the lowercased
            ' member name, in the same way as the other geometry constants.
            Return "photoshop.psgeometry.pspentagon"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGeometryType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
            If accessor.Has0Params() Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver, ByVal scope As cyrevan.script.common.Scope, ByVal context As cyrevan.script.common.ElementContext, ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

            ' The value is 1 and never varies; psTriangle sits below it at 0 and psHexagon above
            ' it at 2.
            Dim Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = Result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
End Class
