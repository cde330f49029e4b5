' Marks a family of enumeration result types for export through MEF, one class per value kind, so
' that code importing IResultType can discover all of them. Every class has the same shape: a
' shared Id string, an instance TypeId that returns that string, a display Name, IsEnumType fixed
' at True, and a shared Result factory that wraps a raw object and stamps it with the class's Id.
' Because TypeId and Result both read Id, a result built by a factory carries the same identifier
' its type reports. Type matching is delegated to AbstractPhotoshopResultType through IsTypeFor.
' None of these classes declares fields, so no call order is needed between members.
Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Namespace Global.cyrevan.script.photoshop

''' <summary>
''' The Export attribute publishes this class under the IResultType contract, so a MEF container
''' that imports IResultType picks it up without any explicit registration; without the attribute
''' the type would be invisible to such imports.
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsGeometryType
    Inherits AbstractPhotoshopResultType

    ''' <summary>
    ''' Returning the shared Id rather than a second literal keeps the instance identifier and the
    ''' tag written by Result identical, so a type and the results it builds always report the same
    ''' string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Fixed at True and independent of any wrapped object, marking values under this type as
    ''' enumeration members rather than free-form data.
    ''' </summary>
    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shared, so callers can get the identifier without an instance, for example to compare
    ''' against a TypeId; the string is the Name suffix in lower case behind a "photoshop." prefix.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psgeometry"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsGeometry"
        End Get
    End Property

    ''' <summary>
    ''' Builds a new Result with Nothing as the first constructor argument and o as the second, then
    ''' overwrites TypeId with Id; for any o, Result(o).TypeId is "photoshop.psgeometry". There is
    ''' no check on o here, so Nothing goes straight to the constructor.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Adds no logic of its own and returns whatever the base implementation decides for this
    ''' instance.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Exported under IResultType like the other classes here; it differs from them only in its Id and
''' Name strings.
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsGridLineStyleType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psgridlinestyle"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsGridLineStyle"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(someValue) returns a Result whose TypeId reads "photoshop.psgridlinestyle",
    ''' because the assignment after construction replaces whatever TypeId the constructor left.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsGridSizeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' "photoshop.psgridsize" pairs with the Name "Photoshop PsGridSize"; the two strings are
    ''' separate literals, so renaming the type means editing both.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psgridsize"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsGridSize"
        End Get
    End Property

    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Delegates straight to the base, so any grid-size-specific matching would have to be added
    ''' here around the MyBase call.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsGuideLineStyleType
    Inherits AbstractPhotoshopResultType

    ''' <summary>
    ''' Reads Id instead of repeating the literal, so editing the string in Id alone changes both
    ''' this property and the tag written by Result.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psguidelinestyle"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsGuideLineStyle"
        End Get
    End Property

    ''' <summary>
    ''' A fresh Result is created on every call, so two calls with the same o yield two separate
    ''' objects, each tagged "photoshop.psguidelinestyle".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' The class name repeats Type, but the Id and Name use only PsIllustratorPathType, so string
