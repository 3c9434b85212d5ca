using System.Web.UI;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// <para>Provides an entry point for rendering a WebPlanner as a client-side calendar as defined in
	/// <see href="http://www.imc.org/pdi/vcal-10.doc ">IMC vCalendar</see>.</para>
	/// </summary>

	internal class vCalendar
	{

		/// <overloads>
		/// <para>Renders all or a specific <see cref="PlannerEvent"/> as a vCal.</para>
		/// </overloads>

		/// <summary>
		/// <para>Renders the <see cref="PlannerEvent"/> as a vCal.</para>
		/// </summary>
		///<param name="pe" type="BRIRENEX.WebPlanner.PlannerEvent">
		///<para>Specific <see cref="PlannerEvent"/> being added to the client-side calendar.</para>
		///</param>
		///<param name="Page" type="System.Web.UI.Page">
		///<para>The <see cref="System.Web.UI.Page">Web Page</see> in which the client-side calendar will appear.</para>
		///</param>

		public static void GeneratevCalendarFile(PlannerEvent pe, Page Page)
		{
			if (Page != null)
			{
				// Headers and any buffered output are cleared first so that only calendar text
				// reaches the client.
				Page.Response.ClearHeaders();
				Page.Response.ContentType = "text/x-vcalendar";
				Page.Response.Clear();
				// The attachment disposition makes the browser save or open webplanner.vcs instead
				// of showing it.
				Page.Response.AddHeader("content-disposition", "attachment; filename=webplanner.vcs"); 
				
				Page.Response.Write("BEGIN:VCALENDAR\n");
				Page.Response.Write("VERSION:1.0\n");
					
				// Start and end times are written in ISO form as DateUtil produces it. Caption and
				// Notes are written quoted-printable encoded under the quoted-printable label.
				GeneratevCalEvent(Page, DateUtil.DateTimeToIso(pe.StartTime), DateUtil.DateTimeToIso(pe.EndTime), pe.Caption.Text, pe.Notes);
					
				Page.Response.Write("END:VCALENDAR\n");
				// Response.End stops the page, so no page markup is appended to the file; in
				// ASP.NET it ends the request by throwing ThreadAbortException.
				Page.Response.End();
			}
		}

		/// <summary>
		/// <para>Renders all the <see cref="PlannerEvent"/> objects as a vCal.</para>
		/// </summary>
		///<param name="items" type="BRIRENEX.WebPlanner.PlannerEventCollection">
		///<para>All <see cref="PlannerEvent"/> objects being added to the client-side calendar.</para>
		///</param>
		///<param name="Page" type="System.Web.UI.Page">
		///<para>The <see cref="System.Web.UI.Page">Web Page</see> in which the client-side calendar will appear.</para>
		///</param>

		public static void GeneratevCalendarFileAllEvents(PlannerEventCollection items, Page Page)
		{
			if (Page != null)
			{
				Page.Response.ClearHeaders();
				Page.Response.ContentType = "text/x-vcalendar";
				Page.Response.Clear();				
				Page.Response.AddHeader("content-disposition", "attachment; filename=webplanner.vcs"); 
				
				Page.Response.Write("BEGIN:VCALENDAR\n");
				Page.Response.Write("VERSION:1.0\n");
					
				// An empty collection still produces a valid calendar with no events.
				foreach (PlannerEvent item in items)
				{
					GeneratevCalEvent(Page, DateUtil.DateTimeToIso(item.StartTime), DateUtil.DateTimeToIso(item.EndTime), item.Caption.Text, item.Notes);
				}
					
				Page.Response.Write("END:VCALENDAR\n");
				Page.Response.End();
			}
		}

		/// <summary>
		/// <para>Renders a vCal fragment specific to a <see cref="PlannerEvent"/>.</para>
		/// </summary>
		///<param name="Page" type="System.Web.UI.Page">
		///<para>The <see cref="System.Web.UI.Page"/> in which the client-side calendar will appear.</para>
		///</param>
		///<param name="starttime">
		///<para>The start time of the <see cref="PlannerEvent"/>.</para>
		///</param>
		///<param name="endtime">
		///<para>The end time of the <see cref="PlannerEvent"/>.</para>
		///</param>
		///<param name="subject">
		///<para>The caption of the <see cref="PlannerEvent"/>.</para>
		///</param>
		///<param name="body">
		///<para>The notes of the <see cref="PlannerEvent"/>.</para>
		///</param>

		private static void GeneratevCalEvent(Page Page, string starttime, string endtime, string subject, string body)
		{
			Page.Response.Write("BEGIN:VEVENT\n");
			Page.Response.Write("DTSTART:"+starttime+"\n");
			Page.Response.Write("DTEND:"+endtime+"\n");
			Page.Response.Write("SUMMARY;ENCODING=QUOTED-PRINTABLE:"+EncodeQuotedPrintable(subject)+"\n");
			// "=0D=0A" is a quoted-printable CRLF, ending the description text with a line break.
			Page.Response.Write("DESCRIPTION;ENCODING=QUOTED-PRINTABLE:"+EncodeQuotedPrintable(body)+"=0D=0A\n");
			// Every event is exported with the same fixed priority of 3.
			Page.Response.Write("PRIORITY:3\n");
			Page.Response.Write("END:VEVENT\n");
		}

		private static string EncodeQuotedPrintable(string text)
		{
			if (text == null)
				return string.Empty;
			System.Text.StringBuilder sb = new System.Text.StringBuilder(text.Length);
			foreach (char c in text)
			{
				if (c == '=' || c < ' ' || c == '\x7f')
					sb.Append('=').Append(((int)c).ToString("X2"));
				else
					sb.Append(c);
			}
			return sb.ToString();
		}
	}
}
