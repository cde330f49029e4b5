' Exposes properties and one method of Photoshop scripting objects to the script engine as named
' resolvers, each exported through MEF as an IElementResolver so a composition container can
' discover it. Each resolver registers one or more nested actions in InitializeMetadata. An
' action's CanHandle accepts a step only when the previous step's result has the action's subject
' type id. Execute then reaches the underlying object in that result through late binding, reads
' the member (or, for TypeUnits, may also write it), and stores a typed result on the accessor for
' the next step in the chain. Only the TypeUnits action has a set path; the others always read.
Imports System.ComponentModel.Composition.Hosting
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' Resolves TypeUnits on a preferences object and is the only resolver in this file that can both
''' read and assign its property.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class TypeUnitsResolver : Inherits AbstractPhotoshopResolver
	
	''' <summary>
	''' The action is built with ResolverActionAttributes.None and added to the inherited _actions
	''' list, which is where the base class looks for handlers.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		Dim a_preferences_TypeUnits As New action_preferences_typeunits(ResolverActionAttributes.None)

		_actions.Add(a_preferences_TypeUnits)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "TypeUnits"
		End Get
	End Property
	''' <summary>
	''' The subject id must match the id that CanHandle compares against, or the resolver would be
	''' advertised for a type its action rejects.
	''' </summary>
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPreferencesType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsTypeUnitsType.Id
		End Get
	End Property

    ''' <summary>
    ''' Shared so other code can refer to this resolver's id without an instance; TypeId below
    ''' returns the same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
    	Get
    		Return "photoshop.typeunits"
    	End Get
    End Property
	''' <summary>
	''' Forwards to the shared Id so the instance and type-level ids cannot drift apart.
	''' </summary>
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	''' <summary>
	''' Lower-cased form of Name, used as the image key for this resolver.
	''' </summary>
	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "typeunits"
		End Get
	End Property
	
	''' <summary>
	''' Handles the preferences to TypeUnits step, for both reads and assignments.
	''' </summary>
	Public Class action_preferences_typeunits : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes a lowercase label for the subject kind, the attributes, then the subject and
            ' result type ids, in that order, matching the resolver's SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, PhotoshopPsTypeUnitsType.Id)
		End Sub
		
		''' <summary>
		''' Assumes a previous step exists; accessor.prev.result is read without a check, and only
		''' its TypeId decides the answer.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopPreferencesType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		''' <summary>
		''' Chooses between assignment and read by accessor.isSettingValue; both branches mark the
		''' accessor resolved and return the stored result.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Assignment path: the script supplied a value to store into the property.
			If accessor.isSettingValue Then
				Dim objPrev As Object = accessor.prev.result.Obj
				' The value is turned to text and parsed as an Integer, so "2" stores 2; text that
				' is not a whole number, or is out of Integer range, makes Integer.Parse throw
				' before anything is assigned.
				objPrev.TypeUnits = Integer.Parse(CStr(accessor.value.AnyVal))
				' After a set, the result stays the preferences object rather than the new value,
				' so a following step still sees a preferences result.
				accessor.result = accessor.prev.result
				accessor.resolved = True
			Else
				Dim objPrev As Object = accessor.prev.result.Obj
				' objPrev is typed Object, so the member is found at run time; if the object has
				' no TypeUnits member, the call raises an exception instead of failing at compile
				' time.
				Dim obj As Object = objPrev.TypeUnits
				
				' Wraps the raw value in the TypeUnits result type so later steps match on
				' PhotoshopPsTypeUnitsType.Id.
				accessor.result = PhotoshopPsTypeUnitsType.Result(obj)
				accessor.resolved = True
			End If
			
            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves Underline on a text item to an underline-type result; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UnderlineResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
        Dim a_textitem_underline As New action_textitem_underline(ResolverActionAttributes.None)

        _actions.Add(a_textitem_underline)
	End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Underline"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopTextItemType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsUnderlineTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.underline"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "underline"
        End Get
    End Property

    Public Class action_textitem_underline : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, PhotoshopPsUnderlineTypeType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopTextItemType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		''' <summary>
		''' Has no isSettingValue branch, so every call reads the property, even when a value is
		''' being set.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim objPrev As Object = accessor.prev.result.Obj
            ' Late-bound read of Underline on whatever object the previous text-item result holds.
            Dim obj As Object = objPrev.Underline

            accessor.result = PhotoshopPsUnderlineTypeType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UnixCompatible on batch options to a Boolean result; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UnixCompatibleResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_batchoptions_unixcompatible As New action_batchoptions_unixcompatible(ResolverActionAttributes.None)

		_actions.Add(a_batchoptions_unixcompatible)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UnixCompatible"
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
			Return "photoshop.unixcompatible"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "unixcompatible"
		End Get
	End Property
	
	Public Class action_batchoptions_unixcompatible : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopBatchOptionsType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            Dim obj As Object = objPrev.UnixCompatible
			
			' The raw property value goes to BooleanType.Result unchanged; any conversion is left
			' to that type.
			accessor.result = BooleanType.Result(obj)
			accessor.resolved = True
			
            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves Unlink as an action on either an art layer or a layer set, with an empty result.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UnlinkResolver : Inherits AbstractPhotoshopResolver
	
	''' <summary>
	''' Two actions are registered, one per subject type; each CanHandle accepts only its own type,
	''' so at most one of them matches a given previous result.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		Dim action_layer_unlink As New action_artlayer_unlink(ResolverActionAttributes.None)
		_actions.Add(action_layer_unlink)

		Dim a_layerset_unlink As New action_layerset_unlink(ResolverActionAttributes.None)
		_actions.Add(a_layerset_unlink)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "Unlink"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
            ' Two subject ids joined by a single comma, with no spaces, one for each registered
            ' action.
            Return PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' EmptyType marks that the step yields no value, because Unlink is a call rather than
			' a property.
			Return EmptyType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.unlink"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "unlink"
		End Get
	End Property
	
	''' <summary>
	''' Handles Unlink when the previous result is an art layer.
	''' </summary>
	Public Class action_artlayer_unlink : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopArtLayerType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		''' <summary>
		''' Performs the call for its side effect on the layer, then reports an empty result.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            ' Late-bound method call; the layer object must expose Unlink at run time.
            objPrev.Unlink()

            ' The layer itself is not passed on; the next step receives an empty result.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
			
            Return accessor.result
		End Function
	End Class

    ''' <summary>
    ''' Same as the art-layer action but accepts only a layer-set result, so it can be kept separate
    ''' in the resolver's action list.
    ''' </summary>
    Public Class action_layerset_unlink : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            Dim prev_result = accessor.prev.result

            If prev_result.TypeId = PhotoshopLayerSetType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim objPrev As Object = accessor.prev.result.Obj
            ' Calls Unlink on the layer set through late binding, so the set object must expose
            ' that method at run time.
            objPrev.Unlink()

            accessor.result = EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Resolves Urgency on document info to an urgency-type result; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UrgencyResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_documentinfo_urgency As New action_documentinfo_urgency(ResolverActionAttributes.None)

		_actions.Add(a_documentinfo_urgency)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "Urgency"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopDocumentInfoType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsUrgencyType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.urgency"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "urgency"
		End Get
	End Property
	
	Public Class action_documentinfo_urgency : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, PhotoshopPsUrgencyType.Id)
		End Sub
		
		''' <summary>
		''' True only for a document-info result; any other previous type leaves the step to other
		''' resolvers.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopDocumentInfoType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            ' Late-bound read; the value is wrapped, not converted, by
            ' PhotoshopPsUrgencyType.Result.
            Dim obj As Object = objPrev.Urgency

            accessor.result = PhotoshopPsUrgencyType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UseAdditionalPluginFolder on preferences to a Boolean; read only, unlike the
