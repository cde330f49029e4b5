' Adds a "Select" step to the script language for two subjects, Photoshop path items and
' selections, by registering one action for each. InitializeMetadata builds the actions and their
' declared parameters. At run time, each action's CanHandle checks whether the previous step's
' result matches its subject type, and Execute then does the work. Both Execute methods call
' Select on the previous step's object through late binding and pass that same result on, so a
' script can keep working on the object it just selected.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition


''' <summary>
''' The MEF Export attribute lets a composition container find this class under the IElementResolver
''' contract.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SelectResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        
	
        ' The path item action declares no parameters, so it goes into _actions with nothing
        ' added.
        Dim pathitem_select As New action_pathitem_select(ResolverActionAttributes.None)
            
	_actions.Add(pathitem_select)
    
	
        Dim selection_select As New action_selection_select(ResolverActionAttributes.None)
            
            ' The parameters are added in the order Region, Type, Feather, AntiAlias, and Execute
            ' reads them by position as param1 to param4, so reordering these Add calls would send
            ' values to the wrong Select argument.
            Dim Region As New ElementResolverParameter("Region", ObjectType.Id, False)
        
	selection_select.Add(Region)
        
            Dim Type As New ElementResolverParameter("Type", ObjectType.Id, False)
        
	selection_select.Add(Type)
        
            Dim Feather As New ElementResolverParameter("Feather", ObjectType.Id, False)
        
	selection_select.Add(Feather)
        
            Dim AntiAlias As New ElementResolverParameter("AntiAlias", ObjectType.Id, False)
        
	selection_select.Add(AntiAlias)
        
	_actions.Add(selection_select)
    
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Select"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A comma-joined list of both subject types this resolver accepts, one for each action
            ' registered above.
            Return PhotoshopPathItemType.Id + "," + PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.select"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "select"
        End Get
    End Property
    
    Public Class action_pathitem_select
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, EmptyType.Id)
            
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                            ByVal scope As Scope, _
                                            ByVal context As ElementContext, _
                                            ByVal accessor As ElementAccessor) _
                                            As Boolean
            ' Matches by exact TypeId string equality on the previous step's result; any other
            ' type, a selection included, gets False here.
            If accessor.prev.result.TypeId = PhotoshopPathItemType.Id Then
                
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, _
                                        ByVal scope As common.Scope, _
                                        ByVal context As common.ElementContext, _
                                        ByVal accessor As common.ElementAccessor) _
                                        As Object

            ' Obj is typed Object, so o.Select() is late bound and resolved at run time against
            ' whatever object the path item result wraps.
            Dim o As Object = accessor.prev.result.Obj

            o.Select()
            
            ' The incoming result is passed on unchanged rather than rebuilt, so the next step in
            ' the chain still sees the path item.
            accessor.result = accessor.prev.result
            
            accessor.resolved = True
            
            Return accessor.result
        End Function
    End Class
    
    Public Class action_selection_select
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
            
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                            ByVal scope As Scope, _
                                            ByVal context As ElementContext, _
                                            ByVal accessor As ElementAccessor) _
                                            As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, _
                                        ByVal scope As common.Scope, _
                                        ByVal context As common.ElementContext, _
                                        ByVal accessor As common.ElementAccessor) _
                                        As Object

' The parameter count picks the Select overload: one argument gives Select(Region), two adds Type,
' three adds Feather and four adds AntiAlias, and the first matching count wins. If none of these
' counts holds, Select is not called, yet the previous result is still passed on and marked
' resolved.
If accessor.Has1Params Then            
            Dim Region = accessor.param1
            ' A Region that comes from an earlier step arrives as a Result wrapper and is
            ' unwrapped to its AnyVal; any other value goes to Select as it stands.
            If TypeOf(Region) Is Result Then
                Region = CType(Region, Result).AnyVal
            End If
            
            Dim o As Object = accessor.prev.result.Obj

            o.Select(Region)
            
Else If accessor.Has2Params Then            
            Dim Region = accessor.param1
            If TypeOf(Region) Is Result Then
                Region = CType(Region, Result).AnyVal
            End If
            

            ' Int32.Parse throws FormatException when the Type text is not a whole number, such as
            ' "1.5", so Select is never reached.
            Dim Type As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            
            Dim o As Object = accessor.prev.result.Obj

            o.Select(Region, Int32.Parse(Type))
            
Else If accessor.Has3Params Then            
            Dim Region = accessor.param1
            If TypeOf(Region) Is Result Then
                Region = CType(Region, Result).AnyVal
            End If
            

            Dim Type As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            

            Dim Feather As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            
            Dim o As Object = accessor.prev.result.Obj

            ' Double.Parse uses the invariant culture, so a feather of 1.5 is written "1.5" on
            ' every machine.
            o.Select(Region, Int32.Parse(Type), Double.Parse(Feather, CultureInfo.InvariantCulture))
            
Else If accessor.Has4Params Then            
            Dim Region = accessor.param1
            If TypeOf(Region) Is Result Then
                Region = CType(Region, Result).AnyVal
            End If
            

            Dim Type As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            

            Dim Feather As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            

            Dim AntiAlias As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            
            Dim o As Object = accessor.prev.result.Obj

            ' Boolean.Parse accepts only "True" or "False" in any letter case, with optional
            ' surrounding white space; "1" or "yes" throws FormatException before Select runs.
            o.Select(Region, Int32.Parse(Type), Double.Parse(Feather, CultureInfo.InvariantCulture), Boolean.Parse(AntiAlias))
End If            
            ' Every branch ends here, so the selection result this step received becomes its own
            ' result.
            accessor.result = accessor.prev.result
            
            accessor.resolved = True
            
            Return accessor.result
        End Function
    End Class
End Class
