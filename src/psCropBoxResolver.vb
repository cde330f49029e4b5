' Exposes a psCropBox resolver through an MEF export of IElementResolver. The resolver works on a
' PhotoshopPsCropToTypeType value and yields an integer. Its single action accepts only
' parameterless calls and returns 2 regardless of its inputs. The other members with this subject
' use 0, 1, 3, 4 and 5, so 2 identifies this one.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psCropBoxResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' These ids must match SubjectTypeIds (PsCropToType) and ResultTypeIds (integer)
            ' below.
            MyBase.New("noparam", attributes, PhotoshopPsCropToTypeType.Id, IntegerType.Id)
        End Sub
    
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Passing any parameter makes this return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The subject's contents are not read; for example, every PsCropToType value gives 2
            ' here.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            ' The accessor is marked resolved after the result is assigned, and the stored result
            ' is returned.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Flagged Constant, matching the fixed value.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCropBox"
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
            ' The id is nested under photoshop.pscroptotype.
            Return "photoshop.pscroptotype.pscropbox"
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
