' Defines read resolvers for Photoshop scripting properties, one exported IElementResolver per
' property, each found through MEF by its Export attribute. Every resolver names itself, the
' subject type ids it accepts and the result type id it yields, and its InitializeMetadata fills
' the inherited _actions list with nested action objects. When an element is evaluated, an
' action's CanHandle compares the type id of the accessor's previous result with its subject type.
' Its Execute then reads the named property off that previous result's object and wraps it with
' the result type's Result factory. Only the Operation resolver also writes, and only when the
' accessor is setting a value.
Imports cyrevan.script.common

''' <summary>
''' OperationResolver exposes the Operation property of both sub-path info and sub-path item
''' subjects, and it handles assignment as well as reads.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OperationResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Operation"
        End Get
    End Property

    ''' <summary>
    ''' Comma-joined list of the two subject type ids. Each id has its own action registered in
    ''' InitializeMetadata, so adding a subject type here also needs a matching action there.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopSubPathInfoType.Id & "," & PhotoshopSubPathItemType.Id
        End Get
    End Property

    ''' <summary>
    ''' Both actions produce this single result type, so one id is enough even though there are two
    ''' subject types.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsShapeOperationType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so callers can refer to the resolver id without an instance; TypeId returns this same
    ''' string, which keeps the two in step.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.operation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OperationResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "operation"
        End Get
    End Property

    ''' <summary>
    ''' Registers one action per subject type. The two CanHandle checks test different type ids, so
    ''' at most one of these actions accepts a given previous result.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_subpathinfo_operation(0)
        _actions.Add(action)

        Dim action_subpathitem_operation As New action_subpathitem_operation(0)
        _actions.Add(action_subpathitem_operation)
    End Sub

    ''' <summary>
    ''' Handles Operation on sub-path info subjects. The key "subpathinfo" and the two type ids go
    ''' to the base constructor.
    ''' </summary>
    Public Class action_subpathinfo_operation
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("subpathinfo", attributes, PhotoshopSubPathInfoType.Id, PhotoshopPsShapeOperationType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when the previous step produced a sub-path info value; anything else,
        ''' including a sub-path item result, is left to other actions.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSubPathInfoType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' Write path: the new value comes from accessor.value and is stored on the subject
            ' that the previous step produced.
            If accessor.isSettingValue Then
                Dim subject = accessor.prev.result.Obj
                ' AnyVal is parsed as a 32-bit integer, so "2" becomes 2. Text that is not a whole
                ' number, or that lies outside the Int32 range, makes Int32.Parse throw before the
                ' assignment, which leaves the subject unchanged.
                subject.Operation = Int32.Parse(accessor.value.AnyVal)

                ' After an assignment the result is the subject itself, not the new operation
                ' value, so the accessor chain still points at the sub-path info.
                accessor.result = accessor.prev.result

                accessor.resolved = True

            Else
                ' Read path: the current Operation value is wrapped by the shape-operation result
                ' type, so later steps see PhotoshopPsShapeOperationType.Id as its type id.
                Dim subject = accessor.prev.result.Obj
                Dim subValue = subject.Operation
                accessor.result = PhotoshopPsShapeOperationType.Result(subValue)

                accessor.resolved = True
            End If

            ' Both branches set result and resolved before returning, so the returned object and
            ' accessor.result are always the same.
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Follows the same pattern as the sub-path info action, but is bound to sub-path item
    ''' subjects.
    ''' </summary>
    Public Class action_subpathitem_operation
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("subpathitem", attributes, PhotoshopSubPathItemType.Id, PhotoshopPsShapeOperationType.Id)
        End Sub

        ''' <summary>
        ''' Matches only sub-path item results, the counterpart of the sub-path info check above.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSubPathItemType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            If accessor.isSettingValue Then
                Dim subject = accessor.prev.result.Obj
                ' Unlike the sub-path info action, AnyVal is assigned without Int32.Parse, so any
                ' conversion happens in the assignment to Operation itself.
                subject.Operation = accessor.value.AnyVal

                ' Returns the subject so that a chained expression keeps working on the sub-path
                ' item.
                accessor.result = accessor.prev.result

                accessor.resolved = True

            Else
                Dim subject = accessor.prev.result.Obj
                ' The read path mirrors the sub-path info action and produces the same
                ' shape-operation result type.
                Dim subValue = subject.Operation
                accessor.result = PhotoshopPsShapeOperationType.Result(subValue)

                accessor.resolved = True
            End If

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OptimizedResolver reads the Optimized flag of a save-for-web export options subject as a boolean
''' result.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OptimizedResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Optimized"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopExportOptionsSaveForWebType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.optimized"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OptimizedResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "optimized"
        End Get
    End Property

    ''' <summary>
    ''' Registers one action for the single subject type named in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_exportoptionssaveforweb_optimized(0)
        _actions.Add(action)
    End Sub

    Public Class action_exportoptionssaveforweb_optimized
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' The type-id comparison is the only test; the subject object itself is not inspected.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Execute does not consult accessor.isSettingValue, so every call takes the read path and
        ''' returns the current Optimized value wrapped as a boolean result.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' The subject is whatever object the previous step stored in its result. The type-id
            ' match in CanHandle is what ties it to a save-for-web options value before Optimized
            ' is read from it.
            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.Optimized

            ' set result
            accessor.result = BooleanType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OptimizeForWebResolver reads OptimizeForWeb from PDF save options. The OutputConditionID and
