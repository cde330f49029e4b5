' Exposes a psBleedBox resolver through an MEF export of IElementResolver. The resolver applies to
' a PhotoshopPsCropToTypeType value and returns an integer. Its one action matches only
' parameterless calls and ignores its inputs, so the result is always 3. The other box resolvers
' with the same subject return 0, 1, 2, 4 and 5. Giving two of them the same integer would make
' them indistinguishable by value.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psBleedBoxResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The ids tie this action to the PsCropToType subject and an integer result, matching
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsCropToTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only zero parameters qualify.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Integer 3 is returned regardless of the subject; nothing from scope or context is
            ' read.
            Dim r As Result = IntegerType.Result(3)
            accessor.result = r
            ' The result is set on the accessor before resolved is flagged, and the accessor's
            ' result is then returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Registered with the Constant flag, like the other integer members.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBleedBox"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsCropToTypeType.Id
        End Get
    End Property
    
    Public Shared ReadOnly Property Id As String
        Get
            ' The id nests under the PsCropToType resolver's id.
            Return "photoshop.pscroptotype.psbleedbox"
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

End Class
