' Reads the boolean Anonymize value of DICOM open-options objects and exposes it as a resolvable
' script element. The MEF-exported resolver declares PhotoshopDICOMOpenOptionsType as its only
' subject and BooleanType as its result, and InitializeMetadata registers a single action. That
' action accepts a step only when the previous result has the DICOM open-options TypeId. It then
' reads Anonymize by late binding and wraps it with BooleanType.Result.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class AnonymizeResolver : Inherits AbstractPhotoshopResolver

    #Region "IElementResolver"
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Anonymize"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDICOMOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
    #End Region

    #Region "IScriptableElement"
    ''' <summary>
    ''' TypeId also returns this value, so the resolver's instance type id and its shared id are
    ''' always equal.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.anonymize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "anonymize"
        End Get
    End Property
    #End Region

    #Region "Metadata Actions"
    Protected Overrides Sub InitializeMetadata()
        Dim action_dicomopenoptions_anonymize As New action_dicomopenoptions_anonymize(0)
        _actions.Add(action_dicomopenoptions_anonymize)
    End Sub

    Public Class action_dicomopenoptions_anonymize : Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overloads Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                                      ByVal scope As Scope, _
                                                      ByVal context As ElementContext, _
                                                      ByVal accessor As ElementAccessor) As Boolean
            ' This is the gate for Execute. Only a previous result typed as DICOM open options is
            ' accepted, so Execute reads Anonymize only on such objects.
            If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, _
                                          scope As Scope, _
                                          context As ElementContext, _
                                          accessor As ElementAccessor) As Object
            Dim dicomOptions As Object = accessor.prev.result.Obj
            ' Anonymize is resolved at run time through late binding, and a missing member throws
            ' MissingMemberException.
            Dim value As Object = dicomOptions.Anonymize
            ' Stores the wrapped boolean and sets resolved before returning the same result
            ' object.
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    #End Region
End Class
