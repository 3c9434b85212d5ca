namespace BRIRENEX.WebPlanner
{
	using System;
  using System.Globalization;

	/// <summary>
	/// Defines methods for date and time manipulation and format.
	/// </summary>
	internal class DateUtil	
	{
		/// <summary>
		/// Constant defining the number of days in a week.
		/// </summary>
		public const int DaysPerWeek = 7;
		/// <summary>
		/// Defines the number of minutes in a day.
		/// </summary>
		public const int MinutesInaDay = 1440;

		private DateUtil()
		{
		}

		/// <summary>
		/// Gets the AM designator from the regional settings.
		/// </summary>
		public static string AMDesignator()
		{
		// Falls back to "AM" when the current culture defines no designator, as 24-hour cultures
		// often do.
		return StringUtil.ChooseNonEmpty("AM", System.Globalization.DateTimeFormatInfo.CurrentInfo.AMDesignator);
		}
		/// <summary>
		/// Gets the PM designator from the regional settings.
		/// </summary>
		public static string PMDesignator()
		{
		return StringUtil.ChooseNonEmpty("PM", System.Globalization.DateTimeFormatInfo.CurrentInfo.PMDesignator);
		}

    /// <summary>
    /// Gets DateTime as string using a given format or default ShortDateString.
    /// </summary>
    /// <param name="date">DateTime to convert.</param>
    /// <param name="dateFormat">Format to use.</param>
    public static string GetShortDateString(DateTime date, string dateFormat)
    {
      if(dateFormat==null || dateFormat.Length==0)
        return date.ToShortDateString();
      else
        return date.ToString(dateFormat);
    }
    /// <summary>
    /// Gets minutes specified as part of the day in a formatted way.
    /// </summary>
    /// <param name="minutes">Minutes in day to convert.</param>
    /// <param name="hourFormat">Hour format to use for the conversion.</param>
    /// <returns>String representation of the minutes value using the specified HourFormatType.</returns>
    public static string GetTimeString(int minutes, HourFormatType hourFormat)
    {
      TimeStrings parts = GetTimeStrings(minutes, hourFormat);
      // Example: 810 minutes in Hours24 gives "13", the culture's time separator, then "30"; a
      // designator is appended after a space only when present.
      string str = parts.Line1 + System.Globalization.DateTimeFormatInfo.CurrentInfo.TimeSeparator + 
        parts.Line2;
      if(parts.Line3.Length>0)
        str = str + " " + parts.Line3;
      return str;
    }
    /// <summary>
    /// Gets the string parts of the TimeString.
    /// </summary>
    /// <param name="minutes"></param>
    /// <param name="hourFormat"></param>
    /// <returns></returns>
    public static TimeStrings GetTimeStrings(int minutes, HourFormatType hourFormat)
    {
      // The modulo wraps a day or more, so 1500 minutes shows as 1:00; negative input gives
      // negative parts.
      int hours = (minutes / 60) % 24;
      int mins = minutes % 60;
      string ampm = string.Empty;

      switch (hourFormat) 
      {
        case HourFormatType.Hours24: 
          break;
        case HourFormatType.Hours12: 
          // Only hours past 12 are reduced, so midnight shows as 0 and noon as 12.
          if (hours > 12) 
            hours -= 12;
          break;
        // Any format without its own case gets a designator on every label, and 12:xx counts as PM
        // here.
        default: 
          if (hours < 12)
            ampm = DateUtil.AMDesignator();
          else
            ampm = DateUtil.PMDesignator();
          if (hours > 12) 
            hours -= 12;
          break;
        case HourFormatType.AMPM1: 
          // Unlike the default branch, 12:xx is labelled AM; only 13:00 and later get PM.
          if (hours <= 12)
            ampm = DateUtil.AMDesignator();
          else
            ampm = DateUtil.PMDesignator();
          if (hours > 12) 
            hours -= 12;
          break;
        case HourFormatType.AMPMOnce: 
          // The designator appears only on the whole hour, so a 9:30 label carries none.
          if (mins == 0) 
          {
            if (hours < 12)
              ampm = DateUtil.AMDesignator();
            else
              ampm = DateUtil.PMDesignator();
          }
          if (hours > 12) 
            hours -= 12;
          break;
      }     
      return new TimeStrings(hours.ToString(), String.Format("{0:00}", mins), ampm);
    }

    /// <summary>
    /// Makes sure that a day is valid for a given month and year.
    /// </summary>
    /// <param name="year"></param>
    /// <param name="month"></param>
    /// <param name="day"></param>
    /// <returns></returns>
    public static int LimitDay(int year, int month, int day) 
    {
      // February is listed as 29 so leap years pass, and the check below trims it to 28 otherwise;
      // month must be 1 to 12 or indexing throws.
      int[] daysPerMonth = new int[] {31, 29, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31};

      // Don't allow 31 days in a 30 day month
      int newDay = day;
      if (day > daysPerMonth[month - 1]) 
        newDay = daysPerMonth[month - 1];

      // Don't allow 29 days in a 28 day month
      if (month == 2 && newDay == 29 & year % 4 != 0) 
        newDay = 28;

      return newDay;
    }
    /// <summary>
    /// Makes sure that the month is valid.
    /// </summary>
    /// <param name="month"></param>
    /// <returns>An valid month.</returns>
    public static int LimitMonth(int month) 
    {
      int newMonth = month;
      
      if (newMonth > 12) 
        newMonth = 12;
      
      if (newMonth < 1) 
        newMonth = 1;

      return newMonth;
    }
    /// <summary>
    /// Makes sure that the year is valid.
    /// </summary>
    /// <param name="year">The Year to validate.</param>
    /// <returns></returns>
    public static int LimitYear(int year) 
    {
      int newYear = year;

      if (newYear > 9999) 
        newYear = 9999;

      if (newYear < 1) 
        newYear = 1;
      
      return newYear;
    }

    /// <summary>
    /// Converts a ISO 8601 string representing a datetime to a DateTime object.
    /// </summary>
    /// <param name="s"></param>
    /// <returns></returns>
    public static DateTime IsoToDateTime(string s) 
    {
      // Expects the compact layout yyyyMMddTHHmmss that DateTimeToIso writes; index 8, the T, is
      // skipped. Shorter input makes Substring throw and non-digits make Parse throw.
      int year = int.Parse(s.Substring(0,4));
      int month = int.Parse(s.Substring(4,2));
      int day = int.Parse(s.Substring(6,2));
      int hour = int.Parse(s.Substring(9,2));
      int min = int.Parse(s.Substring(11,2));
      int sec = int.Parse(s.Substring(13,2));
      DateTime d = new System.DateTime(year,month,day,hour,min,sec);
      return d;
    }
    /// <summary>
    /// Converts a DateTime to a ISO 8601 string.
    /// </summary>
    /// <param name="dt">DateTime to convert.</param>
    /// <returns>string in ISO 8601 format.</returns>
    public static string DateTimeToIso(DateTime dt) 
    {

      // No separators are written, giving the same fixed layout IsoToDateTime reads back.
      string s = IntToZStr(dt.Year,4) + IntToZStr(dt.Month,2) + IntToZStr(dt.Day,2) + 'T' +
        IntToZStr(dt.Hour,2) + IntToZStr(dt.Minute,2) + IntToZStr(dt.Second,2);
        return s;
    }
    /// <summary>
    /// Pads zero's to int val to the given length. 
    /// </summary>
    /// <param name="i">int val to pad zeros to.</param>
    /// <param name="l">Length of new string.</param>
    /// <returns></returns>
    private static string IntToZStr(int i, int l) 
    {
      string s = i.ToString();
      // A value already l characters or longer comes back unchanged; nothing is truncated.
      while(s.Length<l) 
      {
        s = "0" + s;
      }
      return s;
    }
  }
}
