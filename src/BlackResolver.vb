' Resolves the Black component of a Photoshop CMYK color as a double. InitializeMetadata registers
' the single nested action. Its CanHandle accepts only a previous result whose type id is the CMYK
' color type. Its Execute reads Black from the wrapped object and stores it on the accessor as a
' DoubleType result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BlackResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim act_cmykcolor_black As action_cmykcolor_black = New action_cmykcolor_black([Default])
         _actions.Add(act_cmykcolor_black)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Black"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Only one subject type, so no comma separator appears here.
            Return PhotoshopCMYKColorType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.black"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "black"
        End Get
    End Property


    Public Class action_cmykcolor_black : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("cmykcolor", attributes, cyrevan.script.photoshop.PhotoshopCMYKColorType.id, cyrevan.script.common.DoubleType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Exact type id comparison, so any other subject, including other color types, is
            ' rejected.
            If accessor.prev.result.TypeId = PhotoshopCMYKColorType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.Black
            ' The value is wrapped as DoubleType, matching ResultTypeIds.
            accessor.result = cyrevan.script.common.DoubleType.Result(nativeResult)

            ' Flags the accessor as resolved before returning the result it just stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
