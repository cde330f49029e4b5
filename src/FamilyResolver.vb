Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported through MEF. It reads the family name of a text font as a String.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class FamilyResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' InitializeMetadata adds one action, built with ResolverActionAttributes.None, to the
        ' inherited _actions list.
        Dim ACTION_textfont_family As New action_textfont_family(ResolverActionAttributes.None)
        _actions.Add(ACTION_textfont_family)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Family"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextFontType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    ''' <summary>
    ''' Id is a Shared property, so it can be read without creating a resolver. TypeId returns it
    ''' unchanged, which keeps the instance and type-level identifiers equal.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.family"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "family"
        End Get
    End Property

    Public Class action_textfont_family
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' "textfont", PhotoshopTextFontType.Id and StringType.Id match the outer resolver's
            ' SubjectTypeIds and ResultTypeIds. Both sides must change together, or the action and
            ' its resolver will disagree on types.
            MyBase.New("textfont", attributes, PhotoshopTextFontType.Id, StringType.Id)
        End Sub

        ''' <summary>
        ''' The test reads accessor.prev.result without a null check, so this action needs a
        ''' preceding step with a result.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only when the previous step yielded a text font.
            If accessor.prev.result.TypeId = PhotoshopTextFontType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim textfont = accessor.prev.result.Obj
            ' Family is read late-bound. If it returns Nothing, the CStr below yields Nothing
            ' rather than throwing, and Nothing reaches StringType.Result.
            Dim _family As Object = textfont.Family
            ' CStr forces the late-bound value to a String before wrapping. A value with no string
            ' conversion throws InvalidCastException.
            accessor.result = StringType.Result(CStr(_family))
            ' resolved is set only after result holds the wrapped string, and that same object is
            ' returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
