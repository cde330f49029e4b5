' Defines psBackgroundColor as a constant under the document-fill type: on a subject of that type
' it resolves to the integer 2. The resolver advertises an integer result and registers one
' action. That action accepts only the bare name and returns IntegerType.Result(2) without reading
' scope, context or accessor input.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psBackgroundColorResolver
    Inherits AbstractPhotoshopResolver
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBackgroundColor"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsDocumentFillType.Id
        End Get
    End Property
    ''' <summary>
    ''' Id is the document-fill type path plus the constant's lowercase name, following the pattern
    ''' of the other constant resolvers.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psdocumentfill.psbackgroundcolor"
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

    Protected Overrides Sub InitializeMetadata()
        ' 128 is the attributes value passed by every constant resolver here; the type resolvers
        ' pass 0.
        Dim action_noparam As New action_noparam(128)
        Me._actions.Add(action_noparam)
    End Sub
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsDocumentFillType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True

            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Every call yields the same integer, since nothing from the arguments affects it.
            Dim resultValue = IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
