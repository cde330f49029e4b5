' Reads the Photographer text of a gallery banner options object and returns it to scripts as a
' string element. The metadata ties the resolver and its one action to
' PhotoshopGalleryBannerOptionsType as the subject and StringType as the result. canHandle admits
' the element only after an element whose result has that type id. execute then reads the property
' from that result's object, converts it and stores the wrapped string on the accessor.
Imports System.ComponentModel.Composition

''' <summary>
''' Photographer resolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PhotographerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' name
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photographer"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopGalleryBannerOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' StringType must agree with the result id passed in the action constructor and with
            ' the wrapper used in execute.
            Return cyrevan.script.common.StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.photographer"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' Returns the shared Id, so the instance and static ids always match.
            Return Id
        End Get
    End Property
    Protected Overrides Sub InitializeMetadata()

        ' The only action registered. It declares no parameters, so the element takes no
        ' arguments.
        Dim action As New action_gallerybanneroptions_photographer(common.ResolverActionAttributes.None)
        _actions.add(action)

    End Sub

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "photographer"
        End Get
    End Property

    ''' <summary>
    ''' Photographer resolver that handles (gallerybanneroptions)
    ''' </summary>
    Public Class action_gallerybanneroptions_photographer
        Inherits common.ElementResolverAction

        ''' <summary>
        ''' constructor
        ''' </summary>
        Public Sub New(attributes As common.ResolverActionAttributes)
            ' The action name "gallerybanneroptions" names the subject kind, and the ids match the
            ' outer resolver's declarations.
            MyBase.New("gallerybanneroptions", attributes, PhotoshopGalleryBannerOptionsType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        ''' <summary>
        ''' can I handle
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>True if can</returns>
        Public Overrides Function canHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean

            ' Reads accessor.prev unconditionally, so this element has to follow one whose result
            ' is already set.
            If accessor.prev.result.typeId = PhotoshopGalleryBannerOptionsType.Id Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' execute resolver
        ''' </summary>
        ''' <param name="resolver">resolver</param>
        ''' <param name="scope">scope</param>
        ''' <param name="context">context</param>
        ''' <param name="accessor">accessor</param>
        ''' <returns>result</returns>
        Public Overrides Function execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.obj
            ' Late-bound property read, resolved at run time against the previous element's
            ' object.
            Dim v As Object = o.Photographer
            ' CStr converts the late-bound value under Visual Basic conversion rules before
            ' wrapping, so a numeric value such as 12 arrives as "12". A value CStr cannot convert
            ' throws InvalidCastException here.
            accessor.result = cyrevan.script.common.StringType.Result(CStr(v))
            ' Marks the element done after its result is in place.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
