' Resolves the Blue component of a Photoshop RGB color as a double. InitializeMetadata registers
' one action, whose CanHandle accepts only a previous result typed as the RGB color type. Execute
' reads Blue from the wrapped object, wraps it as DoubleType and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BlueResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim act_rgbcolor_blue As action_rgbcolor_blue = New action_rgbcolor_blue([Default])
         _actions.Add(act_rgbcolor_blue)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Blue"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Only RGB colors are listed as subjects; CMYK and other color types are not.
            Return PhotoshopRGBColorType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.blue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "blue"
        End Get
    End Property


    Public Class action_rgbcolor_blue : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("rgbcolor", attributes, cyrevan.script.photoshop.PhotoshopRGBColorType.id, cyrevan.script.common.DoubleType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Strict equality on the type id string, so a subject of any other type returns False.
            If accessor.prev.result.TypeId = PhotoshopRGBColorType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.Blue
            ' Wrapped as DoubleType, the one result type this resolver declares.
            accessor.result = DoubleType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
