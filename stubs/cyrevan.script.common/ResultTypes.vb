' Stand-in for the scripting host's SDK (cyrevan.script.common): not the host's own code.
Imports System.Resources

''' <summary>A type of result that a plug-in makes known to the host.</summary>
Public Interface IResultType
    ReadOnly Property TypeId As String
    ReadOnly Property Name As String
    ReadOnly Property SuperTypeId As String
    ReadOnly Property IsEnumType As Boolean
    ReadOnly Property IsReferenceType As Boolean
    Function IsTypeFor(obj As Object) As Boolean
    ReadOnly Property GetResourceManager As ResourceManager
End Interface

Public MustInherit Class AbstractResultType
    Implements IResultType

    Public MustOverride ReadOnly Property TypeId As String Implements IResultType.TypeId

    Public MustOverride ReadOnly Property Name As String Implements IResultType.Name

    Public Overridable ReadOnly Property SuperTypeId As String Implements IResultType.SuperTypeId
        Get
            Return ObjectType.Id
        End Get
    End Property

    Public Overridable ReadOnly Property IsEnumType As Boolean Implements IResultType.IsEnumType
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsReferenceType As Boolean Implements IResultType.IsReferenceType
        Get
            Return False
        End Get
    End Property

    ''' <summary>True for a Result that carries this type's TypeId.</summary>
    Public Overridable Function IsTypeFor(obj As Object) As Boolean Implements IResultType.IsTypeFor
        Return TypeOf obj Is Result AndAlso DirectCast(obj, Result).TypeId = TypeId
    End Function

    Public Overridable ReadOnly Property GetResourceManager As ResourceManager Implements IResultType.GetResourceManager
        Get
            Return Nothing
        End Get
    End Property
End Class

' The host's built-in types. Plain values are held as the value; objects and arrays in Obj.

Public NotInheritable Class IntegerType
    Public Const Id As String = "integer"

    Public Shared Function Result(o As Object) As Result
        Return New Result(Nothing, o) With {.TypeId = Id}
    End Function
End Class

Public NotInheritable Class DoubleType
    Public Const Id As String = "double"

    Public Shared Function Result(o As Object) As Result
        Return New Result(Nothing, o) With {.TypeId = Id}
    End Function
End Class

Public NotInheritable Class StringType
    Public Const Id As String = "string"

    Public Shared Function Result(o As Object) As Result
        Return New Result(Nothing, o) With {.TypeId = Id}
    End Function
End Class

Public NotInheritable Class BooleanType
    Public Const Id As String = "boolean"

    Public Shared Function Result(o As Object) As Result
        Return New Result(Nothing, o) With {.TypeId = Id}
    End Function
End Class

Public NotInheritable Class ObjectType
    Public Const Id As String = "object"

    Public Shared Function Result(o As Object) As Result
        Return New Result(o) With {.TypeId = Id}
    End Function
End Class

Public NotInheritable Class ArrayType
    Public Const Id As String = "array"

    Public Shared Function Result(o As Object) As Result
        Return New Result(o) With {.TypeId = Id}
    End Function
End Class

''' <summary>The type of "no result": what a chain starts from, and what a plain call answers.</summary>
Public NotInheritable Class EmptyType
    Public Const Id As String = "empty"

    Public Shared Function Result() As Result
        Return New Result() With {.TypeId = Id}
    End Function
End Class

''' <summary>Stands for the element's own subject, handed on unchanged.</summary>
Public NotInheritable Class SubjectType
    Public Const Id As String = "subject"
End Class

''' <summary>Where a chain ends and another may begin.</summary>
Public NotInheritable Class EndPointType
    Public Const Id As String = "endpoint"
End Class
