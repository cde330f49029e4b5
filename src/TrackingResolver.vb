''' <summary>
''' Returns the Tracking value of a text item as a double, and MEF exports it as an
''' IElementResolver. InitializeMetadata registers one nested action. That action accepts only when
''' the previous step's result has the text-item type id, such as the result of the TextItem
''' resolver. It then reads Tracking, wraps it with the common double type and marks the accessor
''' resolved.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class TrackingResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One action, serving text items only.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        'method public double getTracking()
        Dim action As action_textitem_tracking = New action_textitem_tracking(0)
        _actions.Add(action)

    End Sub

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "Tracking"
        End Get

    End Property

    ''' <summary>
    ''' Uses the text-item type id, the same id the TextItem resolver wraps its results with, so the
    ''' two can be chained.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String

        Get
            Return PhotoshopTextItemType.Id
        End Get

    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String

        Get
            Return cyrevan.script.common.DoubleType.Id
        End Get

    End Property

    Public Shared ReadOnly Property Id As String

        Get
            Return "photoshop.tracking"
        End Get

    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "tracking"
        End Get

    End Property
    Public Class action_textitem_tracking
        Inherits cyrevan.script.common.ElementResolverAction

        Public Sub New(attributes As cyrevan.script.common.ResolverActionAttributes)
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, cyrevan.script.common.DoubleType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only when the previous step's result is typed as a text item.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Reads Tracking from the text item that CanHandle accepted and wraps it as a double
        ''' before storing it and flagging it resolved.
        ''' </summary>
        Public Overrides Function Execute(resolver As cyrevan.script.common.IElementResolver, scope As cyrevan.script.common.Scope, context As cyrevan.script.common.ElementContext, accessor As cyrevan.script.common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj

            Dim results = subject.Tracking

            accessor.result = cyrevan.script.common.DoubleType.Result(results)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
