using System;
using System.Collections;
using System.Globalization;
using System.Text;

namespace BRIRENEX.WebPlanner
{
	/// <summary>The start and end of one occurrence of an event.</summary>
	[Serializable()]
	public class SEDate
	{
		private DateTime _startDate;
		private DateTime _endDate;

		public SEDate(DateTime startDate, DateTime endDate)
		{
			_startDate = startDate;
			_endDate = endDate;
		}

		public DateTime StartDate {get{return _startDate;} set{_startDate = value;}}
		public DateTime EndDate {get{return _endDate;} set{_endDate = value;}}
	}

	/// <summary>
	/// Expands an event's recurrency into its occurrences. The recurrency is a vCalendar 1.0 rule
	/// ("D1 #10", "W2 MO WE 20071231T000000", "MD1 15 #0", "YM1 #5"; #0 repeats without end), followed by
	/// ";#EXDATES:start/end,start/end" for the occurrences that were moved or deleted. An empty
	/// recurrency gives the event's own times.
	/// </summary>
	public class PlanRecurr
	{
		private const string ExDatesTag = ";#EXDATES:";
		private static readonly string[] DayCodes = {"SU", "MO", "TU", "WE", "TH", "FR", "SA"};

		private DateTime _startTime;
		private DateTime _endTime;
		private DateTime _timeSpan = DateTime.MaxValue;
		private ArrayList _dates = new ArrayList();
		private ArrayList _exDates = new ArrayList();
		private bool _unbounded;

		/// <summary>The start of the first occurrence.</summary>
		public DateTime StartTime {get{return _startTime;} set{_startTime = value;}}

		/// <summary>The end of the first occurrence.</summary>
		public DateTime EndTime {get{return _endTime;} set{_endTime = value;}}

		/// <summary>No occurrence starting after this moment is generated.</summary>
		public DateTime TimeSpan {get{return _timeSpan;} set{_timeSpan = value;}}

		/// <summary>The occurrences of the last Generate, without the exception dates.</summary>
		public ArrayList Dates {get{return _dates;}}

		/// <summary>The exception dates of the last Generate or ParseExDates.</summary>
		public ArrayList ExDates {get{return _exDates;}}

		/// <summary>The start of the first generated occurrence.</summary>
		public DateTime MinTime {get{return _dates.Count > 0 ? ((SEDate)_dates[0]).StartDate : _startTime;}}

		/// <summary>The end of the last generated occurrence.</summary>
		public DateTime MaxTime {get{return _unbounded ? DateTime.MaxValue.Date : _dates.Count > 0 ? ((SEDate)_dates[_dates.Count - 1]).EndDate : _endTime;}}

		/// <summary>Reads the exception dates of a recurrency.</summary>
		public void ParseExDates(string recurrency)
		{
			_exDates.Clear();
			int i = recurrency == null ? -1 : recurrency.IndexOf(ExDatesTag);
			if (i < 0)
				return;
			foreach (string pair in recurrency.Substring(i + ExDatesTag.Length).Split(','))
			{
				string[] se = pair.Trim().Split('/');
				if (se.Length == 2 && se[0].Length >= 15 && se[1].Length >= 15)
					_exDates.Add(new SEDate(DateUtil.IsoToDateTime(se[0]), DateUtil.IsoToDateTime(se[1])));
			}
		}

		/// <summary>The recurrency with its exception dates replaced by ExDates.</summary>
		public string UpdateExDates(string recurrency)
		{
			int i = recurrency.IndexOf(ExDatesTag);
			string rule = i < 0 ? recurrency : recurrency.Substring(0, i);
			if (_exDates.Count == 0)
				return rule;
			StringBuilder sb = new StringBuilder(rule).Append(ExDatesTag);
			for (int n = 0; n < _exDates.Count; n++)
			{
				SEDate d = (SEDate)_exDates[n];
				if (n > 0) sb.Append(',');
				sb.Append(DateUtil.DateTimeToIso(d.StartDate)).Append('/').Append(DateUtil.DateTimeToIso(d.EndDate));
			}
			return sb.ToString();
		}

