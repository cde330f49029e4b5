' Reads ChannelNumber from a Photoshop raw-format open-options object and passes it on as an
' integer script value. The MEF-exported resolver registers one action with no parameters.
' CanHandle accepts the action only when the previous chain element produced a
' PhotoshopRawFormatOpenOptionsType result. Execute reads the property from that result's object
' and stores the wrapped value on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class ChannelNumberResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' No parameters are registered, so the element works as a plain property read on its
        ' subject.
        Dim rawformatopenoptions_channelnumber As action_rawformatopenoptions_channelnumber = new action_rawformatopenoptions_channelnumber(ResolverActionAttributes.None) 
        _actions.Add(rawformatopenoptions_channelnumber)

    End Sub

    Public Overrides ReadOnly Property Name As String 
        Get
            Return "ChannelNumber"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String 
        Get
            Return PhotoshopRawFormatOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String 
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.channelnumber"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "channelnumber"
        End Get
    End Property

    Public Class action_rawformatopenoptions_channelnumber 
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor receives the subject and result type ids, which are the same
            ' values this resolver reports in SubjectTypeIds and ResultTypeIds.
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
                Return True
            Else
                Return False
            End If 
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim rawformatopenoptions As Object = accessor.prev.result.Obj
            ' This is a late-bound read. The value goes to IntegerType.Result as an Object with no
            ' CInt or other conversion in this method.
            Dim channelnumber As Object = rawformatopenoptions.ChannelNumber
            accessor.result = IntegerType.Result(channelnumber)
            ' resolved is set only after result is assigned, so a failure in the property read
            ' leaves the accessor unresolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
