' Provides a "Selection" step that takes a Photoshop document from the previous step and returns
' its selection as a new script value. Its one action checks in CanHandle that the incoming result
' is a document. Execute then reads the Selection property through late binding and wraps it as a
' selection result, which is the type SelectResolver's selection action accepts next.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition


''' <summary>
''' Exported under IElementResolver so a MEF container can discover it.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SelectionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        
	
        Dim document_selection As New action_document_selection(ResolverActionAttributes.None)
            
	_actions.Add(document_selection)
    
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Selection"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.selection"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "selection"
        End Get
    End Property
    
    Public Class action_document_selection
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The action's declared types, document in and selection out, are the same ids the
            ' resolver reports through SubjectTypeIds and ResultTypeIds.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopSelectionType.Id)
            
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                            ByVal scope As Scope, _
                                            ByVal context As ElementContext, _
                                            ByVal accessor As ElementAccessor) _
                                            As Boolean
            ' An exact string comparison of the previous result's TypeId; any value that is not a
            ' document is refused with False.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, _
                                        ByVal scope As common.Scope, _
                                        ByVal context As common.ElementContext, _
                                        ByVal accessor As common.ElementAccessor) _
                                        As Object

            Dim o As Object = accessor.prev.result.Obj

            Dim selection = o.Selection
            ' Wrapping with PhotoshopSelectionType.Result replaces the document in the chain, so
            ' later steps work on the selection, not the document.
            accessor.result = PhotoshopSelectionType.Result(selection)
            
            accessor.resolved = True
            
            Return accessor.result
        End Function
    End Class
End Class
