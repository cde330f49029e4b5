' Exposes a text item's HyphenationZone as a double element. The nested action accepts a preceding
' result only when its TypeId is the text-item id. It reads HyphenationZone late-bound from the
' wrapped object, wraps it through DoubleType.Result and stores it on the accessor as resolved.
' InitializeMetadata adds that one action to the inherited _actions list, and the properties give
' the text-item subject and double result ids, the name and the keys.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class HyphenationZoneResolver
    Inherits AbstractPhotoshopResolver


    Public Class action_textitem_hyphenationzone
        Inherits ElementResolverAction


        Sub New(attributes As script.common.ResolverActionAttributes)
            ' The result is a double rather than an integer, unlike HyphenateAfterFirst and
            ' similar text-item resolvers, and ResultTypeIds reports the same id.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As script.common.IElementResolver, scope As script.common.Scope, context As script.common.ElementContext, accessor As script.common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This is a late-bound member access on an Object, so a subject without
            ' HyphenationZone throws here.
            Dim val As Object = obj.HyphenationZone
            accessor.result = script.common.DoubleType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


    Protected Overrides Sub InitializeMetadata()
        Dim actiontextitemhyphenationzone = New action_textitem_hyphenationzone(0)
        _actions.Add(actiontextitemhyphenationzone)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "HyphenationZone"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return DoubleType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.hyphenationzone"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so the instance and the type report one string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "hyphenationzone"
        End Get
    End Property


End Class
