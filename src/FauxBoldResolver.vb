Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported through MEF. It reads the FauxBold flag of a text item as a Boolean.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class FauxBoldResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' InitializeMetadata puts one action, made with ResolverActionAttributes.None, into the
        ' inherited _actions list.
        Dim ACTION_textitem_fauxbold As New action_textitem_fauxbold(ResolverActionAttributes.None)
        _actions.Add(ACTION_textitem_fauxbold)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "FauxBold"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Id is Shared, so callers can reach it without an instance. TypeId below returns this exact
    ''' value, so the two identifiers cannot differ.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.fauxbold"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "fauxbold"
        End Get
    End Property

    Public Class action_textitem_fauxbold
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The type ids given here repeat SubjectTypeIds and ResultTypeIds of FauxBoldResolver.
            ' A change to one without the other would make the action and its resolver declare
            ' different types.
            MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' For every input this returns the same answer as the CanHandle in FauxItalicResolver,
        ''' since both compare against PhotoshopTextItemType.Id. This method alone does not tell the
        ''' two apart.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Matches only when the previous step yielded a text item.
            If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' An object with no FauxBold member makes the late-bound read below throw
            ' MissingMemberException at run time.
            Dim textitem = accessor.prev.result.Obj
            ' Read late-bound each time the step runs. Conversion to Boolean is left to
            ' BooleanType.Result.
            Dim _fauxbold As Object = textitem.FauxBold
            accessor.result = BooleanType.Result(_fauxbold)
            ' The wrapped Boolean is stored on the accessor first and then marked resolved. The
            ' same object is returned, so both routes give one value.
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
