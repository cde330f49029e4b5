Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Namespace Global.cyrevan.script.photoshop

    ''' <summary>
    ''' MEF exports this class under the IResultType contract, so any catalog that scans this
    ''' assembly and imports IResultType finds it with no registration elsewhere. Without the
    ''' attribute the host never sees the descriptor. Every class in this file follows the same
    ''' pattern and differs only in the two strings it returns.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsColorPickerType
        Inherits AbstractPhotoshopResultType

        ''' <summary>
        ''' Reads the shared Id instead of repeating the literal, so the identifier an instance
        ''' reports always matches the one Result stamps on values.
        ''' </summary>
        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Reading the Shared Id from an instance member needs no object state, so every
                ' instance reports the same string. Code that holds only an IResultType reads the
                ' identifier here, because a Shared member cannot be reached through an interface.
                Return Id
            End Get
        End Property

        ''' <summary>
        ''' True for every descriptor in this file, since each stands for a Photoshop scripting
        ''' enumeration.
        ''' </summary>
        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                ' A constant that reads no state, so it gives the same answer before and after any
                ' call to Result or IsTypeFor.
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Shared, so Result and outside callers can reach the identifier through the class alone,
        ''' without a composed instance. Overloads hides only an inherited Id with the same
        ''' signature, not every member of that name.
        ''' </summary>
        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' The identifier is "photoshop." followed by the enumeration name in lower case,
                ' so PsColorPicker gives "photoshop.pscolorpicker". Each Id in this file is
                ' distinct, and a new descriptor needs one of its own because this string ties a
                ' Result back to its type.
                Return "photoshop.pscolorpicker"
            End Get
        End Property

        ''' <summary>
        ''' Display text only. It keeps the enumeration's casing and uses a space where the Id uses
        ''' a dot, so Name and Id cannot stand in for each other in comparisons.
        ''' </summary>
        Public Overrides ReadOnly Property Name As String
            Get
                ' Lower-casing this text and turning its space into a dot gives
                ' "photoshop.pscolorpicker". The two are still separate literals, so editing one
                ' leaves the other as it was.
                Return "Photoshop PsColorPicker"
            End Get
        End Property

        ''' <summary>
        ''' Wraps any value, Nothing included. Nothing here checks that the value is a member of
        ''' this enumeration.
        ''' </summary>
        Public Overloads Shared Function Result(o As Object) As Result
            ' The value is the second constructor argument, and the first is left Nothing.
            Dim r As New Result(Nothing, o)
            ' Assigned after construction, so this class's Id is the last TypeId written before
            ' the result is returned.
            r.TypeId = Id
            ' Each call builds a fresh Result, so wrapping the same value twice yields two
            ' distinct objects, both tagged "photoshop.pscolorpicker".
            Return r
        End Function

        ''' <summary>
        ''' Adds no test of its own, so this descriptor claims exactly the objects the base class
        ''' accepts.
        ''' </summary>
        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' obj is handed on unchanged, Nothing included, so the base check alone decides every
            ' answer, the one for Nothing among them.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' The class name appends Type to an enumeration name that already ends in Type. The
    ''' enumeration is PsColorProfileType, so the Id is "photoshop.pscolorprofiletype" and not a
    ''' doubled form.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsColorProfileTypeType
        Inherits AbstractPhotoshopResultType

        ''' <summary>
        ''' The class declares no constructor, so Visual Basic supplies a public parameterless one,
        ''' which MEF can use to create the exported instance.
        ''' </summary>
        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Overrides, so a call through an AbstractPhotoshopResultType reference dispatches
                ' here and returns "photoshop.pscolorprofiletype". A Shared member takes no part
                ' in that dispatch, which is why this instance property exists beside Id.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Shared and read-only with no setter, so this identifier cannot be reassigned at
                ' run time and is the same literal on every call.
                Return "photoshop.pscolorprofiletype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsColorProfileType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' For example, Result(v) first constructs New Result(Nothing, v), and the next line
            ' tags it "photoshop.pscolorprofiletype" before it is returned.
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' As above, the doubled suffix belongs to the class name only. PsColorReductionType maps to
    ''' "photoshop.pscolorreductiontype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsColorReductionTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Because TypeId forwards to Id, changing the literal in Id is enough to move both
                ' the instance identifier and the tag that Result writes.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                Return "photoshop.pscolorreductiontype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsColorReductionType"
            End Get
        End Property

        ''' <summary>
        ''' Shared, so callers write PhotoshopPsColorReductionTypeType.Result(value) and need no
        ''' instance from the catalog first.
        ''' </summary>
        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' The override adds nothing, so a call through an AbstractPhotoshopResultType
            ' reference and one through this class give the same answer.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsColorSpaceType maps to "photoshop.pscolorspacetype". Renaming the class must leave this
    ''' string unchanged, or values tagged earlier stop matching.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsColorSpaceTypeType
        Inherits AbstractPhotoshopResultType

        ''' <summary>
        ''' The class holds no fields, so any number of instances behave identically and none keeps
        ''' state between calls.
        ''' </summary>
        Public Overrides ReadOnly Property TypeId As String
            Get
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Result copies this string, not Name, into each value, so only the Id links a
                ' wrapped value back to PsColorSpaceType.
                Return "photoshop.pscolorspacetype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsColorSpaceType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' The value goes to the constructor as given. This method adds no check of its own, so
            ' how Nothing is handled rests on the Result constructor.
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsCopyrightedType maps to "photoshop.pscopyrightedtype". The display name keeps its
    ''' capitals.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsCopyrightedTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance returns "photoshop.pscopyrightedtype" here, the same string
                ' Result stamps, so a wrapped value's TypeId equals this descriptor's TypeId.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                Return "photoshop.pscopyrightedtype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Lower-casing "Photoshop PsCopyrightedType" and replacing its space with a dot
                ' gives exactly the Id. The two literals have to be edited together to keep that
                ' correspondence.
                Return "Photoshop PsCopyrightedType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' TypeId is written only here in this class, so the tag on the returned value is fixed
            ' at this point.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' The enumeration name has no Type suffix, so the class adds a single Type. PsCreateFields
    ''' maps to "photoshop.pscreatefields".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsCreateFieldsType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Differs from "photoshop.pseliminatefields" further down, so values from the two
                ' field enumerations never carry the same tag.
                Return "photoshop.pscreatefields"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsCreateFields"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Trace: Result(v) makes a Result with Nothing as its first argument and v as its
            ' second, then the next line tags it "photoshop.pscreatefields".
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Forwards to the base check without a test of its own, so it neither narrows nor
            ' widens what the base accepts.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsCropToType maps to "photoshop.pscroptotype", and the class name carries the doubled
    ''' suffix.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsCropToTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Yields "photoshop.pscroptotype"; the doubled Type in the class name never
                ' reaches this string.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                ' Fixed True with no condition, since the class has no fields to consult.
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                Return "photoshop.pscroptotype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsCropToType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Result(v) passes v unchanged as the second constructor argument and leaves the first
            ' as Nothing.
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' The acronym is lowered with the rest, so PsDCSType maps to "photoshop.psdcstype" while Name
    ''' keeps "DCS".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDCSTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance answers "photoshop.psdcstype", lower case throughout, the acronym
                ' included.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                Return "photoshop.psdcstype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Keeps "DCS" in capitals for display; nothing in this class reads Name back.
                Return "Photoshop PsDCSType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Sets TypeId to the lower-case "photoshop.psdcstype", not to the capitalised display
            ' text above.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDepthMapSource takes a single added Type in the class name and maps to
    ''' "photoshop.psdepthmapsource".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDepthMapSourceType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Forwarding to Id keeps the instance identifier and the Result tag both at
                ' "photoshop.psdepthmapsource".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' The enumeration name has no Type suffix and none is added here, so the Id ends
                ' in "depthmapsource".
                Return "photoshop.psdepthmapsource"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsDepthMapSource"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Result(v) builds the object with Nothing first and v second, then the next line
            ' stamps "photoshop.psdepthmapsource" on it.
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Overrides only to call MyBase, so a base-typed reference dispatches here and still
            ' gets the base answer.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDescValueType maps to "photoshop.psdescvaluetype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDescValueTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psdescvaluetype" for any instance, read from the Shared Id
                ' instead of being repeated.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                ' Does not depend on obj or on any wrapped value; the descriptor as a whole is
                ' marked as an enumeration type.
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                Return "photoshop.psdescvaluetype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Display form "Photoshop PsDescValueType"; lower-cased, with the space turned
                ' into a dot, it gives the Id.
                Return "Photoshop PsDescValueType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            ' The caller gets a Result tagged "photoshop.psdescvaluetype" whatever value was
            ' passed in.
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' The plural in PsDialogModes is kept as it stands, giving "photoshop.psdialogmodes".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDialogModesType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psdialogmodes" through this override.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Ends in "modes", plural, because the Id follows the enumeration name letter for
                ' letter, only lower-cased.
                Return "photoshop.psdialogmodes"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsDialogModes"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Stamps "photoshop.psdialogmodes", so a value wrapped here and an equal value wrapped
            ' by another class in this file still differ in TypeId.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Adds no test for dialog modes in particular, so what this descriptor claims is
            ' exactly what the base accepts.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDirection gets one added Type in the class name, and its Id is "photoshop.psdirection".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDirectionType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Resolves to "photoshop.psdirection" for every instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' No other Id in this file starts with "photoshop.psdirection", so even a prefix
                ' match could not pick up a neighbour by mistake.
                Return "photoshop.psdirection"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Display text "Photoshop PsDirection"; Result never reads it.
                Return "Photoshop PsDirection"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Result(v) builds New Result(Nothing, v), and the next line tags it
            ' "photoshop.psdirection".
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDisplacementMapType maps to "photoshop.psdisplacementmaptype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDisplacementMapTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psdisplacementmaptype"; the doubled suffix in the class name
                ' plays no part.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' The word Type from the enumeration name stays in the Id, so the string ends in
                ' "maptype".
                Return "photoshop.psdisplacementmaptype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsDisplacementMapType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' TypeId is assigned once, here, and the returned object carries
            ' "photoshop.psdisplacementmaptype".
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Passes obj straight to MyBase, so the answer for a displacement map value is
            ' whatever the base class decides.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDitherType maps to "photoshop.psdithertype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDitherTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Instance-side view of the Shared Id, so both report "photoshop.psdithertype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Any new dither-related descriptor needs a different string from
                ' "photoshop.psdithertype", since the tag is matched on the whole Id.
                Return "photoshop.psdithertype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsDitherType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Example: PhotoshopPsDitherTypeType.Result(x) returns a Result holding x whose TypeId
            ' reads "photoshop.psdithertype".
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' No narrowing here; the base check alone decides.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDocumentFill maps to "photoshop.psdocumentfill". The class name ends in a single Type
    ''' because the enumeration name does not.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDocumentFillType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psdocumentfill".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Shares the start "photoshop.psdocument" with the next descriptor's Id, so only
                ' the whole string tells the two apart.
                Return "photoshop.psdocumentfill"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' "Photoshop PsDocumentFill" is the display text that maps onto this Id once
                ' lower-cased and given a dot.
                Return "Photoshop PsDocumentFill"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Result(v) constructs with Nothing first and v second, then tags the value
            ' "photoshop.psdocumentfill".
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsDocumentMode maps to "photoshop.psdocumentmode".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsDocumentModeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psdocumentmode" through the Shared Id.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Differs from "photoshop.psdocumentfill" only after the shared "psdocument" part,
                ' so the two must not be compared on a shortened form.
                Return "photoshop.psdocumentmode"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsDocumentMode"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Builds a fresh Result on each call, holding v, before the tag is set on the next
            ' line.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Forwards obj as given, so Nothing reaches the base check unchanged.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsEditLogItemsType maps to "photoshop.pseditlogitemstype", with the plural kept.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsEditLogItemsTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance of this class returns "photoshop.pseditlogitemstype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Keeps both the plural "items" and the trailing "type" from the enumeration name,
                ' lower-cased.
                Return "photoshop.pseditlogitemstype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsEditLogItemsType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Stamps "photoshop.pseditlogitemstype" onto the new value before returning it.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Adds no condition, so this descriptor accepts what the base accepts and nothing
            ' else.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsElementPlacement maps to "photoshop.pselementplacement".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsElementPlacementType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Yields "photoshop.pselementplacement" for each instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Like PsDirection, the enumeration name has no Type suffix, so none appears in
                ' this Id.
                Return "photoshop.pselementplacement"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Display text "Photoshop PsElementPlacement", kept apart from the Id used for
                ' tagging.
                Return "Photoshop PsElementPlacement"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            ' Result(v) passes v as the second constructor argument; the tag
            ' "photoshop.pselementplacement" is set on the following line.
            Dim r As New Result(Nothing, o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsEliminateFields maps to "photoshop.pseliminatefields". It is a separate descriptor from
    ''' PsCreateFields with its own Id.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsEliminateFieldsType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.pseliminatefields", never the PsCreateFields identifier, even
                ' though both enumerations concern fields.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Differs from "photoshop.pscreatefields" in the verb part, so the tags on values
                ' from the two enumerations stay apart.
                Return "photoshop.pseliminatefields"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsEliminateFields"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Writes "photoshop.pseliminatefields" into TypeId, overwriting whatever the
            ' constructor left there.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Same forwarding as in every other class here; the base check gives the result
            ' unchanged.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsExportType maps to "photoshop.psexporttype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsExportTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Each instance returns "photoshop.psexporttype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Shares "photoshop.psex" with the next descriptor's Id,
                ' "photoshop.psextensiontype", so only the full string separates the two.
                Return "photoshop.psexporttype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsExportType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Example: Result(v) yields a Result whose TypeId is "photoshop.psexporttype" and
            ' whose value is v.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsExtensionType maps to "photoshop.psextensiontype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsExtensionTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psextensiontype" for every instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Lower-cased from PsExtensionType with the "photoshop." prefix, matching Name
                ' once its space becomes a dot.
                Return "photoshop.psextensiontype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsExtensionType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' The returned Result carries "photoshop.psextensiontype" as its TypeId.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsFileNamingType maps to "photoshop.psfilenamingtype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsFileNamingTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psfilenamingtype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' The enumeration name is lower-cased whole, so "FileNaming" becomes "filenaming"
                ' with no separator.
                Return "photoshop.psfilenamingtype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsFileNamingType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Stamps "photoshop.psfilenamingtype" after construction.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsFontPreviewType maps to "photoshop.psfontpreviewtype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsFontPreviewTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psfontpreviewtype" through the Shared Id.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Changing this literal changes both TypeId and every tag written by Result in
                ' this class.
                Return "photoshop.psfontpreviewtype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsFontPreviewType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' The new Result holds v and is tagged "photoshop.psfontpreviewtype" before it is
            ' returned.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsForcedColors maps to "photoshop.psforcedcolors", with the plural kept.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsForcedColorsType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psforcedcolors".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' No Type suffix in the enumeration name, so the Id ends in the plural "colors".
                Return "photoshop.psforcedcolors"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsForcedColors"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Tags the value "photoshop.psforcedcolors"; nothing here checks that v is one of the
            ' forced-colors values.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsFormatOptionsType maps to "photoshop.psformatoptionstype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsFormatOptionsTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psformatoptionstype" for each instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' The plural "options" and the suffix "type" are both kept, lower-cased.
                Return "photoshop.psformatoptionstype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsFormatOptionsType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Result(v) gives a Result holding v with TypeId "photoshop.psformatoptionstype".
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsGalleryConstrainType maps to "photoshop.psgalleryconstraintype". The lower-cased Id runs
    ''' "constrain" and "type" together, so it should be compared exactly as written.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGalleryConstrainTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psgalleryconstraintype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                Return "photoshop.psgalleryconstraintype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Display text keeps the word boundaries that the Id loses, "Constrain" and "Type"
                ' staying visibly separate here.
                Return "Photoshop PsGalleryConstrainType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Writes "photoshop.psgalleryconstraintype" into TypeId after construction.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsGalleryFontType maps to "photoshop.psgalleryfonttype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGalleryFontTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psgalleryfonttype" for every instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Starts with "photoshop.psgallery" like the six neighbouring Ids, so only the
                ' whole string identifies this descriptor.
                Return "photoshop.psgalleryfonttype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsGalleryFontType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Stamps "photoshop.psgalleryfonttype" on the new value.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' The longest names in the file follow the same rule. PsGallerySecurityTextColorType maps to
    ''' "photoshop.psgallerysecuritytextcolortype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGallerySecurityTextColorTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psgallerysecuritytextcolortype" for every instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Shares "photoshop.psgallerysecuritytext" with the next two Ids and differs only
                ' in "color", "position" or "rotate".
                Return "photoshop.psgallerysecuritytextcolortype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsGallerySecurityTextColorType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Tags the value "photoshop.psgallerysecuritytextcolortype" before returning it.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsGallerySecurityTextPositionType maps to "photoshop.psgallerysecuritytextpositiontype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGallerySecurityTextPositionTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psgallerysecuritytextpositiontype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' The longest Id in the file; it is still lower-cased
                ' PsGallerySecurityTextPositionType with the "photoshop." prefix.
                Return "photoshop.psgallerysecuritytextpositiontype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsGallerySecurityTextPositionType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Result(v) yields a value tagged "photoshop.psgallerysecuritytextpositiontype".
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsGallerySecurityTextRotateType maps to "photoshop.psgallerysecuritytextrotatetype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGallerySecurityTextRotateTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psgallerysecuritytextrotatetype" for each instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Differs from the color and position Ids only in the word after "securitytext".
                Return "photoshop.psgallerysecuritytextrotatetype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsGallerySecurityTextRotateType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Stamps "photoshop.psgallerysecuritytextrotatetype" on the value after construction.
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsGallerySecurityType is the prefix of the three names above but has its own Id,
    ''' "photoshop.psgallerysecuritytype". Matching on a prefix would confuse the four.
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGallerySecurityTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Every instance reports "photoshop.psgallerysecuritytype".
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' Compared in full, this Id differs from the three "securitytext" Ids at the
                ' letter after "security".
                Return "photoshop.psgallerysecuritytype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsGallerySecurityType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Tags the new Result "photoshop.psgallerysecuritytype".
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

    ''' <summary>
    ''' PsGalleryThumbSizeType maps to "photoshop.psgallerythumbsizetype".
    ''' </summary>
    <Export(GetType(IResultType))>
    Public Class PhotoshopPsGalleryThumbSizeTypeType
        Inherits AbstractPhotoshopResultType

        Public Overrides ReadOnly Property TypeId As String
            Get
                ' Returns "photoshop.psgallerythumbsizetype" for every instance.
                Return Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsEnumType As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overloads Shared ReadOnly Property Id As String
            Get
                ' "ThumbSize" is lower-cased into "thumbsize" with no separator, like every other
                ' compound name in this file.
                Return "photoshop.psgallerythumbsizetype"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PsGalleryThumbSizeType"
            End Get
        End Property

        Public Overloads Shared Function Result(o As Object) As Result
            Dim r As New Result(Nothing, o)
            ' Result(v) builds the value with Nothing first and v second, then tags it
            ' "photoshop.psgallerythumbsizetype".
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(obj As Object) As Boolean
            ' Forwards to the base check, so this descriptor claims exactly what the base accepts.
            Return MyBase.IsTypeFor(obj)
        End Function

    End Class

End Namespace
