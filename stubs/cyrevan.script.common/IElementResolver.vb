' Stand-in for the scripting host's SDK (cyrevan.script.common): not the host's own code.

''' <summary>
''' A named element of a script chain. The host takes the resolver whose Name matches and whose
''' comma-separated SubjectTypeIds holds the TypeId of the previous result.
''' </summary>
Public Interface IElementResolver
    ReadOnly Property Name As String
    ReadOnly Property TypeId As String
    ReadOnly Property SubjectTypeIds As String
    ReadOnly Property ResultTypeIds As String
    ReadOnly Property ImageKeys As String
    ''' <summary>The actions the host tries in order; it runs the first whose CanHandle answers True.</summary>
    ReadOnly Property Actions As IList(Of IElementResolverAction)
End Interface

Public Interface IElementResolverAction
    ReadOnly Property SubjectTypeId As String
    Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
    Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
End Interface

''' <summary>Passed through to the actions; the resolvers never read it.</summary>
Public Class Scope
End Class

''' <summary>Passed through to the actions; the resolvers never read it.</summary>
Public Class ElementContext
End Class