''' preferences-based TypeUnits resolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UseAdditionalPluginFolderResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_preferences_UseAdditionalPluginFolder As New action_preferences_useadditionalpluginfolder(ResolverActionAttributes.None)

		_actions.Add(a_preferences_UseAdditionalPluginFolder)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UseAdditionalPluginFolder"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPreferencesType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.useadditionalpluginfolder"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "useadditionalpluginfolder"
		End Get
	End Property
	
	''' <summary>
	''' Handles the step whose previous result is a preferences object.
	''' </summary>
	Public Class action_preferences_useadditionalpluginfolder : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopPreferencesType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            ' Reads the flag at run time; a missing member raises an exception instead of
            ' producing a default.
            Dim obj As Object = objPrev.UseAdditionalPluginFolder

            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UseAutoLeading on a text item to a Boolean; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UseAutoLeadingResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_textitem_UseAutoLeading As New action_textitem_useautoleading(ResolverActionAttributes.None)

		_actions.Add(a_textitem_UseAutoLeading)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UseAutoLeading"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopTextItemType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.useautoleading"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "useautoleading"
		End Get
	End Property
	
	''' <summary>
	''' Shares its subject type with the Underline action but returns a Boolean result type.
	''' </summary>
	Public Class action_textitem_useautoleading : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopTextItemType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            ' Late-bound read of the leading flag from the text item held in the previous result.
            Dim obj As Object = objPrev.UseAutoLeading

            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UseAutoSpacing on contact sheet options to a Boolean; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UseAutoSpacingResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_contactsheetoptions_UseAutoSpacing As New action_contactsheetoptions_useautospacing(ResolverActionAttributes.None)

		_actions.Add(a_contactsheetoptions_UseAutoSpacing)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UseAutoSpacing"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopContactSheetOptionsType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

    Public Shared ReadOnly Property Id As String
    	Get
    		Return "photoshop.useautospacing"
    	End Get
    End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "useautospacing"
		End Get
	End Property
	
	''' <summary>
	''' Accepts only a contact-sheet-options result; the label passed to the base constructor
	''' matches that subject kind.
	''' </summary>
	Public Class action_contactsheetoptions_useautospacing : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopContactSheetOptionsType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            ' Reads the spacing flag from the options object through late binding.
            Dim obj As Object = objPrev.UseAutoSpacing

            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UseDiffusionDither on preferences to a Boolean; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UseDiffusionDitherResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_Preferences_UseDiffusionDither As New action_preferences_usediffusiondither(ResolverActionAttributes.None)

		_actions.Add(a_Preferences_UseDiffusionDither)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UseDiffusionDither"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPreferencesType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.usediffusiondither"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "usediffusiondither"
		End Get
	End Property
	
	Public Class action_preferences_usediffusiondither : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopPreferencesType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		''' <summary>
		''' Reads the property and wraps it; a set request is treated like a read because
		''' isSettingValue is not consulted.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            Dim obj As Object = objPrev.UseDiffusionDither

            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UseHistoryLog on preferences to a Boolean; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UseHistoryLogResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_preferences_UseHistoryLog As New action_preferences_usehistorylog(ResolverActionAttributes.None)

		_actions.Add(a_preferences_UseHistoryLog)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UseHistoryLog"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPreferencesType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.usehistorylog"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "usehistorylog"
		End Get
	End Property
	
	Public Class action_preferences_usehistorylog : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopPreferencesType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		''' <summary>
		''' Reads the history-log flag at run time and stores it as a Boolean result for the next
		''' step.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            Dim obj As Object = objPrev.UseHistoryLog

            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class

''' <summary>
''' Resolves UseLowerCaseExtension on preferences to a Boolean; read only.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class UseLowerCaseExtensionResolver : Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim a_preferences_UseLowerCaseExtension As New action_preferences_uselowercaseextension(ResolverActionAttributes.None)

		_actions.Add(a_preferences_UseLowerCaseExtension)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "UseLowerCaseExtension"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPreferencesType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.uselowercaseextension"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "uselowercaseextension"
		End Get
	End Property
	
	''' <summary>
	''' Accepts only a preferences result, like the other preferences-based actions in this file.
	''' </summary>
	Public Class action_preferences_uselowercaseextension : Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
		End Sub
		
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			Dim prev_result = accessor.prev.result
			
			If prev_result.TypeId = PhotoshopPreferencesType.Id Then
				Return True
			End If
			
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim objPrev As Object = accessor.prev.result.Obj
            ' Late-bound read of the extension flag; the result is marked resolved right after
            ' wrapping.
            Dim obj As Object = objPrev.UseLowerCaseExtension

            accessor.result = BooleanType.Result(obj)
            accessor.resolved = True

            Return accessor.result
		End Function
	End Class

End Class
