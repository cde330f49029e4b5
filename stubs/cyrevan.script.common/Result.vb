' Stand-in for the scripting host's SDK (cyrevan.script.common): not the host's own code.

''' <summary>
''' A typed value handed from one element of a chain to the next: a reference value in Obj, or
''' a plain value (the enum and built-in types' form), tagged with the TypeId of its type.
''' </summary>
Public Class Result
    Public Property TypeId As String
    Public Property Obj As Object
    Private ReadOnly m_value As Object

    Public Sub New()
    End Sub

    Public Sub New(obj As Object)
        Me.Obj = obj
    End Sub

    Public Sub New(obj As Object, value As Object)
        Me.Obj = obj
        m_value = value
    End Sub

    ''' <summary>The held value, or else the object.</summary>
    Public ReadOnly Property AnyVal As Object
        Get
            If m_value IsNot Nothing Then Return m_value
            Return Obj
        End Get
    End Property

    Public ReadOnly Property StrVal As String
        Get
            Return CStr(AnyVal)
        End Get
    End Property

    Public ReadOnly Property IntegerVal As Integer
        Get
            Return CInt(AnyVal)
        End Get
    End Property

    Public ReadOnly Property DoubleVal As Double
        Get
            Return Convert.ToDouble(AnyVal, Globalization.CultureInfo.InvariantCulture)
        End Get
    End Property

    Public ReadOnly Property BooleanVal As Boolean
        Get
            Return CBool(AnyVal)
        End Get
    End Property

    ''' <summary>No value and no type: what an element answers when it has nothing to give.</summary>
    Public Shared ReadOnly Property Null As Result
        Get
            Return New Result()
        End Get
    End Property

    Public Shared ReadOnly Property Empty As Result
        Get
            Return EmptyType.Result()
        End Get
    End Property
End Class

Public NotInheritable Class ScriptUtils
    ''' <summary>Strips one pair of enclosing double quotes; other text comes back as it is.</summary>
    Public Shared Function UndoubleQuotes(text As String) As String
        If text IsNot Nothing AndAlso text.Length >= 2 AndAlso text.StartsWith("""") AndAlso text.EndsWith("""") Then
            Return text.Substring(1, text.Length - 2)
        End If
        Return text
    End Function
End Class