''' OutputCondition resolvers below share the same subject type.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OptimizeForWebResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OptimizeForWeb"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.optimizeforweb"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OptimizeForWebResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "optimizeforweb"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_pdfsaveoptions_optimizeforweb(0)
        _actions.Add(action)
    End Sub

    Public Class action_pdfsaveoptions_optimizeforweb
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' Every PDF save options resolver in this file makes this same check, so CanHandle alone
        ''' does not choose between OptimizeForWeb, OutputConditionID and OutputCondition.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Read only: the value of OptimizeForWeb is wrapped by BooleanType.Result and nothing is
        ''' written, even when the accessor is setting a value.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OptimizeForWeb

            ' set result
            accessor.result = BooleanType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OrientationResolver reads the Orientation of Photo CD open options and types it as an
''' orientation result.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OrientationResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Orientation"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPhotoCDOpenOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsOrientationType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.orientation"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OrientationResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "orientation"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_photocdopenoptions_orientation(0)
        _actions.Add(action)
    End Sub

    Public Class action_photocdopenoptions_orientation
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("photocdopenoptions", attributes, PhotoshopPhotoCDOpenOptionsType.Id, PhotoshopPsOrientationType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPhotoCDOpenOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' The raw Orientation value is passed to PhotoshopPsOrientationType.Result unchanged; any
        ''' mapping to the orientation type happens inside that factory.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.Orientation

            ' set result
            accessor.result = PhotoshopPsOrientationType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OSTypeResolver reads OSType from BMP save options and types the result as an operating-system
''' value.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OSTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OSType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBMPSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsOperatingSystemType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.ostype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OSTypeResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "ostype"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_bmpsaveoptions_ostype(0)
        _actions.Add(action)
    End Sub

    Public Class action_bmpsaveoptions_ostype
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("bmpsaveoptions", attributes, PhotoshopBMPSaveOptionsType.Id, PhotoshopPsOperatingSystemType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopBMPSaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Reads OSType off the previous step's subject and wraps it with the operating-system
        ''' result type; isSettingValue is not consulted.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OSType

            ' set result
            accessor.result = PhotoshopPsOperatingSystemType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OtherCursorsResolver reads the OtherCursors setting from preferences subjects.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OtherCursorsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OtherCursors"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPreferencesType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsOtherPaintingCursorsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.othercursors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OtherCursorsResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "othercursors"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_preferences_othercursors(0)
        _actions.Add(action)
    End Sub

    Public Class action_preferences_othercursors
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsOtherPaintingCursorsType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Wraps OtherCursors in the other-painting-cursors result type, so later steps can match
        ''' on that type id.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OtherCursors

            ' set result
            accessor.result = PhotoshopPsOtherPaintingCursorsType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OutputConditionIDResolver reads OutputConditionID from PDF save options as a string result.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OutputConditionIDResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OutputConditionID"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.outputconditionid"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OutputConditionIDResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "outputconditionid"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_pdfsaveoptions_outputconditionid(0)
        _actions.Add(action)
    End Sub

    Public Class action_pdfsaveoptions_outputconditionid
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' The value goes through StringType.Result exactly as read; no check for Nothing or empty
        ''' text is made here.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OutputConditionID

            ' set result
            accessor.result = StringType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OutputConditionResolver reads OutputCondition from PDF save options. Its Name and Id differ from
''' those of the OutputConditionID resolver only by the ID suffix.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OutputConditionResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OutputCondition"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.outputcondition"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OutputConditionResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "outputcondition"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_pdfsaveoptions_outputcondition(0)
        _actions.Add(action)
    End Sub

    Public Class action_pdfsaveoptions_outputcondition
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Reads OutputCondition, not OutputConditionID. The two actions are otherwise identical,
        ''' so copying one into the other means changing the property name as well.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OutputCondition

            ' set result
            accessor.result = StringType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OverrideOpenResolver reads the OverrideOpen flag of batch options. OverrideSaveResolver below
''' shares the same subject type.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OverrideOpenResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OverrideOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBatchOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.overrideopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OverrideOpenResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "overrideopen"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_batchoptions_overrideopen(0)
        _actions.Add(action)
    End Sub

    Public Class action_batchoptions_overrideopen
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' Both batch options resolvers accept the same type id, so this check does not distinguish
        ''' OverrideOpen from OverrideSave.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Reads OverrideOpen and wraps it as a boolean result; there is no write branch.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OverrideOpen

            ' set result
            accessor.result = BooleanType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OverrideSaveResolver reads the OverrideSave flag of batch options.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OverrideSaveResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OverrideSave"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopBatchOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.overridesave"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OverrideSaveResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "overridesave"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_batchoptions_overridesave(0)
        _actions.Add(action)
    End Sub

    Public Class action_batchoptions_overridesave
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Identical to the OverrideOpen action apart from the property it reads.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OverrideSave

            ' set result
            accessor.result = BooleanType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class

''' <summary>
''' OwnerUrlResolver reads OwnerUrl from document info as a string result.
''' </summary>
<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class OwnerUrlResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "OwnerUrl"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.ownerurl"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return OwnerUrlResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "ownerurl"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_documentinfo_ownerurl(0)
        _actions.Add(action)
    End Sub

    Public Class action_documentinfo_ownerurl
        Inherits ElementResolverAction

        ''' <summary>
        ''' The "documentinfo" key and the two type ids mirror this resolver's SubjectTypeIds and
        ''' ResultTypeIds.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Reads OwnerUrl from the previous result's object. CanHandle checks only the type id, so
        ''' a subject without that member fails here rather than in CanHandle.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subject = accessor.prev.result.Obj
            Dim subValue = subject.OwnerUrl

            ' set result
            accessor.result = StringType.Result(subValue)

            accessor.resolved = True

            Return accessor.result
        End Function

    End Class
End Class
