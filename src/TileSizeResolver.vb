''' <summary>
''' Returns the TileSize integer of PDF save options, and MEF exports it as an IElementResolver.
''' InitializeMetadata registers one nested action. It accepts only when the previous step's result
''' has the PDF-save-options type id, then reads TileSize and wraps it as an integer result. It
''' stores that on the accessor with resolved set and returns it.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TileSizeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' A single action, because only PDF save options is a subject here.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public int getTileSize()
        Dim action As action_pdfsaveoptions_tilesize = New action_pdfsaveoptions_tilesize(0)
        _actions.Add(action)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "TileSize"
        End Get

    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get

    End Property

    ''' <summary>
    ''' Integer result, since the action wraps TileSize with the common IntegerType.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.tilesize"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "tilesize"
        End Get

    End Property
    Public Class action_pdfsaveoptions_tilesize
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Matches only a previous result typed as PDF save options.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Reads TileSize from the PDF save options confirmed by CanHandle, wraps it as an integer,
        ''' sets resolved and returns the wrapped value.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.TileSize

            accessor.result = cyrevan.script.common.IntegerType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
