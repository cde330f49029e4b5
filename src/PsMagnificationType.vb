' Declares the magnification-type enumeration resolver and two member resolvers, psActualSize and
' psFitPage, all exported through MEF as IElementResolver. PsMagnificationTypeResolver takes the
' PhotoshopType subject and returns a Result stamped with PhotoshopPsMagnificationTypeType.Id,
' which is the subject type the two members declare. The members answer zero-argument accesses
' with the IntegerType results 0 and 1. Declaration order within a file has no effect in the
' language, so the enumeration class appearing last changes nothing.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'''<summary>
'Resolves to an enumerated value representing:
'psActualSize
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psActualSizeResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Member action with the magnification subject and an integer result.
            MyBase.New("noparam", attributes, PhotoshopPsMagnificationTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Zero is a real member value here, not an empty one. psActualSize yields
            ' IntegerType.Result(0), so treating 0 as "no value" would lose this member.
            Dim resultValue As Result = IntegerType.Result(0)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psActualSize"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsMagnificationTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Member id under the photoshop.psmagnificationtype prefix.
            Return "photoshop.psmagnificationtype.psactualsize"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psFitPage
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psFitPageResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsMagnificationTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 1, the same integer psZoomLens gives under the lens subject.
            Dim resultValue As Result = IntegerType.Result(1)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psFitPage"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsMagnificationTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psmagnificationtype.psfitpage"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'PsMagnificationType
'</summary>
<Export(GetType(IElementResolver))> _
Public Class PsMagnificationTypeResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Enumeration action: PhotoshopType subject, magnification-type result.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsMagnificationTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Only TypeId is set, giving a result of the type the two members accept as their
            ' subject.
            Dim resultValue As New Result()
            resultValue.TypeId = PhotoshopPsMagnificationTypeType.Id

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' None, as for PsLensTypeResolver, while the members use Constant.
        Dim onoparam As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsMagnificationType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsMagnificationTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The prefix of both member ids in this file.
            Return "photoshop.psmagnificationtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' Type-specific key, following the pattern of "pslenstype".
            Return "psmagnificationtype"
        End Get
    End Property
End Class
