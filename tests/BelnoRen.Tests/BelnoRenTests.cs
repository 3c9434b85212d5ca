using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using BelnoRen;
using Xunit;

// The typed exceptions of 044: message, code and help link from the generated classes, the
// HRESULT factory, and the entry LogToEventLog writes to Mono's (file-backed) EventLog.
public class BelnoRenTests
{
    [Fact]
    public void ThrownExceptionCarriesItsCodeAndIsLogged()
    {
        var dir = Path.Combine(Path.GetTempPath(), "ev" + Guid.NewGuid().ToString("N"));
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" + dir);
        var e = Assert.Throws<FileAlreadyExistsException>(() => FileAlreadyExistsException.Assert(false, "report.pdf"));
        Assert.Equal("An item named 'report.pdf' already exists in the destination folder and the requested action could not be completed", e.Message);
        Assert.Equal(unchecked((int)0xA1000003), e.ErrorCode);
        Assert.Equal("http://my.belnoren.example/HResult/a1000003", e.HelpLink);
        Assert.IsAssignableFrom<INameCollisionException>(e);

        e.LogToEventLog("BelnoRen", EventLogEntryType.Warning);
        var entry = new EventLog("BelnoRen").Entries.Cast<EventLogEntry>().Single();
        Assert.Equal(EventLogEntryType.Warning, entry.EntryType);
        Assert.Equal(new[] { "report.pdf", "0x8100001c", "" }, entry.ReplacementStrings.Take(3));
    }

    [Fact]
    public void CodeFromElsewhereGivesItsTypeOrUnknown()
    {
        var known = BelnoRenException.CreateFromHResult(unchecked((int)0xE1020007), "gone");
        Assert.IsType<BelnoRen.Server.AccountNotFoundException>(known);
        Assert.Equal("gone", known.Message);
        Assert.IsType<BelnoRen.Shared.InvalidPathException>(BelnoRenException.CreateFromHResult(unchecked((int)0xE1010018), "p"));
        var unknown = BelnoRenException.CreateFromHResult(unchecked((int)0xE1990001), "odd");
        Assert.IsType<UnknownException>(unknown);
        Assert.Equal(unchecked((int)0xE1990001), unknown.ErrorCode);
    }

    [Fact]
    public void InstanceGuidIsSharedAlongTheInnerChain()
    {
        var inner = new BelnoRen.Server.AccountNotFoundException();
        var outer = new AccessDenied(new InvalidOperationException("wrap", inner));
        Assert.NotNull(inner.InstanceGuid);
        Assert.Equal(inner.InstanceGuid, outer.InstanceGuid);
        Assert.NotEqual(inner.InstanceGuid, new AccessDenied(new Exception()).InstanceGuid);
    }
}