''' lookups never see the doubled suffix.
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsIllustratorPathTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psillustratorpathtype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsIllustratorPathType"
        End Get
    End Property

    ''' <summary>
    ''' Any object, Nothing included, is handed to the constructor; the tag is applied afterwards,
    ''' so the Result leaves here with TypeId "photoshop.psillustratorpathtype".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsIntentType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' True for every instance, so code that branches on IsEnumType treats each intent result as an
    ''' enumeration value.
    ''' </summary>
    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psintent"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsIntent"
        End Get
    End Property

    ''' <summary>
    ''' Tags with "photoshop.psintent"; since Id is shared, this factory needs no
    ''' PhotoshopPsIntentType instance.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' The shared Id and Result members work without a container; only the exported instance takes part
''' in IResultType imports.
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsJavaScriptExecutionModeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Lower-casing turns the Name suffix PsJavaScriptExecutionMode into
    ''' "photoshop.psjavascriptexecutionmode"; the two strings are kept separately, so a rename must
    ''' touch both.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psjavascriptexecutionmode"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsJavaScriptExecutionMode"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(v) passes v as the constructor's second argument and returns a Result tagged
    ''' "photoshop.psjustification".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsJustificationType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psjustification"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsJustification"
        End Get
    End Property

    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Returns the base verdict unchanged; this override behaves the same as inheriting the method.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsLanguageType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Constant True; the language type is reported as an enumeration whatever object is later
    ''' wrapped.
    ''' </summary>
    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslanguage"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsLanguage"
        End Get
    End Property

    ''' <summary>
    ''' Construct first, then tag: TypeId is written on the instance just built, giving
    ''' "photoshop.pslanguage" whatever the constructor set.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsLayerCompressionTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The doubled Type in the class name is absent here: the id is
    ''' "photoshop.pslayercompressiontype".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayercompressiontype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsLayerCompressionType"
        End Get
    End Property

    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' No type-specific check; the base method alone decides whether obj belongs to this type.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Discovered through the IResultType export; it adds no members beyond the common pattern.
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsLayerKindType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsLayerKind"
        End Get
    End Property

    ''' <summary>
    ''' Wraps o and stamps "photoshop.pslayerkind", the same string TypeId returns for this class.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsLensTypeType
    Inherits AbstractPhotoshopResultType

    ''' <summary>
    ''' Delegating to Id means the instance and shared identifiers cannot drift apart, both being
    ''' "photoshop.pslenstype".
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslenstype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsLensType"
        End Get
    End Property

    ''' <summary>
    ''' A new Result per call, tagged "photoshop.pslenstype"; o is passed on as given.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsMagnificationTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shared identifier "photoshop.psmagnificationtype", read by both TypeId and Result.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psmagnificationtype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsMagnificationType"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(x).TypeId is "photoshop.psmagnificationtype"; the constructor's first
    ''' argument is always Nothing here.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsMatteTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' True regardless of the matte value being wrapped.
    ''' </summary>
    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psmattetype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsMatteType"
        End Get
    End Property

    ''' <summary>
    ''' Tags the new Result with "photoshop.psmattetype" after construction.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsMeasurementRangeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' "photoshop.psmeasurementrange" is the lower-cased Name suffix with the "photoshop." prefix.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psmeasurementrange"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsMeasurementRange"
        End Get
    End Property

    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Matching is left entirely to AbstractPhotoshopResultType.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Exported like its neighbours; its Id is "photoshop.psmeasurementsource".
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsMeasurementSourceType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psmeasurementsource"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsMeasurementSource"
        End Get
    End Property

    ''' <summary>
    ''' Each call builds and tags a fresh Result; nothing is cached between calls.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsNewDocumentModeType
    Inherits AbstractPhotoshopResultType

    ''' <summary>
    ''' Reads the shared Id, so this returns "photoshop.psnewdocumentmode".
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psnewdocumentmode"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsNewDocumentMode"
        End Get
    End Property

    ''' <summary>
    ''' Wraps o and sets TypeId to "photoshop.psnewdocumentmode".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsNoiseDistributionType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Id and Name are independent literals; "photoshop.psnoisedistribution" must be kept in step
    ''' with "Photoshop PsNoiseDistribution" by hand.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psnoisedistribution"
        End Get
    End Property

    ''' <summary>
    ''' Display text only; TypeId and Result use Id, not this string.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsNoiseDistribution"
        End Get
    End Property

    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Same answer as the base implementation for every obj.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsOffsetUndefinedAreasType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psoffsetundefinedareas"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsOffsetUndefinedAreas"
        End Get
    End Property

    ''' <summary>
    ''' Produces a Result tagged "photoshop.psoffsetundefinedareas", with o as the constructor's
    ''' second argument.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Exported under IResultType; its id is "photoshop.psopendocumentmode".
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsOpenDocumentModeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Lower-cased to "photoshop.psopendocumentmode"; the similar-looking
    ''' PhotoshopPsOpenDocumentTypeType uses "photoshop.psopendocumenttype", so the two differ only
    ''' in their last word.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumentmode"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsOpenDocumentMode"
        End Get
    End Property

    ''' <summary>
    ''' No validation of o; the Result is tagged with this class's Id after construction.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsOpenDocumentTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psopendocumenttype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsOpenDocumentType"
        End Get
    End Property

    ''' <summary>
    ''' Tags with "photoshop.psopendocumenttype", keeping results distinct from those of the
    ''' open-document-mode type above.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsOperatingSystemType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Fixed True; operating-system results are always flagged as enumerations.
    ''' </summary>
    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psoperatingsystem"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsOperatingSystem"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(v).TypeId is "photoshop.psoperatingsystem".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsOrientationType
    Inherits AbstractPhotoshopResultType

    ''' <summary>
    ''' Returns "photoshop.psorientation" through the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psorientation"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsOrientation"
        End Get
    End Property

    ''' <summary>
    ''' Fresh Result per call, tagged "photoshop.psorientation".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsOtherPaintingCursorsType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' "photoshop.psotherpaintingcursors" differs from the next class's
    ''' "photoshop.pspaintingcursors" only by the "other" prefix, keeping the two kinds apart.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psotherpaintingcursors"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsOtherPaintingCursors"
        End Get
    End Property

    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Delegates to the base with no extra test.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsPaintingCursorsType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Id "photoshop.pspaintingcursors"; compare with "photoshop.psotherpaintingcursors" above.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspaintingcursors"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPaintingCursors"
        End Get
    End Property

    ''' <summary>
    ''' Tags the new Result with "photoshop.pspaintingcursors".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Class name doubles Type; Id and Name use PsPaletteType only.
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsPaletteTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspalettetype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPaletteType"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(x).TypeId is "photoshop.pspalettetype".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsPathKindType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspathkind"
        End Get
    End Property

    ''' <summary>
    ''' Display string only; it does not feed into TypeId or the Result tag.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPathKind"
        End Get
    End Property

    ''' <summary>
    ''' Wraps o and tags it "photoshop.pspathkind".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsPDFCompatibilityTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The PDF acronym is lower-cased too, giving "photoshop.pspdfcompatibilitytype".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspdfcompatibilitytype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPDFCompatibilityType"
        End Get
    End Property

    ''' <summary>
    ''' Tags the new Result with "photoshop.pspdfcompatibilitytype".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsPDFEncodingTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Lower-cased id "photoshop.pspdfencodingtype", read by TypeId and Result.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspdfencodingtype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPDFEncodingType"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(v).TypeId is "photoshop.pspdfencodingtype"; v is passed through unchecked.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Exported like the other PDF types; its id is "photoshop.pspdfresampletype".
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsPDFResampleTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspdfresampletype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPDFResampleType"
        End Get
    End Property

    ''' <summary>
    ''' Fresh Result per call, tagged "photoshop.pspdfresampletype".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsPDFStandardTypeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspdfstandardtype"
        End Get
    End Property

    ''' <summary>
    ''' Display text "Photoshop PsPDFStandardType"; the id keeps its own lower-case literal.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPDFStandardType"
        End Get
    End Property

    ''' <summary>
    ''' Wraps o and sets TypeId to "photoshop.pspdfstandardtype".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


<Export(GetType(IResultType))> _
Public Class PhotoshopPsPhotoCDColorSpaceType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' "photoshop.psphotocdcolorspace" differs from the next class's
            ' "photoshop.psphotocdsize" only after the "photocd" stem.
            Return "photoshop.psphotocdcolorspace"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPhotoCDColorSpace"
        End Get
    End Property

    ''' <summary>
    ''' Tags the new Result with "photoshop.psphotocdcolorspace".
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class


''' <summary>
''' Last exported type here; same pattern, with id "photoshop.psphotocdsize".
''' </summary>
<Export(GetType(IResultType))> _
Public Class PhotoshopPsPhotoCDSizeType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property IsEnumType() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psphotocdsize"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Photoshop PsPhotoCDSize"
        End Get
    End Property

    ''' <summary>
    ''' Example: Result(v).TypeId is "photoshop.psphotocdsize", set after the constructor runs.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
        Dim res = New Result(Nothing, o)
        res.TypeId = Id
        Return res
    End Function

    ''' <summary>
    ''' Returns the base implementation's answer unchanged.
    ''' </summary>
    Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
        Return MyBase.IsTypeFor(obj)
    End Function

End Class

End Namespace
