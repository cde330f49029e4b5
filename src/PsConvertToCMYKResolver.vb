' Resolves psConvertToCMYK on a subject of the change-mode type, the type PsChangeModeResolver
' yields, to the integer 3. The class is exported through MEF as an IElementResolver and registers
' one Constant-flagged action_noparam in InitializeMetadata. That action accepts only accesses
' where Has0Params is true; its Execute ignores resolver, scope and context.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Convert To CMYK Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psConvertToCMYKResolver
	Inherits AbstractPhotoshopResolver

	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub InitializeMetadata()
		Dim adef As action_noparam
		' Constant matches the other psConvertTo resolvers; PsChangeModeResolver itself uses None.
		adef = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(adef)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psConvertToCMYK"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsChangeModeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pschangemode.psconverttocmyk"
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
			MyBase.New("noparam", _
			  attributes, _
			  PhotoshopPsChangeModeType.Id, _
			  IntegerType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

			' Parameters of any kind make CanHandle return False.
			If accessor.Has0Params Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, _
			ByVal scope As Scope, _
			ByVal context As ElementContext, _
			ByVal accessor As ElementAccessor) _
			As Object

			' For example, any psConvertToCMYK access with no parameters resolves to 3, and no
			' other psConvertTo resolver returns 3.
			Dim res As Result = IntegerType.Result(3)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
