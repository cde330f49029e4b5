' Reads the TransparencyAmount setting from a save-for-web export-options object and returns it as
' an IntegerType result. The single nested action accepts a previous result only when its type id
' is the export-options id. It then reads the property by late binding and stores the wrapped
' value on the accessor, marking it resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class TransparencyAmountResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_exportoptionssaveforweb_transparencyamount(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "TransparencyAmount"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result is declared as IntegerType. The raw value is handed to IntegerType.Result
            ' without an explicit conversion here.
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.transparencyamount"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "transparencyamount"
        End Get
    End Property

    Public Class action_exportoptionssaveforweb_transparencyamount
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, IntegerType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver,
                        ByVal scope As Scope,
                        ByVal context As ElementContext,
                        ByVal accessor As ElementAccessor) As Boolean
            ' Only the export-options type id is accepted. The same id is also the subject of
            ' TransparencyDitherResolver's action, so one subject serves both resolvers.
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then Return True

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope,
                                  ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim xx As Object = accessor.prev.result.Obj
            ' This is a late-bound read on an Object. An object lacking TransparencyAmount throws
            ' MissingMemberException at run time rather than returning a default.
            Dim result As Object = xx.TransparencyAmount

            ' The value is passed through as an Object, so any conversion to an integer happens
            ' inside IntegerType.Result.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
