Imports cyrevan.script.photoshop.resolvers
Imports cyrevan.script.common
Imports System.Resources

Namespace Global.cyrevan.script.photoshop

    ''' <summary>
    ''' Base class for the editor result types, so that all of them share this assembly's resource
    ''' manager.
    ''' </summary>
    Public MustInherit Class AbstractPhotoshopResultType
        Inherits AbstractResultType


        Public Overrides ReadOnly Property GetResourceManager As ResourceManager
            Get
                Return My.Resources.ResourceManager
            End Get
        End Property

    End Class

End Namespace
