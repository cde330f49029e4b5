' Registers seven script resolvers that expose Photoshop action-descriptor, action-list and
' action-reference getters to the scripting engine. Each resolver is exported through MEF as an
' IElementResolver. In InitializeMetadata it adds one nested action per subject type it accepts to
' the inherited _actions collection. Each action's CanHandle compares the TypeId of the previous
' element's result with that action's subject type, so at most one action of a resolver matches a
' given previous result. The matching Execute calls the getter of the same name on the wrapped
' object, wraps the return value with the result type's Result factory and marks the accessor
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script
Imports cyrevan.script.common

''' <summary>
''' The Export attribute lets MEF composition find this class as an IElementResolver, so no explicit
''' registration call is needed. The class offers GetObjectValue on either a descriptor or a list
''' and produces a descriptor.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetObjectValueResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers two actions, one per subject type. With a descriptor as the previous result only
    ''' the first action's CanHandle returns True. With a list, only the second does. With any other
    ''' type, neither does.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetObjectValue
        Dim getobjectvalue__actiondescriptor As New action_actiondescriptor_getobjectvalue(ResolverActionAttributes.None)
        ' The parameter is declared with IntegerType, but Execute still passes param1 through
        ' ScriptUtils.UndoubleQuotes before the lookup, so the value reaching GetObjectValue is
        ' whatever that helper returns.
        getobjectvalue__actiondescriptor.Add(New ElementResolverParameter("Key", cyrevan.script.common.IntegerType.Id, False))
        ' Order of insertion into _actions is the order the two actions are held in; their
        ' CanHandle checks are mutually exclusive.
        _actions.Add(getobjectvalue__actiondescriptor)

        'n. Index
        Dim getobjectvalue__actionlist As New action_actionlist_getobjectvalue(ResolverActionAttributes.None)
        ' Same shape as the descriptor action, but the single parameter is named Index for the
        ' list subject.
        getobjectvalue__actionlist.Add(New ElementResolverParameter("Index", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getobjectvalue__actionlist)

    End Sub

    ''' <summary>
    ''' The name a script uses for this member. It matches the getter that Execute invokes.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetObjectValue"
        End Get
    End Property

    ''' <summary>
    ''' Comma-separated list of accepted subject type ids, one per registered action. Adding a
    ''' subject here without a matching action in InitializeMetadata leaves it with no handler.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' Both actions wrap their value with PhotoshopActionDescriptorType.Result, so a single result
    ''' type is declared.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base member of the same name. Shared lets the id be read from the class
    ''' itself, and TypeId returns it so instance and type-level lookups agree.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getobjectvalue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Key string for this resolver's image, kept equal to the lower-cased name like the other
    ''' resolvers here.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getobjectvalue"
        End Get
    End Property

    ''' <summary>
    ''' Handles GetObjectValue when the previous element produced a descriptor.
    ''' </summary>
    Public Class action_actiondescriptor_getobjectvalue
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The base receives the action name, the attributes, the subject type id and the
            ' result type id. The result id must match the Result factory Execute uses.
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, PhotoshopActionDescriptorType.Id)
        End Sub

        ''' <summary>
        ''' Only the previous result's TypeId is consulted; resolver, scope and context are not
        ''' used. Example: a previous result with TypeId PhotoshopActionListType.Id gives False here
        ''' and True in the list action.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Runs only after CanHandle has accepted the previous result, so Obj is the descriptor's
        ''' wrapped object.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            ' The first argument becomes the lookup key after ScriptUtils.UndoubleQuotes has
            ' processed it.
            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            ' The call is made on whatever object Obj holds. Any failure inside it propagates out
            ' of Execute before accessor.result is changed.
            Dim res = obj.GetObjectValue(key)

            ' The raw return value is wrapped so it carries the descriptor type id that later
            ' CanHandle checks compare against.
            accessor.result = PhotoshopActionDescriptorType.Result(res)
            ' Set only after result is assigned, so a resolved accessor always has this call's
            ' result.
            accessor.resolved = True

            ' The same object stored on the accessor is returned, so callers may read either.
            Return accessor.result

        End Function

    End Class

    ''' <summary>
    ''' List counterpart of the descriptor action. Execute is identical apart from the subject type
    ''' that CanHandle requires.
    ''' </summary>
    Public Class action_actionlist_getobjectvalue
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject is the list type; the result is still a descriptor.
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, PhotoshopActionDescriptorType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only for a list; a descriptor or reference previous result is left to other
        ''' actions.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            ' The Index argument is unquoted the same way as the descriptor's Key before being
            ' passed on.
            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            Dim res = obj.GetObjectValue(key)

            ' A list subject still yields a descriptor-typed result, matching ResultTypeIds.
            accessor.result = PhotoshopActionDescriptorType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class

''' <summary>
''' Exported resolver for GetObjectType. It follows the same two-action layout as
''' GetObjectValueResolver but yields an IntegerType result.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetObjectTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the descriptor action (parameter Key) and the list action (parameter Index), each
    ''' taking one required-flag-false IntegerType parameter.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetObjectType
        Dim getobjecttype__actiondescriptor As New action_actiondescriptor_getobjecttype(ResolverActionAttributes.None)
        getobjecttype__actiondescriptor.Add(New ElementResolverParameter("Key", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getobjecttype__actiondescriptor)

        'n. Index
        Dim getobjecttype__actionlist As New action_actionlist_getobjecttype(ResolverActionAttributes.None)
        getobjecttype__actionlist.Add(New ElementResolverParameter("Index", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getobjecttype__actionlist)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetObjectType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' Both actions wrap through IntegerType.Result, so the declared result is integer for either
    ''' subject.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared id distinct from the other resolvers in this file. TypeId returns the same value.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getobjecttype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getobjecttype"
        End Get
    End Property

    ''' <summary>
    ''' Descriptor variant. The constructor's fourth argument must stay IntegerType.Id to agree with
    ''' the factory in Execute.
    ''' </summary>
    Public Class action_actiondescriptor_getobjecttype
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Example: a previous result with TypeId PhotoshopActionDescriptorType.Id gives True. A
        ''' reference-typed previous result gives False in both of this resolver's actions.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            ' The Key argument is unquoted before it reaches GetObjectType.
            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            ' Whatever GetObjectType returns is passed straight to IntegerType.Result without
            ' conversion here.
            Dim res = obj.GetObjectType(key)

            accessor.result = cyrevan.script.common.IntegerType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class

    ''' <summary>
    ''' List variant of GetObjectType, accepted only when the previous result is a list.
    ''' </summary>
    Public Class action_actionlist_getobjecttype
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject is the list type, result integer, mirroring the descriptor variant.
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            ' For a list the argument registered is Index, but it is read from param1 and unquoted
            ' exactly like Key.
            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            Dim res = obj.GetObjectType(key)

            accessor.result = cyrevan.script.common.IntegerType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class

''' <summary>
''' Exported resolver for GetList. It accepts a descriptor or a list and produces a list-typed
''' result.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetListResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Two actions again, distinguished only by the subject type their CanHandle requires.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetList
        Dim getlist__actiondescriptor As New action_actiondescriptor_getlist(ResolverActionAttributes.None)
        getlist__actiondescriptor.Add(New ElementResolverParameter("Key", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getlist__actiondescriptor)

        'n. Index
        Dim getlist__actionlist As New action_actionlist_getlist(ResolverActionAttributes.None)
        getlist__actionlist.Add(New ElementResolverParameter("Index", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getlist__actionlist)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetList"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' Both actions wrap with PhotoshopActionListType.Result, so the outcome can itself be the
    ''' subject of a later list action.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopActionListType.Id
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getlist"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getlist"
        End Get
    End Property

    ''' <summary>
    ''' Descriptor variant of GetList.
    ''' </summary>
    Public Class action_actiondescriptor_getlist
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject descriptor, result list. This pair must agree with SubjectTypeIds and
            ' ResultTypeIds of the outer class.
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, PhotoshopActionListType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a descriptor-typed previous result.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            ' The unquoted Key is passed to GetList on the descriptor object.
            Dim res = obj.GetList(key)

            ' Tagging the value with the list type id is what lets a following element's list
            ' action accept it.
            accessor.result = PhotoshopActionListType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class

    ''' <summary>
    ''' List variant of GetList: both subject and result are the list type.
    ''' </summary>
    Public Class action_actionlist_getlist
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Same type id for subject and result.
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, PhotoshopActionListType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a list-typed previous result.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            ' GetList is called on the list object with the unquoted Index value.
            Dim res = obj.GetList(key)

            accessor.result = PhotoshopActionListType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class

''' <summary>
''' Exported resolver for GetOffset. It has a single action because only a reference subject is
''' accepted.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetOffsetResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action with no parameters, so Execute never reads param1.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetOffset
        Dim getoffset__actionreference As New action_actionreference_getoffset(ResolverActionAttributes.None)
        ' Only action in this resolver. A descriptor or list previous result finds no handler
        ' here.
        _actions.Add(getoffset__actionreference)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetOffset"
        End Get
    End Property

    ''' <summary>
    ''' A single id, with no comma-joined list, since only the reference type is accepted.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getoffset"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getoffset"
        End Get
    End Property

    ''' <summary>
    ''' Handles GetOffset on an action reference.
    ''' </summary>
    Public Class action_actionreference_getoffset
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject reference, result integer.
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Example: a previous result of type PhotoshopActionReferenceType.Id gives True. Any
        ''' descriptor or list gives False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            ' No argument is read; the wrapped reference object is the only input.
            Dim obj = accessor.prev.result.Obj

            ' GetOffset is called with no arguments, and its value goes to IntegerType.Result
            ' unchanged.
            Dim res = obj.GetOffset()

            accessor.result = cyrevan.script.common.IntegerType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class

''' <summary>
''' Exported resolver for GetPath. It accepts a descriptor or a list and yields a StringType result.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetPathResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Same two-action pattern as the resolvers above, with Key for descriptors and Index for
    ''' lists.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetPath
        Dim getpath__actiondescriptor As New action_actiondescriptor_getpath(ResolverActionAttributes.None)
        getpath__actiondescriptor.Add(New ElementResolverParameter("Key", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getpath__actiondescriptor)

        'n. Index
        Dim getpath__actionlist As New action_actionlist_getpath(ResolverActionAttributes.None)
        getpath__actionlist.Add(New ElementResolverParameter("Index", cyrevan.script.common.IntegerType.Id, False))
        _actions.Add(getpath__actionlist)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetPath"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    ''' <summary>
    ''' Both actions produce StringType results.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.StringType.Id
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getpath"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getpath"
        End Get
    End Property

    ''' <summary>
    ''' Descriptor variant of GetPath.
    ''' </summary>
    Public Class action_actiondescriptor_getpath
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The result id StringType.Id must agree with the StringType.Result call in Execute.
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a descriptor-typed previous result.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            ' GetPath receives the unquoted Key; its return is wrapped as a string result.
            Dim res = obj.GetPath(key)

            accessor.result = cyrevan.script.common.StringType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class

    ''' <summary>
    ''' List variant of GetPath, differing only in the subject type it checks.
    ''' </summary>
    Public Class action_actionlist_getpath
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a list-typed previous result.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            Dim key = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj = accessor.prev.result.Obj

            ' GetPath on the list object with the unquoted Index.
            Dim res = obj.GetPath(key)

            accessor.result = cyrevan.script.common.StringType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class

''' <summary>
''' Exported resolver for GetProperty on an action reference, yielding an integer.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetPropertyResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Single action with no parameters, as in GetOffsetResolver.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetProperty
        Dim getproperty__actionreference As New action_actionreference_getproperty(ResolverActionAttributes.None)
        _actions.Add(getproperty__actionreference)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetProperty"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    ''' <summary>
    ''' Integer result, produced through IntegerType.Result in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getproperty"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getproperty"
        End Get
    End Property

    ''' <summary>
    ''' Handles GetProperty on an action reference.
    ''' </summary>
    Public Class action_actionreference_getproperty
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a reference-typed previous result.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            Dim obj = accessor.prev.result.Obj

            ' GetProperty takes no argument here, so the outcome depends only on the reference
            ' object itself.
            Dim res = obj.GetProperty()

            accessor.result = cyrevan.script.common.IntegerType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class

''' <summary>
''' Exported resolver for GetName on an action reference, yielding a string.
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class GetNameResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One parameterless action, like the other reference resolvers in this file.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        'n. GetName
        Dim getname__actionreference As New action_actionreference_getname(ResolverActionAttributes.None)
        _actions.Add(getname__actionreference)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionReferenceType.Id
        End Get
    End Property

    ''' <summary>
    ''' String result, matching the StringType.Result wrap in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.StringType.Id
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.getname"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getname"
        End Get
    End Property

    ''' <summary>
    ''' Handles GetName on an action reference.
    ''' </summary>
    Public Class action_actionreference_getname
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a reference-typed previous result.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                            accessor As ElementAccessor) As Boolean

            ' IMPORTANT CODE NOT TO BE CHANGED
            ' This code only handles case when the action subject and result match as defined
            ' by action. If you don't want it, you don't have to remove it.

            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext,
                                          accessor As ElementAccessor) As Object

            Dim obj = accessor.prev.result.Obj

            ' GetName is called without arguments, and its return is wrapped as a StringType
            ' result before the accessor is marked resolved.
            Dim res = obj.GetName()

            accessor.result = cyrevan.script.common.StringType.Result(res)
            accessor.resolved = True

            Return accessor.result

        End Function

    End Class
End Class