		/// <summary>Fills Dates with the occurrences of the recurrency.</summary>
		public void Generate(string recurrency)
		{
			_dates.Clear();
			_unbounded = false;
			ParseExDates(recurrency);
			string rule = recurrency == null ? string.Empty : recurrency;
			int x = rule.IndexOf(ExDatesTag);
			if (x >= 0) rule = rule.Substring(0, x);
			rule = rule.Trim().ToUpperInvariant();
			if (rule.Length == 0)
			{
				_dates.Add(new SEDate(_startTime, _endTime));
				return;
			}

			string[] parts = rule.Split(new char[] {' '}, StringSplitOptions.RemoveEmptyEntries);
			string head = parts[0];
			int p = 0;
			while (p < head.Length && char.IsLetter(head[p])) p++;
			string freq = head.Substring(0, p);
			int interval = p < head.Length ? int.Parse(head.Substring(p)) : 1;
			if (interval < 1) interval = 1;

			int count = 2;   // vCalendar's default duration
			DateTime until = DateTime.MaxValue;
			ArrayList days = new ArrayList();
			for (int n = 1; n < parts.Length; n++)
			{
				string s = parts[n];
				if (s[0] == '#') count = int.Parse(s.Substring(1));
				else if (s.Length >= 15 && char.IsDigit(s[0])) { until = DateUtil.IsoToDateTime(s); count = 0; }
				else if (Array.IndexOf(DayCodes, s) >= 0) days.Add((DayOfWeek)Array.IndexOf(DayCodes, s));
				else if (char.IsDigit(s[0])) days.Add(int.Parse(s));
			}

			System.TimeSpan length = _endTime - _startTime;
			DateTime last = _timeSpan < until ? _timeSpan : until;
			_unbounded = count == 0 && until == DateTime.MaxValue;
			if (_unbounded && last == DateTime.MaxValue)
				last = _startTime;   // a series without end: the first occurrence, and MaxTime without bound
			int made = 0;
			for (int period = 0; ; period++)
			{
				DateTime periodStart;
				ArrayList starts = new ArrayList();
				switch (freq)
				{
					case "D":
						periodStart = _startTime.AddDays(period * interval);
						starts.Add(periodStart);
						break;
					case "W":
						periodStart = _startTime.Date.AddDays(-(int)_startTime.DayOfWeek + 7 * period * interval) + _startTime.TimeOfDay;
						if (days.Count == 0) starts.Add(periodStart.AddDays((int)_startTime.DayOfWeek));
						for (int d = 0; d < 7; d++)
							if (days.Contains((DayOfWeek)d)) starts.Add(periodStart.AddDays(d));
						break;
					case "MD":
						periodStart = _startTime.AddMonths(period * interval);
						if (days.Count == 0) starts.Add(periodStart);
						foreach (object d in days)
							if (d is int && (int)d <= DateTime.DaysInMonth(periodStart.Year, periodStart.Month))
								starts.Add(new DateTime(periodStart.Year, periodStart.Month, (int)d) + _startTime.TimeOfDay);
						break;
					case "YM":
					case "YD":
						periodStart = _startTime.AddYears(period * interval);
						starts.Add(periodStart);
						break;
					default:
						throw new FormatException("Unknown recurrency rule '" + rule + "'.");
				}
				if (periodStart > last)
					return;
				foreach (DateTime start in starts)
				{
					if (start < _startTime || start > last)
						continue;
					if (count > 0 && made >= count)
						return;
					made++;
					if (!IsException(start))
						_dates.Add(new SEDate(start, start + length));
				}
				if (count > 0 && made >= count)
					return;
			}
		}

		private bool IsException(DateTime start)
		{
			foreach (SEDate d in _exDates)
				if (d.StartDate == start)
					return true;
			return false;
		}
	}
}
