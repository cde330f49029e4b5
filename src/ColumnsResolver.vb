' Resolves Columns on a DICOM open-options subject and yields an integer. InitializeMetadata
' registers a single action, and the subject and result type id properties each name one type. The
' action's CanHandle accepts the accessor only when the prev result has the DICOM options type id.
' Execute then reads Columns through late binding, wraps the value with IntegerType.Result, and
' sets the accessor's result and resolved flag.
Imports cyrevan.script.common

''' <summary>
''' <see href="http://www.adobe.com/devnet/photoshop/scripting.html#reference">Scripting Reference</see>
''' </summary>
<Global.System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class ColumnsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'DICOMOpenOptions -- object specifying how to import dicom files
        Dim dicomopenoptionsAction As New action_dicomopenoptions_columns(ResolverActionAttributes.None)
        _actions.Add(dicomopenoptionsAction)
        
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Columns"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' A single subject id with no comma, matching the one action registered in
            ' InitializeMetadata.
            Return PhotoshopDICOMOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.columns"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "columns"
        End Get
    End Property

    Public Class action_dicomopenoptions_columns
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The key, subject type id and result type id given here should agree with CanHandle,
            ' ResultTypeIds and the IntegerType.Result call in Execute.
            MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the prev result's type id is examined; if that result is null, this line throws
            ' rather than returning False.
            If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
                                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim subject As Object = accessor.prev.result.Obj
            ' subject is typed As Object, so Columns is found by name at runtime, and an object
            ' without it raises a MissingMemberException.
            Dim result As Object = subject.Columns

            ' The result is set before resolved becomes True, and the same wrapped value is
            ' returned to the caller.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
