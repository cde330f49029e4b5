Imports cyrevan.script.common
Imports Xunit

Public Class DiscoveryTests
    ''' <summary>Job 1: composing the plug-in, as the host does, yields every resolver and result type.</summary>
    <Fact>
    Public Sub ComposingYieldsResolversWhoseActionsTakeTheirListedSubjects()
        Dim host As New example.ScriptHost()

        Assert.True(host.Resolvers.Count() > 1400)
        Assert.True(host.ResultTypes.Count() > 200)
        Assert.Contains(host.ResultTypes, Function(t) t.TypeId = "photoshop.document" AndAlso t.IsReferenceType)
        Assert.Contains(host.ResultTypes, Function(t) t.TypeId = "photoshop.psblendmode" AndAlso t.IsEnumType)
        For Each resolver In host.Resolvers
            Assert.NotEmpty(resolver.Actions)
            Dim subjects = resolver.SubjectTypeIds.Split(","c)
            For Each action In resolver.Actions
                For Each subject In action.SubjectTypeId.Split(","c)
                    Assert.True(subjects.Contains(subject), resolver.Name & " lists no subject " & subject)
                Next
            Next
        Next
    End Sub
End Class
