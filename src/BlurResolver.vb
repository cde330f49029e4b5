' Resolves the Blur setting of Photoshop save-for-web export options as a double.
' InitializeMetadata adds its one action to _actions. The action's CanHandle matches the previous
' result's type id against the export options type. Execute reads Blur from the wrapped object,
' wraps it as DoubleType, flags the accessor resolved and returns the wrapped value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BlurResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim act_exportoptionssaveforweb_blur As action_exportoptionssaveforweb_blur = New action_exportoptionssaveforweb_blur([Default])
         _actions.Add(act_exportoptionssaveforweb_blur)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Blur"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A single subject type, matching the one action registered above.
            Return PhotoshopExportOptionsSaveForWebType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.blur"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "blur"
        End Get
    End Property


    Public Class action_exportoptionssaveforweb_blur : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids passed here are the ones CanHandle tests and Execute
            ' produces.
            MyBase.New("exportoptionssaveforweb", attributes, cyrevan.script.photoshop.PhotoshopExportOptionsSaveForWebType.id, cyrevan.script.common.DoubleType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' The previous step's result holds the subject, and its wrapped object is read without
            ' a further type check.
            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.Blur
            accessor.result = cyrevan.script.common.DoubleType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
