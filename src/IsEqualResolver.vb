' Provides one MEF-exported resolver named IsEqual that compares the preceding step's result with
' a single argument and produces a Boolean. InitializeMetadata registers two nested actions, one
' for action descriptors and one for solid colors, and each declares one typed parameter. Each
' action's CanHandle chooses it by the previous result's type id. Its Execute normalizes
' accessor.param1, calls IsEqual on the subject object, wraps the answer as a Boolean result and
' marks the accessor resolved. The two Execute bodies are identical, so a change to argument
' handling must be made in both.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class IsEqualResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_actiondescriptor_isequal As New action_actiondescriptor_isequal(ResolverActionAttributes.SubjectParent)
        ' The parameter is declared with the action descriptor type id, so the argument is
        ' described as another descriptor to compare against.
        Dim parameter1 = New ElementResolverParameter("OtherDesc", PhotoshopActionDescriptorType.Id, False)
        action_actiondescriptor_isequal.Add(parameter1)
        _actions.Add(action_actiondescriptor_isequal)

        Dim action_solidcolor_isequal As New action_solidcolor_isequal(ResolverActionAttributes.SubjectParent)
        ' The solid color action takes a parameter named Color, typed by the solid color id, in
        ' place of OtherDesc.
        Dim parameter2 = New ElementResolverParameter("Color", PhotoshopSolidColorType.Id, False)
        action_solidcolor_isequal.Add(parameter2)
        _actions.Add(action_solidcolor_isequal)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "IsEqual"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject ids are joined with a comma, one for each registered action. Adding a
            ' third action means extending this string as well.
            Return PhotoshopActionDescriptorType.Id + "," + PhotoshopSolidColorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.isequal"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return IsEqualResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "isequal"
        End Get
    End Property

    Public Class action_actiondescriptor_isequal
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Selection depends only on the previous result's type id. A solid color subject is
            ' left to action_solidcolor_isequal.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A descriptor from an earlier step is unwrapped from its Result before the subject
            ' compares against it; plain text is passed through UndoubleQuotes.
            Dim otherDesc As Object = accessor.param1
            If TypeOf otherDesc Is Result Then otherDesc = CType(otherDesc, Result).AnyVal Else otherDesc = ScriptUtils.UndoubleQuotes(otherDesc)
            Dim _subject = accessor.prev.result.Obj
            ' The comparison is delegated to the subject object's own IsEqual, with the normalized
            ' argument passed unchanged.
            Dim value = _subject.IsEqual(otherDesc)
            accessor.result = BooleanType.Result(value)
            ' Setting resolved together with result records that this step produced its value. The
            ' same result object is then returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_solidcolor_isequal
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("solidcolor", attributes, PhotoshopSolidColorType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any previous result whose type id differs from the solid color id is refused here.
            If accessor.prev.result.TypeId = PhotoshopSolidColorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim otherDesc As Object = accessor.param1
            ' This uses the same normalization as the descriptor action. An argument that is a
            ' Result contributes its AnyVal, and any other value is passed through
            ' ScriptUtils.UndoubleQuotes before the comparison.
            If TypeOf otherDesc Is Result Then otherDesc = CType(otherDesc, Result).AnyVal Else otherDesc = ScriptUtils.UndoubleQuotes(otherDesc)
            Dim _subject = accessor.prev.result.Obj
            Dim value = _subject.IsEqual(otherDesc)
            ' The answer is wrapped by BooleanType, which matches the ResultTypeIds declared for
            ' both actions.
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
