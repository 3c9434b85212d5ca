using System.IO;
using Results;
using UpdateEndpoint.StandIn;
using Xunit;

// The online update check (Program.VersionCompare) against the update endpoint stand-in (app setting OverrideEndpoint).
public class UpdateTests
{
    [Fact]
    public void A_newer_release_on_the_update_endpoint_is_offered_and_a_critical_one_marked()
    {
        // Mono's System.Web, once an earlier test has used it, stands its web configuration in for the test host's app config
        // (where OverrideEndpoint is): the host's is put back.
        typeof(System.Configuration.ConfigurationManager).GetField("configSystem", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static)
            .SetValue(null, System.Activator.CreateInstance(typeof(System.Configuration.ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem"), true));
        var folder = Path.Combine(Path.GetTempPath(), "h22-updates");
        if (File.Exists(Path.Combine(folder, "latest.json"))) File.Delete(Path.Combine(folder, "latest.json"));
        // Refused connection: no endpoint answers, so no update is offered.
        Assert.False(Program.VersionCompare());
        using (new UpdateServer(folder, 18222))
        {
            File.WriteAllText(Path.Combine(folder, "latest.json"), "{\"Version\":\"99.0.0.0\",\"Critical\":0,\"LatestCritical\":\"0.0.0.0\"}");
            Assert.True(Program.VersionCompare());
            Assert.Equal("99.0.0.0", Program.current_version);
            File.WriteAllText(Path.Combine(folder, "latest.json"), "{\"Version\":\"99.0.0.0\",\"Critical\":1}");
            Assert.True(Program.VersionCompare());
            Assert.True(Program.criticalUpdate);
            File.Delete(Path.Combine(folder, "latest.json"));
        }
    }
}
