// Stand-in for the VSTO runtime (Microsoft.Office.Tools.*) that loads an Outlook add-in. The runtime is part of the host,
// so this is a plain stand-in: Start hands the add-in the host's Outlook and raises Startup, as the runtime does when
// Outlook loads the add-in; the ribbon object is asked for as Office asks for it.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Microsoft.Office.Core;

namespace Microsoft.Office.Tools.Ribbon
{
    public class RibbonFactory { }
    public abstract class RibbonCollectionBase
    {
        protected RibbonCollectionBase(RibbonFactory factory) { }
        /// <summary>The ribbons of one window; the stand-in holds no designer ribbons, so every window shares this collection.</summary>
        protected T GetRibbonContextCollection<T>(object window) where T : RibbonCollectionBase => (T)this;
    }
}

namespace Microsoft.Office.Tools.Outlook
{
    public interface IFormRegion { }
    public class Factory { public Ribbon.RibbonFactory GetRibbonFactory() => new Ribbon.RibbonFactory(); }
    public abstract class FormRegionCollectionBase : ReadOnlyCollection<IFormRegion>
    {
        protected FormRegionCollectionBase(IList<IFormRegion> list) : base(list) { }
    }

    public abstract class OutlookAddInBase
    {
        public Interop.Outlook.Application Application { get; private set; }
        public event EventHandler Startup;
        public event EventHandler Shutdown;
        /// <summary>What the runtime does when the host loads the add-in.</summary>
        public void Start(Interop.Outlook.Application application)
        {
            Application = application;
            Startup?.Invoke(this, EventArgs.Empty);
        }
        public void Stop() => Shutdown?.Invoke(this, EventArgs.Empty);
        /// <summary>Office asks the add-in for its ribbon once, before it loads any ribbon.</summary>
        public IRibbonExtensibility RequestRibbon() => CreateRibbonExtensibilityObject();
        protected virtual IRibbonExtensibility CreateRibbonExtensibilityObject() => null;
        /// <summary>The add-in has no form regions.</summary>
        public IList<IFormRegion> GetFormRegions() => new List<IFormRegion>();
        public object GetFormRegions(object window, Type collectionType) => Activator.CreateInstance(collectionType, new List<IFormRegion>());
    }
}
