Imports System.IO
Imports Results
Imports UpdateEndpoint.StandIn
Imports Xunit

' The online update check (Program.VersionCompare) against the update endpoint stand-in (app setting OverrideEndpoint).
Public Class UpdateTests
    <Fact>
    Public Sub A_newer_release_on_the_update_endpoint_is_offered_and_a_critical_one_marked()
        ' Mono's System.Web, once an earlier test has used it, stands its web configuration in for the test host's app config
        ' (where OverrideEndpoint is): the host's is put back.
        GetType(System.Configuration.ConfigurationManager).GetField("configSystem", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static) _
            .SetValue(Nothing, System.Activator.CreateInstance(GetType(System.Configuration.ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True))
        Dim folder = Path.Combine(Path.GetTempPath(), "h22-updates")
        If File.Exists(Path.Combine(folder, "latest.json")) Then File.Delete(Path.Combine(folder, "latest.json"))
        ' Refused connection: no endpoint answers, so no update is offered.
        Assert.False(Program.VersionCompare())
        Using New UpdateServer(folder, 18222)
            File.WriteAllText(Path.Combine(folder, "latest.json"), "{""Version"":""99.0.0.0"",""Critical"":0,""LatestCritical"":""0.0.0.0""}")
            Assert.True(Program.VersionCompare())
            Assert.Equal("99.0.0.0", Program.current_version)
            File.WriteAllText(Path.Combine(folder, "latest.json"), "{""Version"":""99.0.0.0"",""Critical"":1}")
            Assert.True(Program.VersionCompare())
            Assert.True(Program.criticalUpdate)
            File.Delete(Path.Combine(folder, "latest.json"))
        End Using
    End Sub
End Class
