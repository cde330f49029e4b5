' Registers a Rows resolver that reads the Rows property of a Photoshop DICOM open options object
' and returns it as an integer. InitializeMetadata adds a single parameterless action. Its
' CanHandle accepts only a previous result of the DICOM open options type. Execute then reads Rows
' by late binding and replaces the chain's current value with an IntegerType result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.Runtime.InteropServices

<Export(GetType(IElementResolver))> _
Public Class RowsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Rows"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Only one subject type, so there is no comma-separated list here.
            Return PhotoshopDICOMOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.rows"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    '' resolver meta data
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "rows"
        End Get
    End Property


    Protected Overrides Sub InitializeMetadata()
        ''''''''''''''''''''''''''''''''
        '' add action action_dicomopenoptions_rows
        Dim actionDicomopenoptionsRows = New action_dicomopenoptions_rows(ResolverActionAttributes.None)

        ' The action takes no parameters; no arguments are read in Execute.
        _actions.Add(actionDicomopenoptionsRows)
    End Sub

    '' action definitions
    ''''''''''''''''''''''''''''''''
    '' get Rows property, applied to PhotoshopDICOMOpenOptionsType
    Public Class action_dicomopenoptions_rows
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, IntegerType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Exact type id comparison; any other previous result makes this resolver decline.
            If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function


        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim prevObj As Object = accessor.prev.result.Obj

            ' Late-bound property read on the object held by the previous result. accessor.value
            ' is never consulted, so only reading is supported.
            Dim rows = prevObj.Rows

            ' After wrapping as IntegerType, the integer and not the options object is the value
            ' later steps receive.
            accessor.result = IntegerType.Result(rows)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

End Class
