// Stand-in for the ActiveX WebBrowser wrapper AxSHDocVw.AxWebBrowser (COM): the called members over WinForms' WebBrowser.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxSHDocVw
{
	public class DWebBrowserEvents2_DocumentCompleteEvent
	{
		public object pDisp;
		public object uRL;
		public DWebBrowserEvents2_DocumentCompleteEvent(object pDisp, object uRL) { this.pDisp = pDisp; this.uRL = uRL; }
	}

	public delegate void DWebBrowserEvents2_DocumentCompleteEventHandler(object sender, DWebBrowserEvents2_DocumentCompleteEvent e);

	public class AxWebBrowser : WebBrowser, ISupportInitialize
	{
		public new event DWebBrowserEvents2_DocumentCompleteEventHandler DocumentComplete;

		public AxWebBrowser()
		{
			base.DocumentCompleted += (s, e) => { if (DocumentComplete != null) DocumentComplete(this, new DWebBrowserEvents2_DocumentCompleteEvent(null, e.Url.ToString())); };
		}

		/// <summary>The saved ActiveX state; the WinForms browser keeps none.</summary>
		[Browsable(false)]
		public AxHost.State OcxState { get; set; }

		public void Navigate2(ref object url, ref object flags, ref object targetFrameName, ref object postData, ref object headers)
		{
			Navigate(Convert.ToString(url));
		}

		public void BeginInit() {}
		public void EndInit() {}
	}
}
