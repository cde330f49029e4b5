' Provides psGerman as a constant on a PsLanguage value, resolving to the integer 6 each time.
' Exported for composition as an IElementResolver, it registers a single nested action that
' accepts only parameterless access.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class psGermanResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' OR-ing 0 with Constant yields the Constant flag. This action is the resolver's only one.
		Dim a As New action_noparam(0 Or ResolverActionAttributes.Constant)
		_actions.Add(a)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psGerman"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property


	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsLanguageType.Id
		End Get
	End Property

	''' <summary>
	''' Formed as "photoshop.pslanguage" plus ".psgerman". TypeId returns the same value, so the
	''' shared and instance ids match.
	''' </summary>
	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pslanguage.psgerman"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property


	Public Class action_noparam

           Inherits ElementResolverAction
           Public Sub New(ByVal attributes As ResolverActionAttributes)
               ' Its subject is PsLanguage and its result is integer, the same as the enclosing
               ' resolver's SubjectTypeIds and ResultTypeIds.
               MyBase.New("noparam", attributes, PhotoshopPsLanguageType.Id, IntegerType.Id)
           End Sub

           Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
               ' Any parameter on the accessor makes this action decline.
               If accessor.Has0Params Then
                   Return True
               Else
                   Return False
               End If
           End Function

           Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
               ' The result is written to the accessor and flagged resolved before that same
               ' stored value is returned.
               Dim r As Result = IntegerType.Result(6)
               accessor.result = r
               accessor.resolved = True
               Return accessor.result

           End Function



       End Class




End Class
