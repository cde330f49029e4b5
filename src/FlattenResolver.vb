' Exposes a scripting element named "Flatten" for three Photoshop subject types, each handled by
' its own nested action. InitializeMetadata puts the three actions into the inherited _actions
' list. Each action's CanHandle accepts a step whose previous result carries its own subject
' TypeId, and its Execute calls Flatten on the wrapped object through late binding. The contact
' sheet and picture package actions wrap Flatten's return as a boolean result. The document action
' calls Flatten only for its effect and passes the document on as the step's result. Every Execute
' sets accessor.result, marks accessor.resolved and returns that same result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container can find it by that interface rather than by a direct reference.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class FlattenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds one action per supported subject type; SubjectTypeIds lists the same three type Ids, so
    ''' the two must be kept in step when a subject type is added or removed.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        _actions.Add(New action_contactsheetoptions_flatten(ResolverActionAttributes.None))
        _actions.Add(New action_document_flatten(ResolverActionAttributes.None))
        _actions.Add(New action_picturepackageoptions_flatten(ResolverActionAttributes.None))
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Flatten"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Joins the Ids with commas in registration order and no spaces; for example, Ids A, B
            ' and C give "A,B,C".
            Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopPicturePackageOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so callers can read the identifier without an instance; TypeId returns this same
    ''' value.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.flatten"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "flatten"
        End Get
    End Property

    ' action_contactsheetoptions_flatten
    'Property
    'PhotoshopContactSheetOptionsType
    'BooleanType
    'PhotoshopContactSheetOptionsType
    'BooleanType
    Public Class action_contactsheetoptions_flatten
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Declares BooleanType.Id as this action's result type, which matches the wrapping
            ' done in Execute.
            MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, BooleanType.Id)
        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Compares only the TypeId of the previous step's result, not the object;
            ' accessor.prev and its result must already be set, or this line throws
            ' NullReferenceException.
            If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' obj is typed Object, so Flatten is bound at run time; an object without that member
            ' raises MissingMemberException, and a Nothing Obj raises NullReferenceException.
            Dim result As Object = obj.Flatten()

            ' The raw late-bound return is handed to BooleanType.Result unchanged, so any
            ' conversion to a boolean happens inside that call.
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    ' action_document_flatten
    'Method
    'PhotoshopDocumentType
    'EmptyType
    'PhotoshopDocumentType
    'SubjectType
    Public Class action_document_flatten
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Unlike the other two actions, this one declares SubjectType.Id as its result type,
            ' because Execute returns the subject it was given.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, SubjectType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' Flatten's return value is discarded here; only its effect on the document matters.
            obj.Flatten()
            ' Reusing prev.result passes the same document wrapper on, so a later step in the
            ' script keeps working on the flattened document.
            accessor.result = accessor.prev.result
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    ' action_picturepackageoptions_flatten
    'Property
    'PhotoshopPicturePackageOptionsType
    'BooleanType
    'PhotoshopPicturePackageOptionsType
    'BooleanType
    Public Class action_picturepackageoptions_flatten
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, BooleanType.Id)

        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim obj As Object = accessor.prev.result.Obj
            ' This is the same late-bound call and boolean wrapping as the contact sheet action,
            ' applied to a picture package options object.
            Dim result As Object = obj.Flatten()

            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

    '-------------------

End Class
