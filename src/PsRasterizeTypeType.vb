' Makes the rasterize-type choices available to scripts as integer constants, and adds a resolver
' that yields the rasterize type itself from the Photoshop type. Four constant resolvers map
' entire layer, fill content, layer clipping path and linked layers to 5, 3, 4 and 6. Each of
' those takes the rasterize type as its subject and returns an integer Result.
' PsRasterizeTypeResolver instead starts from the Photoshop type and returns an empty Result
' tagged with the rasterize type Id, which is the Id the constants name as their subject. Every
' resolver is found by MEF through its Export attribute and holds one nested no-parameter action
' added in InitializeMetadata. Execute writes the Result to the accessor and marks the accessor
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported under the IElementResolver contract, so MEF composition can instantiate it through the
''' parameterless constructor below.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psEntireLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Left empty because the action list is built in InitializeMetadata, not at construction.
    ''' </summary>
    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' This is the resolver's only action, so whether psEntireLayer resolves depends entirely
        ' on action_noparam's zero-parameter check.
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Name keeps the mixed-case form, while Id below is the lowercase dotted key.
            Return "psEntireLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the rasterize type, not the Photoshop type, so this constant applies
            ' to a rasterize-type subject.
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Yields "photoshop.psrasterizetype.psentirelayer", which is PsRasterizeTypeResolver's
            ' Id string plus the lowercase member name.
            Return "photoshop.psrasterizetype." + "psentirelayer"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' Constant resolvers share the "constant" image key; the type resolver uses its own
            ' lowercase name instead.
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Declared as a nested class, so the same action_noparam name can appear inside each resolver
    ''' without clashing.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsRasterizeTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Has0Params is the whole test: with no parameters the action takes the access, and
            ' with any parameter it declines.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Entire layer maps to 5; the value is fixed and ignores scope and context.
            Dim res As Result = IntegerType.Result(5)
            accessor.result = res
            ' Set after the result, so within this method a resolved accessor always carries this
            ' Result.
            accessor.resolved = True
            ' Returns the same object just stored, so callers can read it from the return value or
            ' from accessor.result.
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psFillContentResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Uses the same 128 attributes as the other constants; only the member name, Id and
        ' integer differ between them.
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psFillContent"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psrasterizetype.psfillcontent".
            Return "photoshop.psrasterizetype." + "psfillcontent"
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

        Public Sub New(attributes As ResolverActionAttributes)
            ' Registers the rasterize type as subject and integer as result, matching
            ' SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsRasterizeTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fill content maps to 3.
            Dim res As Result = IntegerType.Result(3)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psLayerClippingPathResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLayerClippingPath"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psrasterizetype.pslayerclippingpath".
            Return "photoshop.psrasterizetype." + "pslayerclippingpath"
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

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsRasterizeTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' This resolver keeps the same no-parameter rule; an argument such as
            ' psLayerClippingPath(x) would not be handled by this action.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Layer clipping path maps to 4.
            Dim res As Result = IntegerType.Result(4)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psLinkedLayersResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLinkedLayers"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psrasterizetype.pslinkedlayers".
            Return "photoshop.psrasterizetype." + "pslinkedlayers"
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

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsRasterizeTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Linked layers maps to 6, the highest of the rasterize-type constants shown, which
            ' run from 1 to 6 with no repeats.
            Dim res As Result = IntegerType.Result(6)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class PsRasterizeTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Attributes 0 here, unlike the 128 used by the constant resolvers.
        Dim action0 As New action_noparam(0)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsRasterizeType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is the rasterize type itself, the type that the constant resolvers
            ' list as their subject.
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the Photoshop type, which places this resolver off Photoshop rather
            ' than off another enum type.
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Yields "photoshop.psrasterizetype", the prefix that every rasterize-type constant Id
            ' shown here extends.
            Return "photoshop." + "psrasterizetype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psrasterizetype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Arguments go subject first, then result: Photoshop type in, rasterize type out.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsRasterizeTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' No value is stored; the Result is only tagged with the rasterize type Id on the next
            ' line.
            Dim res As New Result()
            res.TypeId = PhotoshopPsRasterizeTypeType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
