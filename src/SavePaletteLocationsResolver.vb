' Reads the SavePaletteLocations flag from a preferences subject and returns it as a Boolean
' element. MEF discovers the resolver through its export attribute. InitializeMetadata registers
' one action whose CanHandle accepts only a preceding result typed as preferences. Execute reads
' the property from that result's object and stores the Boolean wrapper on the accessor. The same
' subject and result type ids appear both in the resolver's properties and in the action's base
' constructor call.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class SavePaletteLocationsResolver : Inherits AbstractPhotoshopResolver

#Region "Metadata"
    Protected Overrides Sub InitializeMetadata()
        Dim action_preferences_savepalettelocations As ResolverActionAttributes = 0
        ' Only this action is added to _actions, and its attributes value is zero.
        Dim a As New action_preferences_savepalettelocations(action_preferences_savepalettelocations)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SavePaletteLocations"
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
#End Region

#Region "Provides"
    Public Shared ReadOnly Property Id As String
        Get
            ' The lowercase, "photoshop."-prefixed form of Name. TypeId returns it unchanged.
            Return "photoshop.savepalettelocations"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
#End Region

#Region "Actionbar"
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The lowercased name alone, without the "photoshop." prefix that Id carries.
            Return "savepalettelocations"
        End Get
    End Property
#End Region

#Region "Actions"
    Public Class action_preferences_savepalettelocations : Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The gate is the type id of the previous result. Execute reads
            ' accessor.prev.result.Obj without repeating the check.
            If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj = accessor.prev.result.Obj
            Dim val = obj.SavePaletteLocations
            ' BooleanType.Result gives the value the Boolean type id declared in ResultTypeIds.
            ' The accessor is then flagged as resolved and the same result is returned.
            accessor.result = BooleanType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
