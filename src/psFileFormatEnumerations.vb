' Defines three resolvers that each expose one named constant of the Photoshop open-document-type
' enumeration as an integer result. Each class is exported through MEF under the IElementResolver
' contract, so a composition container can discover it without an explicit reference. Its
' InitializeMetadata registers a single nested action_noparam in the inherited _actions list. That
' action accepts only accessors with no parameters and answers by writing a fixed integer into the
' accessor. The three classes differ only in Name, Id and the returned integer: 13, 27 and 28.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute is what places this class in MEF composition under IElementResolver;
''' without it a container could not discover this constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPNGOpenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the only action this resolver has, flagged CanGetResult; no argument-taking action
    ''' is needed because the constant takes no arguments.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPNGOpen"
        End Get
    End Property

    ''' <summary>
    ''' Result and subject type ids match the ids passed to the action's base constructor, so
    ''' resolver and action advertise the same signature: an open-document-type subject producing an
    ''' integer.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so other code can refer to this constant's id without an instance; TypeId returns the
    ''' same string, so the two can never disagree.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psopendocumenttype.pspngopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Passes the action name "noparam", then the subject type id and the result type id, in
        ''' that order, to ElementResolverAction.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the accessor only when it carries zero parameters; a use of psPNGOpen with any
        ''' argument is rejected by this action.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Stores the constant on the accessor before returning it. For psPNGOpen, accessor.result
        ''' becomes IntegerType.Result(13) and resolved is set to True. The returned object is that
        ''' same stored Result, so caller and accessor see one value.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim mt As Result = IntegerType.Result(13)
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psPortableBitmapOpenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Same single-action registration as psPNGOpenResolver; only the constant produced by the
    ''' nested action differs.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPortableBitmapOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psopendocumenttype.psportablebitmapopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Same pattern as psPNGOpen's action: result set, resolved marked True, stored Result
        ''' returned, but the constant is 27.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim mt As Result = IntegerType.Result(27)
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psWavefrontRLAOpenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Same single-action registration as the other two resolvers; only the produced constant
    ''' differs.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psWavefrontRLAOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psopendocumenttype.pswavefrontrlaopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Same pattern again, with the stored and returned constant being 28.
            Dim mt As Result = IntegerType.Result(28)
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
