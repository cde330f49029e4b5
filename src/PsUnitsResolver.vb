' Exposes unit names to the script engine through MEF-exported resolvers, using the same pattern
' as the underline types. PsUnitsResolver maps a PhotoshopType subject to a Result that carries
' only the PhotoshopPsUnitsType id. The seven lowercase resolvers take that id as their subject
' and each returns a fixed IntegerType result. Every resolver adds one nested action_noparam
' during InitializeMetadata. That action's CanHandle accepts only accessors with zero parameters,
' and its Execute stores the result in the accessor, sets resolved and returns the stored result.
' The type ids therefore link PhotoshopType to the units type and then to IntegerType, and each
' link is declared twice, once on the resolver and once in its action's base constructor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Export registers the class under the IElementResolver contract with MEF, so adding another unit
''' only needs another exported class of this shape.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCMResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is created with IsConstant + IsValue and added to the inherited _actions
        ' collection, and it is the resolver's only entry there.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Name is the identifier script code uses, and it differs in case from the Id string
            ' below, which is all lowercase.
            Return "psCM"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' PhotoshopPsUnitsType.Id here must match PsUnitsResolver's ResultTypeIds, or this
            ' constant no longer sits under the units type.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id extends the parent Id "photoshop.psunits" by one segment; renaming it also
            ' changes TypeId, which returns this value.
            Return "photoshop.psunits.pscm"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' All seven constants share the image key "constant", while the parent uses "psunits".
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Each resolver declares its own nested action_noparam, and nesting keeps the seven identical
    ''' names from clashing.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor repeats the outer subject and result ids, so a change to one
            ' pair must be mirrored in the other.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' CanHandle returns True only for parameterless access and otherwise returns False, so
            ' psCM with any arguments is not handled by this action.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Execute always builds IntegerType.Result(3), so psCM reads as 3 wherever it resolves,
        ''' and nothing in scope, context or resolver is consulted.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(3)
            accessor.result = _result
            ' Setting resolved after assigning result means the accessor is never marked resolved
            ' with an empty result from this method.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psInchesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' This is the same single-action registration as psCM, and only the nested type behind the
        ' name differs.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psInches"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type is IntegerType, so script code receives a plain integer rather than
            ' a unit-typed value.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The suffix "psinches" is the lowercased Name, following the same Id rule as the
            ' other constants.
            Return "photoshop.psunits.psinches"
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
            ' The subject is the units type and the result is IntegerType, the same pair declared
            ' by the outer properties.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless access is the only case accepted, the same as in every other action in
            ' this file.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' psInches returns IntegerType.Result(2), traced as the literal 2 wrapped in an integer
        ''' Result and stored in accessor.result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(2)
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psMMResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' IsConstant + IsValue is the flag pair shared by every lowercase resolver in this file.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMM"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject id links psMM to the units type, in the same way as its siblings.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Ids must stay distinct across resolvers, and here they differ only in the final
            ' segment.
            Return "photoshop.psunits.psmm"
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
            ' Keep these ids in step with the outer ResultTypeIds and SubjectTypeIds if either is
            ' changed.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An accessor with parameters falls through to False here.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' psMM yields 4, and the value is created anew by IntegerType.Result on each call rather
        ''' than cached in a field.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(4)
            accessor.result = _result
            accessor.resolved = True
            ' The method returns accessor.result instead of _result, which is the same object just
            ' assigned to it.
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psPercentResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' This registration is identical to the other constants, and only the nested action's
        ' literal sets psPercent apart.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPercent"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' psPercent shares the units type as its subject, even though its result is an integer
            ' like the others.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This Id stays under "photoshop.psunits", so it follows the same naming rule as the
            ' length units.
            Return "photoshop.psunits.pspercent"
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
            ' Subject and result ids are fixed here, with no dependence on the flags passed in.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Zero parameters is the only accepted form.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' psPercent yields 7, the highest value in this file; the seven constants use 1 through 7
        ''' with no repeats (psPixels 1, psInches 2, psCM 3, psMM 4, psPoints 5, psPicas 6,
        ''' psPercent 7).
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(7)
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psPicasResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' This is a single constant action, the same as its siblings.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPicas"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject id ties psPicas to the units type.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This Id matches the lowercased Name under the parent prefix.
            Return "photoshop.psunits.pspicas"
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
            ' These are the same subject and result ids as the outer class declares.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Calls that pass arguments are rejected here.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' psPicas yields 6, and the literal is the only value source, so no input changes it.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(6)
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psPixelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Only one action is added, so there is no second path that could produce another value.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPixels"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The units type id is the subject, as for every lowercase resolver here.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This Id ends in the lowercased Name.
            Return "photoshop.psunits.pspixels"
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
            ' The ids must agree with the outer SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Zero-parameter access is required.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' psPixels yields 1, the lowest value in this file.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(1)
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psPointsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' This registration mirrors the other constants.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPoints"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject is the units type id.
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This Id follows the parent prefix plus the lowercased Name.
            Return "photoshop.psunits.pspoints"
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
            ' The base constructor takes the subject and result ids in that order.
            MyBase.New("noparam", attributes, PhotoshopPsUnitsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accessors with parameters are declined.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' psPoints yields 5, fixed by the literal passed to IntegerType.Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(5)
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


''' <summary>
''' The parent resolver turns a PhotoshopType subject into a units-typed handle that the seven
''' constants above take as their subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsUnitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Only IsDefault is passed here, unlike the IsConstant + IsValue pair used by the
        ' constants.
        Dim _action As New action_noparam(ResolverActionAttributes.IsDefault)
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsUnits"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsUnitsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject is PhotoshopType, one level above the units type that this resolver
            ' returns.
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This Id is the prefix that every constant Id in this file extends.
            Return "photoshop.psunits"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key "psunits" is specific to this resolver, while the constants all use
            ' "constant".
            Return "psunits"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids are reversed compared with the constants: PhotoshopType
            ' in and the units type out.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsUnitsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' As with the constants, only parameterless access is accepted.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A new Result with only TypeId set carries the units type and no value.
            Dim _result As New Result
            _result.TypeId = PhotoshopPsUnitsType.Id
            accessor.result = _result
            ' Marking the accessor resolved with this typed Result ends resolution at the units
            ' type, and picking a constant then uses that TypeId as its subject.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
