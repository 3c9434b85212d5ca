// Stand-in for CefSharp / CefSharp.WinForms (the Chromium browser host): a plain stand-in. It loads the page text,
// keeps the JavaScript objects registered for the page and records the scripts sent to it; callbacks run as tasks.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace CefSharp
{
    public enum CefState { Default, Enabled, Disabled }
    [Flags] public enum DragOperationsMask : uint { None = 0, Copy = 1, Link = 2, Generic = 4, Private = 8, Move = 16, Delete = 32, Every = uint.MaxValue }
    public class JavascriptResponse { public bool Success { get; set; } public string Message { get; set; } public object Result { get; set; } }
    public interface IJavascriptCallback : IDisposable
    {
        bool CanExecute { get; }
        Task<JavascriptResponse> ExecuteAsync(params object[] parms);
    }
    public interface IBrowser { IBrowserHost GetHost(); }
    public interface IBrowserHost { void SetFocus(bool focus); }
    class Browser : IBrowser, IBrowserHost { public IBrowserHost GetHost() => this; public void SetFocus(bool focus) { } }
    public interface IFrame { }
    public interface IWebBrowser { string Address { get; } void Load(string url); }
    public interface IDragData { bool IsFile { get; } IList<string> FileNames { get; } string LinkUrl { get; } }
    public class DraggableRegion { }
    public interface IDragHandler
    {
        bool OnDragEnter(IWebBrowser browserControl, IBrowser browser, IDragData dragData, DragOperationsMask mask);
        void OnDraggableRegionsChanged(IWebBrowser browserControl, IBrowser browser, IList<DraggableRegion> regions);
    }
    public interface IRequestHandler { }
    public class IsBrowserInitializedChangedEventArgs : EventArgs { public IsBrowserInitializedChangedEventArgs(bool v) { IsBrowserInitialized = v; } public bool IsBrowserInitialized { get; } }
    public class BrowserSettings { public CefState UniversalAccessFromFileUrls { get; set; } public CefState FileAccessFromFileUrls { get; set; } public CefState WebSecurity { get; set; } public CefState Javascript { get; set; } }
    public class CefSettings
    {
        public string CachePath { get; set; }
        public string LogFile { get; set; }
        public int RemoteDebuggingPort { get; set; }
        public Dictionary<string, string> CefCommandLineArgs { get; } = new Dictionary<string, string>();
        public void DisableGpuAcceleration() => CefCommandLineArgs["disable-gpu"] = "1";
    }
    public class CefCustomScheme { public string SchemeName { get; set; } public object SchemeHandlerFactory { get; set; } }
    public static class CefSharpSettings { public static bool LegacyJavascriptBindingEnabled { get; set; } }
    public static class Cef
    {
        public static bool IsInitialized { get; private set; }
        public static bool Initialize(CefSettings settings) => IsInitialized = true;
        public static bool Initialize(CefSettings settings, bool performDependencyCheck, object browserProcessHandler) => Initialize(settings);
        public static void Shutdown() => IsInitialized = false;
    }
    public static class WebBrowserExtensions
    {
        public static void ExecuteScriptAsync(this IWebBrowser b, string script) => (b as WinForms.ChromiumWebBrowser)?.Scripts.Add(script);
        public static void Reload(this IWebBrowser b) => b.Load(b.Address);
    }
}

namespace CefSharp.WinForms
{
    public class ChromiumWebBrowser : Control, IWebBrowser
    {
        public ChromiumWebBrowser(string address) { Load(address); }
        public string Address { get; private set; }
        public string PageText { get; private set; }
        public BrowserSettings BrowserSettings { get; set; } = new BrowserSettings();
        public IDragHandler DragHandler { get; set; }
        public IRequestHandler RequestHandler { get; set; }
        public bool IsBrowserInitialized { get; private set; }
        public Dictionary<string, object> JsObjects { get; } = new Dictionary<string, object>();
        public List<string> Scripts { get; } = new List<string>();
        public void Load(string url)
        {
            Address = url;
            var path = url != null && url.StartsWith("file:") ? new Uri(url).LocalPath : url;
            PageText = path != null && File.Exists(path) ? File.ReadAllText(path) : url;
        }
        // The page's browser exists once the control is initialised.
        public IBrowser GetBrowser() => IsBrowserInitialized ? new Browser() : null;
        public IBrowserHost GetBrowserHost() => GetBrowser()?.GetHost();
        public void RegisterJsObject(string name, object obj) => JsObjects[name] = obj;
        public void RegisterJsObject(string name, object obj, object options) => JsObjects[name] = obj;
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); IsBrowserInitialized = true; IsBrowserInitializedChanged?.Invoke(this, new IsBrowserInitializedChangedEventArgs(true)); }
        public event EventHandler<IsBrowserInitializedChangedEventArgs> IsBrowserInitializedChanged;
    }
}
