' Adds a "SelectiveColor" step that makes a selective color call on a Photoshop art layer.
' InitializeMetadata registers one art layer action with ten declared parameters. Execute reads
' the ten script arguments by position, passes each one through ScriptUtils.UndoubleQuotes, and
' calls SelectiveColor on the layer object through late binding. The step returns an empty result,
' so the art layer is not passed on to a following step.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition


''' <summary>
''' Exported under IElementResolver so a MEF container picks it up with the other resolvers.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SelectiveColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        
	
        Dim artlayer_selectivecolor As New action_artlayer_selectivecolor(ResolverActionAttributes.None)
            
            ' SelectionMethod is the only parameter typed as PhotoshopPsAdjustmentReferenceType;
            ' the nine color ranges after it are all declared as ObjectType.
            Dim SelectionMethod As New ElementResolverParameter("SelectionMethod", PhotoshopPsAdjustmentReferenceType.Id, False)
        
	artlayer_selectivecolor.Add(SelectionMethod)
        
            ' Execute maps this Add order, SelectionMethod then Reds through Blacks, to param1
            ' through param10, so moving a line swaps which color range gets which value.
            Dim Reds As New ElementResolverParameter("Reds", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Reds)
        
            Dim Yellows As New ElementResolverParameter("Yellows", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Yellows)
        
            Dim Greens As New ElementResolverParameter("Greens", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Greens)
        
            Dim Cyans As New ElementResolverParameter("Cyans", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Cyans)
        
            Dim Blues As New ElementResolverParameter("Blues", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Blues)
        
            Dim Magentas As New ElementResolverParameter("Magentas", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Magentas)
        
            Dim Whites As New ElementResolverParameter("Whites", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Whites)
        
            Dim Neutrals As New ElementResolverParameter("Neutrals", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Neutrals)
        
            Dim Blacks As New ElementResolverParameter("Blacks", ObjectType.Id, False)
        
	artlayer_selectivecolor.Add(Blacks)
        
	_actions.Add(artlayer_selectivecolor)
    
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "SelectiveColor"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.selectivecolor"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "selectivecolor"
        End Get
    End Property
    
    Public Class action_artlayer_selectivecolor
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
            
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
                                            ByVal scope As Scope, _
                                            ByVal context As ElementContext, _
                                            ByVal accessor As ElementAccessor) _
                                            As Boolean
            ' Accepts the previous result only when its TypeId equals the art layer id; every
            ' other type returns False.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, _
                                        ByVal scope As common.Scope, _
                                        ByVal context As common.ElementContext, _
                                        ByVal accessor As common.ElementAccessor) _
                                        As Object

            ' Every argument, SelectionMethod included, reaches SelectiveColor as a string, with
            ' no parsing to numbers here, unlike SelectResolver. There is no branching on
            ' parameter count, so all ten params are read on every call.
            Dim SelectionMethod As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            

            Dim Reds As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            

            Dim Yellows As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            

            Dim Greens As String = ScriptUtils.UndoubleQuotes(accessor.param4)
            

            Dim Cyans As String = ScriptUtils.UndoubleQuotes(accessor.param5)
            

            Dim Blues As String = ScriptUtils.UndoubleQuotes(accessor.param6)
            

            Dim Magentas As String = ScriptUtils.UndoubleQuotes(accessor.param7)
            

            Dim Whites As String = ScriptUtils.UndoubleQuotes(accessor.param8)
            

            Dim Neutrals As String = ScriptUtils.UndoubleQuotes(accessor.param9)
            

            Dim Blacks As String = ScriptUtils.UndoubleQuotes(accessor.param10)
            

            ' Because o is Object, SelectiveColor is bound at run time, by name and argument
            ' count, to whatever object the art layer result wraps.
            Dim o As Object = accessor.prev.result.Obj

            o.SelectiveColor(SelectionMethod, Reds, Yellows, Greens, Cyans, Blues, Magentas, Whites, Neutrals, Blacks)
            
            ' EmptyType.Result() replaces the art layer as the step's result, matching the
            ' EmptyType.Id declared both for the action and in ResultTypeIds.
            accessor.result = EmptyType.Result()
            
            accessor.resolved = True
            
            Return accessor.result
        End Function
    End Class
End Class
