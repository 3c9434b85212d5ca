using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;
using Xunit;

namespace LorraTiaResultsFramework.Tests
{
    /// <summary>A plug-in as the program loads them: it passes each saved record on to its subscribers.</summary>
    [IntegrationName("SavedRecordRelay"), Revision("1.0.0.0")]
    public class SavedRecordRelay : IntegrationController
    {
        [Subscribeable("RecordSaved")]
        public event IntegrationMeta.IntegrationSubscriptionEvent recordSaved;

        public override void OnRecordSaved(RecordSavedEventArgs args)
        {
            recordSaved?.Invoke(args);
        }

        public override IntegrationGlobalConfigurationSettings getGlobalConfiguration()
        {
            return null;
        }
    }

    [IntegrationName("Unversioned")]
    public class UnversionedIntegration : SavedRecordRelay
    {
    }

    public class IntegrationTests
    {
        [Fact]
        public void SubscribersHearOfASavedRecordUntilTheyUnsubscribe()
        {
            var heard = new List<string>();
            IntegrationMeta.IntegrationSubscriptionEvent handler = args => heard.Add(((RecordSavedEventArgs)args).table);
            Assert.NotNull(ApiFixture.Api);
            IntegrationMeta.loadClass(typeof(SavedRecordRelay));

            IntegrationMeta.subscribeToEvent("RecordSaved", "SavedRecordRelay", handler);
            IntegrationMeta.raiseRecordSaved("SavedRecordRelay", new RecordSavedEventArgs { table = "results_activities" });
            IntegrationMeta.unsubscribeFromEvent("RecordSaved", "SavedRecordRelay", handler);
            IntegrationMeta.raiseRecordSaved("SavedRecordRelay", new RecordSavedEventArgs { table = "results_contacts" });

            Assert.Equal(new[] { "results_activities" }, heard);
        }

        [Fact]
        public void AnIntegrationWithoutRevisionIsNotLoaded()
        {
            Assert.NotNull(ApiFixture.Api);
            Assert.Throws<UnexpectedException>(() => IntegrationMeta.loadClass(typeof(UnversionedIntegration)));
            Assert.False(IntegrationMeta.hasIntegration("Unversioned"));
        }
    }
}
