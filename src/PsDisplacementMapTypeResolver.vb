' Makes PsDisplacementMapType resolvable on a Photoshop subject and yields a Result tagged with
' the displacement-map type Id. InitializeMetadata registers one action that accepts only a
' parameterless reference and whose Execute fills in the accessor. psStretchToFit and psTile take
' that type as their subject, resolving to 1 and 2.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class PsDisplacementMapTypeResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsDisplacementMapType"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsDisplacementMapTypeType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdisplacementmaptype"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psdisplacementmaptype"
        End Get
    End Property

    ''' <summary>
    ''' Attributes 0 is what all four type resolvers in this set pass, while the constant resolvers
    ''' pass 128, so the value should match the resolver's kind.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(0)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDisplacementMapTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        ''' <summary>
        ''' Execute writes the Result to accessor.result, sets accessor.resolved and returns that
        ''' same object, so callers can read it from either the return value or the accessor.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim resultValue = New Result()
            resultValue.TypeId = PhotoshopPsDisplacementMapTypeType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
