' Resolves ColumnCount as an integer for two option subjects, contact sheet options and gallery
' thumbnail options. InitializeMetadata registers one action for each of them, and the
' SubjectTypeIds string advertises the same two ids. During resolution, an action accepts the
' accessor only when the prev result carries its subject type id. It then reads ColumnCount
' through late binding and stores the IntegerType-wrapped value back on the accessor, marking it
' resolved. The MEF Export attribute exposes the resolver as an IElementResolver for discovery.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ColumnCountResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registration order matches the order of ids in SubjectTypeIds: contact sheet first, then
    ''' gallery thumbnail.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'ContactSheetOptions -- settings for the Contact Sheet command
        Dim contactsheetoptionsAction As New action_contactsheetoptions_columncount(ResolverActionAttributes.None)
        _actions.Add(contactsheetoptionsAction)
        
        'GalleryThumbnailOptions -- options for the GalleryThumbnail script
        Dim gallerythumbnailoptionsAction As New action_gallerythumbnailoptions_columncount(ResolverActionAttributes.None)
        _actions.Add(gallerythumbnailoptionsAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ColumnCount"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Two ids joined with a single comma, for example "x,y"; every id listed here needs a
            ' matching action in InitializeMetadata.
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopGalleryThumbnailOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.columncount"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "columncount"
        End Get
    End Property

    Public Class action_contactsheetoptions_columncount
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests solely on the type id of the accessor's prev result; resolver,
            ' scope and context play no part in it.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This is a late-bound property read, so a missing ColumnCount member surfaces at
            ' runtime as a MissingMemberException rather than at compile time.
            Dim result As Object = subject.ColumnCount

            ' IntegerType.Result wraps the raw value; the result type here matches IntegerType.Id,
            ' which is declared in ResultTypeIds and in the constructor.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_gallerythumbnailoptions_columncount
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gallerythumbnailoptions", attributes, PhotoshopGalleryThumbnailOptionsType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopGalleryThumbnailOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' This read is identical to the contact sheet action's; the two nested classes differ
            ' only in the subject type id they accept and their key.
            Dim result As Object = subject.ColumnCount

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
