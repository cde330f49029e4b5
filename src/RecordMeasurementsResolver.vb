' Lets a script record measurements on a document by passing two values, Source and DataPoints,
' and returns nothing. The class is exported through MEF as an IElementResolver.
' InitializeMetadata registers one action and declares both parameters on it. CanHandle accepts
' the step only when the previous result is a document. Execute converts the two parameters to
' strings, calls RecordMeasurements on the document object and stores an empty result. Id and
' TypeId share one key.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop


<Export(GetType(IElementResolver))> _
Public Class RecordMeasurementsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim property_recordmeasurements As New action_document_recordmeasurements(ResolverActionAttributes.None)
        ' Execute treats param1 as Source and param2 as DataPoints, so keep these Add calls in
        ' this order.
        property_recordmeasurements.Add(New ElementResolverParameter("Source", ObjectType.Id, False))
        property_recordmeasurements.Add(New ElementResolverParameter("DataPoints", ObjectType.Id, False))
        Me._actions.Add(property_recordmeasurements)
    End Sub
    Public Class action_document_recordmeasurements
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Each parameter is converted with CType to String and passed through
            ' ScriptUtils.UndoubleQuotes before use. A Nothing parameter converts to Nothing
            ' before that call.
            Dim param_source As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))
            Dim param_datapoints As String = ScriptUtils.UndoubleQuotes(CType(accessor.param2, String))
            Dim subject As Object = accessor.prev.result.Obj
            ' This is a late-bound call on an Object subject, with the arguments in Source,
            ' DataPoints order. A member mismatch fails only at run time.
            subject.RecordMeasurements(param_source, param_datapoints)
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Overrides ReadOnly Property Name As String
        Get
            Return "RecordMeasurements"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Id As String
        Get
            Return "photoshop.recordmeasurements"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "recordmeasurements"
        End Get
    End Property
End Class
