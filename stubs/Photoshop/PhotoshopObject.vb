' Stand-in for Photoshop's COM server: not Photoshop. A plain property bag that records what
' the resolvers ask of it, so that they can run where no Photoshop is installed.
Imports System.Dynamic

''' <summary>
''' Any object of the stand-in. A set stores the value; a read of a stored value answers it; any
''' other member is a call: it is recorded and answers a child object kept under its name.
''' Every object is also a collection: Add, Item (1-based, or by Name), Count, RemoveAll, For Each.
''' </summary>
Public Class PhotoshopObject
    Inherits DynamicObject
    Implements IEnumerable

    ''' <summary>Every set and call made on any object, in order, e.g. "ActiveDocument.ResizeImage(800, 600)".</summary>
    Public Shared ReadOnly Recorded As New List(Of RecordedCall)

    Private ReadOnly m_path As String
    Private m_values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private m_children As New Dictionary(Of String, PhotoshopObject)(StringComparer.OrdinalIgnoreCase)
    Private m_items As New List(Of PhotoshopObject)

    Public Sub New(path As String)
        m_path = path
    End Sub

    ''' <summary>Makes this object share the state of another (all applications share one).</summary>
    Protected Sub ShareStateOf(other As PhotoshopObject)
        m_values = other.m_values
        m_children = other.m_children
        m_items = other.m_items
    End Sub

    Public Overrides Function TrySetMember(binder As SetMemberBinder, value As Object) As Boolean
        m_values(binder.Name) = value
        Recorded.Add(New RecordedCall(m_path, binder.Name, {value}, True))
        Return True
    End Function

    ''' <summary>VB's late binder sends every read and call here.</summary>
    Public Overrides Function TryInvokeMember(binder As InvokeMemberBinder, args() As Object, ByRef result As Object) As Boolean
        Dim name = binder.Name
        If args.Length = 0 AndAlso m_values.ContainsKey(name) Then
            result = m_values(name)
            Return True
        End If
        Select Case name.ToLowerInvariant()
            Case "count"
                If args.Length = 0 Then
                    result = m_items.Count
                    Return True
                End If
            Case "item"
                If args.Length = 1 Then
                    result = Item(args(0))
                    Return True
                End If
        End Select
        Recorded.Add(New RecordedCall(m_path, name, args, False))
        Select Case name.ToLowerInvariant()
            Case "add"
                result = New PhotoshopObject(m_path & ".Item(" & (m_items.Count + 1) & ")")
                m_items.Add(result)
            Case "removeall"
                m_items.Clear()
                result = Nothing
            Case Else
                If Not m_children.ContainsKey(name) Then m_children(name) = New PhotoshopObject(If(m_path = "", name, m_path & "." & name))
                result = m_children(name)
        End Select
        Return True
    End Function

    Private Function Item(key As Object) As Object
        If TypeOf key Is String AndAlso Not IsNumeric(key) Then
            Return m_items.Find(Function(o) o.m_values.ContainsKey("Name") AndAlso String.Equals(CStr(o.m_values("Name")), key, StringComparison.OrdinalIgnoreCase))
        End If
        Return m_items(CInt(key) - 1)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_items.ToList().GetEnumerator()
    End Function

    Public Overrides Function ToString() As String
        Return If(m_path = "", "Application", m_path)
    End Function
End Class

''' <summary>One set or call that an object of the stand-in received.</summary>
Public Class RecordedCall
    Public ReadOnly Receiver As String
    Public ReadOnly Name As String
    Public ReadOnly Args As Object()
    Public ReadOnly IsSet As Boolean

    Public Sub New(receiver As String, name As String, args As Object(), isSet As Boolean)
        Me.Receiver = receiver
        Me.Name = name
        Me.Args = args
        Me.IsSet = isSet
    End Sub

    Public Overrides Function ToString() As String
        Dim member = If(Receiver = "", Name, Receiver & "." & Name)
        If IsSet Then Return member & " = " & Convert.ToString(Args(0), Globalization.CultureInfo.InvariantCulture)
        Return member & "(" & String.Join(", ", Args.Select(Function(a) Convert.ToString(a, Globalization.CultureInfo.InvariantCulture))) & ")"
    End Function
End Class
